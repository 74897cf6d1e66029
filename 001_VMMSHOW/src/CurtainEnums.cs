/*
 * Declares three option enums: a curtain line mode, plus a button variant and theme.
 */
namespace VMMSHOW
{
    public enum CurtainLineMode
    {
        None,
        Top,
        Both
    }

    public enum FluentButtonVariant
    {
        Standard,
        Accent
    }

    public enum FluentButtonTheme
    {
        Light,
        Dark
    }
}
