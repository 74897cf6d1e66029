/*
 * Declares a module-level attribute, one per module, that keeps its constructor argument in the
 * Version field.
 */
namespace System.Runtime.CompilerServices
{
    [AttributeUsage(AttributeTargets.Module, AllowMultiple = false, Inherited = false)]
    internal sealed class RefSafetyRulesAttribute : Attribute
    {
        public readonly int Version;

        public RefSafetyRulesAttribute(int b)
        {
            Version = b;
        }
    }
}
