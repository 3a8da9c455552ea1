/*
 * Reads and writes rows of the syncTermine table. Each row links an ALVEDOR appointment and user
 * login to an Exchange appointment's iCal UID, item id, extended property id, sync time, role and
 * deleted flag. Find assembles a SELECT from whichever fields of a template object are set, joins
 * them by AND, and maps each row back to a SyncTermine. Save first calls Find on appointment id
 * and login, then either hands the found Id to Update or inserts a new row through the recordset.
 * The SetTerminSyncToDeleted overloads and UpdateSyncTermine are built on Find plus Update or
 * Save, so every write goes through those two recordset paths.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using braleNex.Models;
using ALVEDOR.Basics.bnNETDBConnect;
using ALVEDOR.Basics.bnNETDbConn;
using Microsoft.Exchange.WebServices.Data;
using NLog;
using Logging = braleNex.Logging;

namespace braleNex.Services
{
    /// <summary>
    /// Datenbankzugriff für Tabelle syncTermine
    /// </summary>
    public class SyncTermineZugriff
    {
        /// <summary>
        /// Suche Datensätze in der Tabelle syncTermine. Enthaltene bedingungen werden in der Where Clause logisch mit UND verknüpft.
        /// </summary>
        /// <param name="syncTermine">Die Id wird in der Suche nicht berücksichtigt wenn der Wert -1 im Parameter syncTermine.Id enthalten ist.</param>
        /// <param name="deletedRelevant">Kann auf false gesetzt werden wenn bereits gelöschte Termine im Suchergebnis enthalten sein sollen.</param>
        public List<SyncTermine> Find(SyncTermine syncTermine, bool deletedRelevant)
        {
            // Stays empty and is returned as is when the query yields no rows.
            List<SyncTermine> ret = new List<SyncTermine>();

            var dbZugriff = new AlvedorDatenbankzugriff("ADMIN");
            // Every criterion below appends " <column> = '<value>' and", so the trailing " and" of
            // the last one must be cut off before the statement runs. Text values pass through
            // EscapeSql first, and numbers and enum values are quoted as text as well.
            var selectSTS = new StringBuilder(
                "Select Id, AlvedorTerminId, Benutzer, SyncTerminId, SyncItemId, SyncExtendedId, SyncDate, Role, Deleted from syncTermine where");
            
            //Falls syncTermine die Id gesetzt ist erfolgt die Suche auf diese Id
            if (syncTermine.Id != -1)
            {
                // -1 marks the Id as unset; e.g. Id 42 appends " Id = '42' and".
                var tmpQuery = $" Id = '{syncTermine.Id}' and";
                selectSTS.Append(tmpQuery);
            }

            //Falls syncTermine.AlvedorTerminId nicht -1 ist erfolgt die Suche in WHERE Clause auf die AlvedorTerminId
            if (syncTermine.AlvedorTerminId != -1)
            {
                var tmpQuery = $" AlvedorTerminId = '{syncTermine.AlvedorTerminId}' and";
                selectSTS.Append(tmpQuery);
            }

            // Null or empty strings in the template are not filtered on.
            if (!string.IsNullOrEmpty(syncTermine.Anmeldename))
            {
                var tmpQuery = $" Benutzer = '{EscapeSql(syncTermine.Anmeldename)}' and";
                selectSTS.Append(tmpQuery);
            }

            if (!string.IsNullOrEmpty(syncTermine.SyncTerminId))
            {
                var tmpQuery = $" SyncTerminId = '{EscapeSql(syncTermine.SyncTerminId)}' and";
                selectSTS.Append(tmpQuery);
            }

            if (!string.IsNullOrEmpty(syncTermine.SyncItemId))
            {
                var tmpQuery = $" SyncItemId = '{EscapeSql(syncTermine.SyncItemId)}' and";
                selectSTS.Append(tmpQuery);
            }

            if (!string.IsNullOrEmpty(syncTermine.SyncExtendedId))
            {
                // The extended id must parse as a GUID, because new Guid throws a FormatException
                // otherwise and the search ends with that exception. An empty GUID counts as
                // unset.
                if (new Guid(syncTermine.SyncExtendedId) != Guid.Empty)
                {
                    var tmpQuery = $" SyncExtendedId = '{EscapeSql(syncTermine.SyncExtendedId)}' and";
                    selectSTS.Append(tmpQuery);
                }
            }

            // A date on or before 1900-01-01 counts as unset and is not filtered on. The date is
            // rendered in a culture-independent ISO 8601 format including milliseconds.
            if (syncTermine.SyncDate > new DateTime(1900, 1, 1))
            {
                var tmpQuery = $" SyncDate = '{syncTermine.SyncDate.ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture)}' and";
                selectSTS.Append(tmpQuery);
            }

            // Role.NotRelevant leaves the role open; otherwise the enum's integer value is
            // compared.
            if (syncTermine.Role != Role.NotRelevant)
            {
                var tmpQuery = $" Role = '{(int)syncTermine.Role}' and";
                selectSTS.Append(tmpQuery);
            }

            // Deleted is only filtered when the caller asks for it, and the bool renders as True
            // or False inside the quotes.
            if (deletedRelevant)
            {
                var tmpQuery = $" Deleted = '{syncTermine.Deleted}' and";
                selectSTS.Append(tmpQuery);
            }

            // Drops the four characters of the trailing " and"; e.g. "... where Id = '7' and"
            // becomes "... where Id = '7'".
            selectSTS.Remove(selectSTS.Length - 4, 4);
            selectSTS.Append(";");

            // All queries of this class go to the WF database obtained from the ADMIN access
            // object.
            using (var dBConnection = dbZugriff.CreateDbConnection(DBArten.WF))
            using (var recordset = new clsConnRS())
            {
                var err = (short)0;
                recordset.Database = dBConnection;
                recordset.SQL(selectSTS.ToString(), Guid.NewGuid().ToString(), ref err);
                // No rows: the empty list is returned without entering the read loop.
                if (recordset.RecordCount <= 0) return ret;
                while (!recordset.EOF())
                {
                    // Role is restored by casting the stored integer back to the enum, mirroring
                    // how Save and Update write it.
                    var termin =
                        new SyncTermine(Convert.ToInt32(recordset.get_Field("Id")))
                        {
                            AlvedorTerminId = Convert.ToInt32(recordset.get_Field("AlvedorTerminId")),
                            Anmeldename = recordset.get_Field("Benutzer").ToString(),
                            SyncTerminId = recordset.get_Field("SyncTerminId").ToString(),
                            SyncItemId = recordset.get_Field("SyncItemId").ToString(),
                            SyncExtendedId = recordset.get_Field("SyncExtendedId").ToString(),
                            SyncDate = Convert.ToDateTime(recordset.get_Field("SyncDate")),
                            Role = (Role)Convert.ToInt32(recordset.get_Field("Role")),
                            Deleted = Convert.ToBoolean(recordset.get_Field("Deleted"))
                        };

                    ret.Add(termin);
                    // Advancing before the next EOF check is what ends the loop.
                    recordset.MoveNext();
                }

                recordset.Dispose();
            }

            return ret;

        }

        /// <summary>
        /// Speichert den übergebenen Parameter syncTermine in der DB. Wenn bereits ein Datensatz existiert wird dieser aus der DB geladen und die
        /// neu vom Programm ermittelten Werte zugewiesen.
        /// </summary>
        public int Save(SyncTermine syncTermine)
        {
            //Prüfe ob es zum übergebenen Termin einen Eintrag in der Datenbank gibt. Update.
            var syncTermineFromDB = Find(new SyncTermine() { AlvedorTerminId = syncTermine.AlvedorTerminId, Anmeldename = syncTermine.Anmeldename }, false);
            // The lookup sets only appointment id and login, with deletedRelevant false, so a row
            // already marked deleted is also found and reused instead of a second row being
            // inserted. The first match's Id is copied onto the argument so Update rewrites
            // exactly that row.
            if (syncTermineFromDB.Any())
            {
                syncTermine.Id = syncTermineFromDB.First().Id;
                Update(syncTermine);
                return syncTermine.Id;
            }

            //Sonst save
            var dbZugriff = new AlvedorDatenbankzugriff("ADMIN");
            using (var dBconnection = dbZugriff.CreateDbConnection(DBArten.WF))
            using (var recordset = new clsConnRS())
            {
                var err = (short)0;
                recordset.Database = dBconnection;
                // The select only opens the table as an updatable recordset; AddNew then appends a
                // new row, and the fields below fill that new row.
                recordset.SQL("Select top 1 Id, AlvedorTerminId, Benutzer, SyncTerminId, SyncItemId, SyncExtendedId, SyncDate, Role, Deleted from syncTermine;", Guid.NewGuid().ToString(), ref err);
                recordset.AddNew();
                recordset.set_Field("AlvedorTerminId", syncTermine.AlvedorTerminId);
                recordset.set_Field("Benutzer", syncTermine.Anmeldename);
                recordset.set_Field("SyncTerminId", syncTermine.SyncTerminId);
                recordset.set_Field("SyncItemId", syncTermine.SyncItemId);
                recordset.set_Field("SyncExtendedId", syncTermine.SyncExtendedId);
                recordset.set_Field("SyncDate", syncTermine.SyncDate);
                recordset.set_Field("Role", (int)syncTermine.Role);
                recordset.set_Field("Deleted", syncTermine.Deleted);
                recordset.Update();
                // After Update the Id of the inserted row is read back and returned; the update
                // path above returns the Id of the found row instead.
                return Convert.ToInt32(recordset.get_Field("Id"));
            }
        }

        /// <summary>
        /// Aktualisiert den übergebenen Parameter syncTermine in der Datenbank
        /// </summary>
        public void Update(SyncTermine syncTermine)
        {
            var dbZugriff = new AlvedorDatenbankzugriff("ADMIN");
            using (var dBconnection = dbZugriff.CreateDbConnection(DBArten.WF))
            using (var recordset = new clsConnRS())
            {
                var err = (short)0;
                recordset.Database = dBconnection;
                // The Id is quoted as text, as in Find. All eight data columns are overwritten, so
                // the argument must carry complete values, not just the changed ones.
                recordset.SQL("Select top 1 Id, AlvedorTerminId, Benutzer, SyncTerminId, SyncItemId, SyncExtendedId, SyncDate, Role, Deleted from syncTermine where Id = '" + syncTermine.Id.ToString() + "';",
                    Guid.NewGuid().ToString(), ref err);
                recordset.Edit();
                recordset.set_Field("AlvedorTerminId", syncTermine.AlvedorTerminId);
                recordset.set_Field("Benutzer", syncTermine.Anmeldename);
                recordset.set_Field("SyncTerminId", syncTermine.SyncTerminId);
                recordset.set_Field("SyncItemId", syncTermine.SyncItemId);
                recordset.set_Field("SyncExtendedId", syncTermine.SyncExtendedId);
                recordset.set_Field("SyncDate", syncTermine.SyncDate);
                recordset.set_Field("Role", (int) syncTermine.Role);
                recordset.set_Field("Deleted", syncTermine.Deleted);
                recordset.Update();
            }
        }

        /// <summary>
        /// Setzt sämtliche Syncs des Termins auf gelöscht.
        /// </summary>
        /// <param name="id">Id des Termins</param>
        /// <param name="anmeldename">Anmeldename des Benutzers</param>
        public void SetTerminSyncToDeleted(int id, string anmeldename)
        {
            // With deletedRelevant true below, the template's Deleted value also becomes a
            // criterion next to appointment id and login.
            var searchSTS = new SyncTermine()
            {
                AlvedorTerminId = id,
                Anmeldename = anmeldename
            };
            var listTerminSyncs = Find(searchSTS, true);

            foreach (var terminSync in listTerminSyncs)
            {
                terminSync.Deleted = true;
                // Each matching row gets the current local time as SyncDate along with the deleted
                // flag, and Update writes the whole row back.
                terminSync.SyncDate = DateTime.Now;
                this.Update(terminSync);
            }
        }

        /// <summary>
        /// Setzt sämtliche Syncs des Termins auf gelöscht.
        /// </summary>
        /// <param name="exchangeTermin">Exchange Termin</param>
        public void SetTerminSyncToDeleted(ExchangeTermin exchangeTermin)
        {
            var searchSTS = new SyncTermine()
            {
                SyncExtendedId = exchangeTermin.ExtendedId.ToString()
            };
            // First throws InvalidOperationException when no row has this extended id. The found
            // row then serves as the template for the second Find, so its set fields, including
            // its Id, become the criteria.
            searchSTS = this.Find(searchSTS, true).First();
            var listTerminSyncs = Find(searchSTS, true);

            foreach (var terminSync in listTerminSyncs)
            {
                terminSync.Deleted = true;
                terminSync.SyncDate = DateTime.Now;
                this.Update(terminSync);
            }
        }

        /// <summary>
        /// Updatet den Termin in der Datenbank und gibt ihn zurück
        /// </summary>
        public SyncTermine UpdateSyncTermine(User user, ExchangeZugriff exchangeZugriff, SyncTermine syncTermine, Appointment appointment, AlvedorTermin alvedorTermin, bool deleted = false)
        {
            // The template is filled from the user, the ALVEDOR appointment and the Exchange
            // appointment before it is saved.
            syncTermine.Anmeldename = user.Anmeldename;
            syncTermine.AlvedorTerminId = alvedorTermin._id;
            // SyncDate is whatever Init.GetHighestDateTime returns for the ALVEDOR edit date and
            // the appointment's last modification time.
            syncTermine.SyncDate = Init.GetHighestDateTime(alvedorTermin.EditDate, appointment.LastModifiedTime);
            syncTermine.SyncExtendedId = exchangeZugriff.GetExtendedPropertyId(appointment);
            syncTermine.Deleted = deleted;
            // The user counts as organizer only when their Exchange mail address equals the
            // organizer's address, ignoring case under the current culture. Any other address
            // yields Attendee.
            if(string.Equals(user.ExcMailAddress, appointment.Organizer.Address, StringComparison.CurrentCultureIgnoreCase))
            {
                syncTermine.Role = Role.Organizer;
            }
            else
            {
                syncTermine.Role = Role.Attendee;
            }
            syncTermine.SyncItemId = appointment.Id.UniqueId;
            syncTermine.SyncTerminId = appointment.ICalUid;
            // Save updates the row for this appointment id and login if one exists and otherwise
            // inserts it. Its returned Id is not kept here.
            this.Save(syncTermine);
            // Every non-deleted row sharing this iCal UID, rows of other logins included, receives
            // the same SyncDate so they stay aligned.
            var syncTermineAllMembers = Find(new SyncTermine() {SyncTerminId = appointment.ICalUid, Deleted = false }, true);
            foreach (var termins in syncTermineAllMembers)
            {
                termins.SyncDate = syncTermine.SyncDate;
                // Save looks each row up again by its appointment id and login and updates the
                // first match.
                Save(termins);
            }

            return syncTermine;
        }

        /// <summary>
        /// Doubles single quotes so a value stays inside its SQL string literal, e.g. it's becomes
        /// it''s. A null value comes back as null.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value?.Replace("'", "''");
        }
    }
}
