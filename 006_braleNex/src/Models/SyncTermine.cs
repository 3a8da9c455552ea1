/*
 * Defines a user's Role in an appointment and SyncTermine, a record linking an ALVEDOR appointment
 * id to sync-side ids for one login name. The parameterless constructor gives every field a
 * neutral value: -1 ids, empty strings, the default date, NotRelevant and not deleted. The int
 * constructor changes only Id on top of that. Equals compares all nine properties by value.
 */
using System;

namespace braleNex.Models
{
    /// <summary>
    /// NotRelevant is the default Role set by both SyncTermine and ExchangeTermin.
    /// </summary>
    public enum Role
    {
        Organizer = 0,
        Attendee = 1,
        NotRelevant = 2
    }

    public class SyncTermine
    {
        #region "Properties"

        public int Id { get; set; }

        public int AlvedorTerminId { get; set; }

        public string Anmeldename { get; set; }

        public string SyncTerminId { get; set; }

        public string SyncItemId { get; set; }

        public string SyncExtendedId { get; set; }

        public DateTime SyncDate { get; set; }

        /// <summary>
        /// Gibt die Rolle des Nutzers in dem Termin an.
        /// </summary>
        public Role Role { get; set; }

        #endregion


        #region "Konstruktoren"

        /// <summary>
        /// The chained parameterless constructor runs first; only Id is overwritten afterwards.
        /// </summary>
        public SyncTermine(int id) : this()
        {
            Id = id;
        }

        public SyncTermine()
        {
            // -1 on Id and AlvedorTerminId marks a record not yet stored.
            Id = -1;
            AlvedorTerminId = -1;
            Anmeldename = "";
            SyncTerminId = "";
            SyncItemId = "";
            SyncExtendedId = "";
            SyncDate = default(DateTime);
            Role = Role.NotRelevant;
            Deleted = false;
        }

        #endregion

        #region "Überschriebene Methoden - Equals"

        /// <summary>
        /// Returns false for null or any object that is not a SyncTermine; strings compare
        /// ordinally and case-sensitively.
        /// </summary>
        public override bool Equals(object obj)
        {
            SyncTermine other = obj as SyncTermine;

            return other != null
                && Id == other.Id
                && AlvedorTerminId == other.AlvedorTerminId
                && Anmeldename == other.Anmeldename
                && SyncTerminId == other.SyncTerminId
                && SyncItemId == other.SyncItemId
                && SyncExtendedId == other.SyncExtendedId
                && SyncDate == other.SyncDate
                && Role == other.Role
                && Deleted == other.Deleted;
        }
        #endregion

        /// <summary>
        /// Deleted takes part in Equals, so two records that differ only in this flag are unequal.
        /// </summary>
        public bool Deleted { get; set; }
    }
}
