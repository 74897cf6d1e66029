using System.Runtime.CompilerServices;

// The tests reach the show's internal modules (Module1, clsIni, modTranslation...).
[assembly: InternalsVisibleTo("VMMSHOWTests")]
