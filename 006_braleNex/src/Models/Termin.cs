using System;

namespace braleNex.Models
{
    /// <summary>
    /// Allgemeine Basisklasse für Termine.
    /// </summary>
    public class Termin
    {
        #region "Properties"

        /// <summary>
        /// Eigenschaft für die eindeutige Terminid.
        /// </summary>
        public virtual string Id { get; set; }

        public virtual User User { get; set; }

        /// <summary>
        /// Eigenschaft für den Beginn des Termins
        /// </summary>
        public virtual DateTime Beginn { get; set; }

        /// <summary>
        /// Eigenschaft für das Ende des Termins
        /// </summary>
        public virtual DateTime Ende { get; set; }

        /// <summary>
        /// Eigenschaft für den Betreff von dem Termin
        /// </summary>
        public virtual string Betreff { get; set; }

        /// <summary>
        /// Eigenschaft für die Zusatzinfos von dem Termin
        /// </summary>
        public virtual string Zusatzinfo { get; set; }

        /// <summary>
        /// Eigenschaft für das Erstelldatum des Termins
        /// </summary>
        public virtual DateTime CreateDate { get; set; }

        /// <summary>
        /// /Eigenschaft für den Benutzer, der den Termin erstellt hat
        /// </summary>
        public virtual string CreateUser { get; set; }

        /// <summary>
        /// Eigenschaft für das Änderungsdatum des Termins
        /// </summary>
        public virtual DateTime EditDate { get; set; }

        /// <summary>
        /// Eigenschaft für den Benutzer, der den Termin ändert
        /// </summary>
        public virtual string EditUser { get; set; }

        /// <summary>
        /// Eigenschaft, die gibt, ob der Termin privat ist.
        /// </summary>
        public virtual bool IsPrivate { get; set; }

        public Adresse Adresse { get; set; }

        /// <summary>
        /// Eigenschaft, die gibt, ob eine Erinnerung an den Termin gebunden ist.
        /// </summary>
        public virtual bool IsReminderSet { get; set; }

        /// <summary>
        /// Eigenschaft, die die Erinnerung in Minuten an dei Exchange Termin enthält
        /// </summary>
        public virtual int ReminderMinutesBeforeStart { get; set; }

        #endregion

        /// <summary>
        /// Virtual setters run here before derived constructors, so overrides must cope with
        /// uninitialised derived fields.
        /// </summary>
        public Termin()
        {
            Id = "0";
            User = new User();
            Beginn = new DateTime();
            Ende = new DateTime();
            Betreff = "";
            // Sets the Exchange body to empty text through the override, keeping
            // ExchangeTermin.Zusatzinfo readable.
            Zusatzinfo = "";
            CreateDate = new DateTime();
            CreateUser = "";
            EditDate = new DateTime();
            EditUser = "";
            IsPrivate = false;
            IsReminderSet = false;
            // -1 marks no reminder offset; ExchangeTermin reports it as 0 and AlvedorTermin turns it
            // into a ReminderDateTime.
            ReminderMinutesBeforeStart = -1;
        }
    }
}
