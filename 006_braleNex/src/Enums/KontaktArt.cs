/*
 * Enumerates contact channel kinds, with None at -1 below the zero-based values.
 */
namespace braleNex.Enums
{
    public enum KontaktArt
    {
        None = -1,
        Telefon = 0,
        Fax = 1,
        Mail = 2,
        Internet = 3,
        Mobil = 4,
        Info = 5
    }
}
