using System;
using System.Collections.Generic;

using braleNex.Enums;

namespace braleNex.Models
{
    /// <summary>
    /// A planning-system user with the mail account settings used to reach their calendar.
    /// </summary>
    public class User
    {
        #region "Properties"

        /// <summary>
        /// Id des Benutzers aus der Crm-Datenbank
        /// </summary>
        public int Id { get; set; }

        /// <summary>
        /// Anmeldename des Benutzers in crm
        /// </summary>
        public string Anmeldename { get; set; }

        /// <summary>
        /// Eindeutige Personalnummer des Benutzers in
        /// </summary>
        public int Personalnummer { get; set; }

        /// <summary>
        /// Name des Benutzers in Crm (Nachname)
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// URL des EWS, mit dem die Synchronisation durchgeführt wird
        /// </summary>
        public Uri EwsUrl { get; set; }

        /// <summary>
        /// Domain des Exchange Servers
        /// </summary>
        public string ExcDomain { get; set; }

        /// <summary>
        /// Benutzername im Domänen Benutzerkonto
        /// </summary>
        public string ExcUsername { get; set; }

        /// <summary>
        /// E-Mail-Adresse des Benutzers
        /// </summary>
        public string ExcMailAddress { get; set; }

        /// <summary>
        /// Passwort
        /// </summary>
        public string ExcPassword { get; set; }

        /// <summary>
        /// Art der Synchronisation mit dem E-Mail-System
        /// </summary>
        public SyncType SyncType { get; set; }

        /// <summary>
        /// Speichert den Zustand der Exchangesynchronisation. Kann von Nutzern eingesehen werden, hat aber keine Bedeutung für die Synchronisation.
        /// </summary>
        public string ExchangeSyncState { get; set; }

        #endregion

        /// <summary>
        /// Compares login, staff number and all mail settings; Id and Name are not part of
        /// equality.
        /// </summary>
        public override bool Equals(object obj)
        {
            try
            {
                // A hard cast, so a non-User argument throws InvalidCastException instead of
                // returning false.
                User other = (User)obj;

                return other != null
                    && String.Equals(this.Anmeldename, other.Anmeldename)
                    && this.Personalnummer == other.Personalnummer
                    && String.Equals(this.ExcDomain, other.ExcDomain)
                    && Object.Equals(this.EwsUrl, other.EwsUrl)
                    && String.Equals(this.ExcUsername, other.ExcUsername)
                    && String.Equals(this.ExcMailAddress, other.ExcMailAddress)
                    && String.Equals(this.ExcPassword, other.ExcPassword)
                    && this.SyncType == other.SyncType
                    && String.Equals(this.ExchangeSyncState, other.ExchangeSyncState);
            }
            catch (InvalidCastException ice)
            {
                // Rethrowing with throw ice resets the stack trace to this method.
                throw ice;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        public override string ToString()
        {
            return this.Anmeldename;
        }

        /// <summary>
        /// Combines the same fields as Equals except ExchangeSyncState; equal users still get equal
        /// hashes.
        /// </summary>
        public override int GetHashCode()
        {
            var hashCode = -1753071422;
            hashCode = hashCode * -1521134295 + EqualityComparer<string>.Default.GetHashCode(Anmeldename);
            hashCode = hashCode * -1521134295 + Personalnummer.GetHashCode();
            hashCode = hashCode * -1521134295 + EqualityComparer<Uri>.Default.GetHashCode(EwsUrl);
            hashCode = hashCode * -1521134295 + EqualityComparer<string>.Default.GetHashCode(ExcDomain);
            hashCode = hashCode * -1521134295 + EqualityComparer<string>.Default.GetHashCode(ExcUsername);
            hashCode = hashCode * -1521134295 + EqualityComparer<string>.Default.GetHashCode(ExcMailAddress);
            hashCode = hashCode * -1521134295 + EqualityComparer<string>.Default.GetHashCode(ExcPassword);
            hashCode = hashCode * -1521134295 + SyncType.GetHashCode();
            return hashCode;
        }

        public User()
        {
            Anmeldename = "";
            Personalnummer = -1;
            // Null until configured.
            EwsUrl = null;
            ExcDomain = "";
            ExcUsername = "";
            ExcMailAddress = "";
            ExcPassword = "";
            SyncType = SyncType.NotRelevant;
        }
    }
}
