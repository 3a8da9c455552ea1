/*
 * Describes one contact entry: its channel kind, private or business type, a label and the contact
 * value itself.
 */
using braleNex.Enums;

namespace braleNex.Models
{
    public class Kontakt
    {
        #region "Properties"

        public KontaktArt Kontaktart { get; set; }

        public KontaktArtTyp KontaktartTyp { get; set; }

        public string Kontaktbezeichnung { get; set; }

        public string Kontaktwert { get; set; }

        #endregion
    }
}
