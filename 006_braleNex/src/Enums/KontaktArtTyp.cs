/*
 * Marks a contact as private or business, stored as short, with None at -1.
 */
namespace braleNex.Enums
{
    public enum KontaktArtTyp : short
    {
        None = -1,
        Privat = 0,
        Geschäftlich = 1
    }
}
