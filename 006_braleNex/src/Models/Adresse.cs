/*
 * Holds a postal address (name, street, postcode, town) plus up to three Kontakt entries, none of
 * which are initialized here.
 */
namespace braleNex.Models
{
    public class Adresse
    {
        #region "Properties"

        public string Name { get; set; }

        public string Strasse { get; set; }

        public string Postleitzahl { get; set; }

        public string Ort { get; set; }

        public Kontakt Kontakt1 { get; set; }

        public Kontakt Kontakt2 { get; set; }

        public Kontakt Kontakt3 { get; set; }

        #endregion
    }
}
