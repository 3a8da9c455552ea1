/*
 * Loads users to synchronize from the logBenutzer table and filters them by the Mandant rules in
 * Init. Find builds an AND-joined SELECT from the set fields of a template User. For each row it
 * decrypts an Office 365 user's stored password with the embedded RSA key unless client credential
 * flow data is present, parses the EWS URL, resolves personnel number and display name from the
 * Personal table, and drops repeated logins. GetSyncUser runs Find for Office 365 users, then
 * removes users whose Mandant logins exclude the configured Mandant or lead to more than one WF
 * database. UpdateUser writes a new Exchange sync state back for one login.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Serialization;
using braleNex.Enums;
using braleNex.Models;
using ALVEDOR.Basics.bnNETDBConnect;
using ALVEDOR.Basics.bnNETDbConn;
using NLog;
using Logging = braleNex.Logging;

namespace braleNex.Services
{
    /// <summary>
    /// Datenbankzugriffe für User Objekte
    /// </summary>
    public class UserZugriff
    {

#region Public Methods
        /// <summary>
        /// Gibt alle aktiven Benutzer zurück, die mit Office 365 synchronisiert werden sollen.
        /// Mehrfache Mandanten Anmeldungen dürfen nur für eine Datenbank zugreifen.
        /// </summary>
        public List<User> GetSyncUser()
        {
            // SyncType Office365 is the only criterion assigned on this template.
            var searchUser = new User()
            {
                SyncType = SyncType.Office365
            };
            Logging.AlvedorLogger.Debug("Aufruf der Methode UserZugriff.GetSyncUser aus Userzugriff.GetUsers");
            var result = Find(searchUser);

            // When Init.IgnoreMultipleTerminDBs() is true, the Mandant checks are skipped and
            // every found user is returned.
            if (Init.IgnoreMultipleTerminDBs()) return result;
            // result is replaced by filtered copies inside the loop. The foreach keeps enumerating
            // the list it started with, so removals do not disturb the iteration and each user is
            // checked once.
            foreach (var tmpUser in result)
            {
                // The allowed Mandanten come from logFirmenZugang joined to logFirmen for this
                // user id.
                var mandanten = GetAllowedMandanten(tmpUser.Id);
                //Der Benutzer darf keine Anmeldungen in anderen Mandanten haben
                if (!string.IsNullOrEmpty(Init.Mandant) && mandanten.Count == 0)
                {   //Der Mandant hat keine Mandantenanmeldungen
                    // A user without Mandant logins is removed only while a Mandant is configured;
                    // with Init.Mandant empty such a user stays.
                    result = result.Where(u => u.Id != tmpUser.Id).ToList();
                    Logging.AlvedorLogger.Warn(tmpUser.Anmeldename + " von zu synchronisierende Benutzer enternt. Der Benutzer darf sich mit keinem Mandanten anmelden");
                    continue;
                }
                //Wenn der Benutzer Mandanten Anmeldungen hat
                if (mandanten.Count > 1 || mandanten.Count == 1)
                {
                    var dbZugriff = new AlvedorDatenbankzugriff("ADMIN");
                    var dbConnections = new List<string>();

                    // The configured Mandant must appear among the allowed ones, compared ignoring
                    // case; e.g. allowed A and B with Init.Mandant b passes.
                    if (!mandanten.Any(m => string.Equals(m, Init.Mandant, StringComparison.CurrentCultureIgnoreCase)))
                    {   //Der Mandant hat Mandantenanmeldungen jedoch nicht zu diesem Mandanten
                        result = result.Where(u => u.Id != tmpUser.Id).ToList();
                        Logging.AlvedorLogger.Warn(tmpUser.Anmeldename + " von zu synchronisierende Benutzer enternt. Der Benutzer darf sich nicht mit Mandant " + Init.Mandant + " anmelden");
                        continue;
                    }
                    //Prüfe ob Anmeldungen in anderen Mandanten mit anderen Datenbanken möglich sind
                    foreach (string m in mandanten)
                    {
                        // The WF database path is resolved per Mandant from the Mandant short name
                        // and the login, joined by a tab.
                        var connectionstring =
                            dbZugriff.GetDbPath(DBArten.WF, m + "\t" + tmpUser.Anmeldename,
                                false, Init.AppPath);

                        // The first path is accepted as is, and each later one must equal an
                        // earlier path ignoring case. E.g. if Mandanten A and B both resolve to
                        // path X, the user is kept; if they resolve to X and Y, the user is
                        // removed at B and checking stops.
                        if (!dbConnections.Any(c => string.Equals(c, connectionstring, StringComparison.CurrentCultureIgnoreCase)) && dbConnections.Count > 0)
                        {   //Die Anmeldungen des Benutzers hat Anmeldungen in anderen Mandanten mit anderen Datenbanken
                            result = result.Where(u => u.Id != tmpUser.Id).ToList();
                            Logging.AlvedorLogger.Warn(tmpUser.Anmeldename + " von zu synchronisierende Benutzer enternt. Die Anmeldung in Mandanten mit unterschiedlichen Termindatenbanken ist nicht zugelassen");
                            break;
                        }
                            
                        dbConnections.Add(connectionstring);
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Ermittelt alle Mandanten in denen sich der Benutzer anmelden darf.
        /// </summary>
        /// <param name="userid">Id des Benutzers</param>
        List<string> GetAllowedMandanten(int userid)
        {
            var dbZugriff = new AlvedorDatenbankzugriff("ADMIN");

            var mandanten = new List<string>();

            using (var dBconnection = dbZugriff.CreateDbConnection(DBArten.WFSTAMM))
            using (var recordset = new clsConnRS())
            {
                var err = (short)0;
                recordset.Database = dBconnection;
                // Reads from the WFSTAMM database; userid is an int and goes into the statement
                // unquoted.
                var sqlBefehl =
                    $"select firmenkuerzel from logFirmenZugang right outer join logFirmen on logFirmenZugang.FirmenID = logFirmen.firmenID where BenutzerID = {userid};";
                recordset.SQL(sqlBefehl, Guid.NewGuid().ToString(), ref err);
                // Adds one entry per returned row without removing duplicates, and the list stays
                // empty when no row matches.
                while (!recordset.EOF())
                {
                    mandanten.Add(recordset.get_Field("firmenkuerzel").ToString());

                    recordset.MoveNext();
                }
            }

            return mandanten;
        }

        /// <summary>
        /// Sucht in der DB logBenutzer nach Einträgen. Konditionen werden mit UND verknüpft
        /// </summary>
        /// <param name="user">Suchkriterien</param>
        public List<User> Find(User user)
        {
            var users = new List<User>();

            var dbZugriff = new AlvedorDatenbankzugriff("ADMIN");
            // Each set template field appends " <column> = '<value>' and", with EscapeSql applied
            // to text. The finishing steps below turn the tail into a complete statement.
            var selectBenutzer = new StringBuilder("SELECT Id, Anmeldekuerzel, Vorname, Nachname, syncEmailAdresse, syncBenutzername, syncPasswort, syncDomain, syncUrl, useSync, ExchangeSyncState from logBenutzer where");

            if (!string.IsNullOrEmpty(user.Anmeldename))
            {
                var tmp = " Anmeldekuerzel = '" + EscapeSql(user.Anmeldename) + "' and";
                selectBenutzer.Append(tmp);
            }
            if (!string.IsNullOrEmpty(user.ExcMailAddress))
            {
                var tmp = " syncEmailAdresse = '" + EscapeSql(user.ExcMailAddress) + "' and";
                selectBenutzer.Append(tmp);
            }
            if (!string.IsNullOrEmpty(user.ExcUsername))
            {
                var tmp = " syncBenutzername = '" + EscapeSql(user.ExcUsername) + "' and";
                selectBenutzer.Append(tmp);
            }
            if (!string.IsNullOrEmpty(user.ExcPassword))
            {
                var tmp = " syncPasswort = '" + EscapeSql(user.ExcPassword) + "' and";
                selectBenutzer.Append(tmp);
            }
            if (!string.IsNullOrEmpty(user.ExcDomain))
            {
                var tmp = " syncDomain = '" + EscapeSql(user.ExcDomain) + "' and";
                selectBenutzer.Append(tmp);
            }
            // EwsUrl is compared through Uri.ToString, so the stored text must match that
            // rendering.
            if (user.EwsUrl != null)
            {
                var tmp = " syncUrl = '" + EscapeSql(user.EwsUrl.ToString()) + "' and";
                selectBenutzer.Append(tmp);
            }
            if (user.SyncType != SyncType.NotRelevant)
            {
                // SyncType.NotRelevant leaves useSync open; other values are compared as their
                // integer.
                var tmp = " useSync = '" + (int)user.SyncType + "' and";
                selectBenutzer.Append(tmp);
            }
            if (!string.IsNullOrEmpty(user.ExchangeSyncState))
            {
                var tmp = " ExchangeSyncState = '" + EscapeSql(user.ExchangeSyncState) + "' and";
                selectBenutzer.Append(tmp);
            }
            // Cuts the trailing " and". With no criteria it cuts "here" from "where" instead and
            // leaves " w", which the next step strips: "... from logBenutzer where" becomes "...
            // from logBenutzer w" and then "... from logBenutzer", a select without filter.
            selectBenutzer.Remove(selectBenutzer.Length - 4, 4);
            if (selectBenutzer.ToString().EndsWith(" w")) 
            {
                selectBenutzer.Remove(selectBenutzer.Length - 2, 2);
            }
            selectBenutzer.Append(";");

            // This WFSTAMM connection serves the whole read loop, while each user's Personal
            // lookup opens its own WFSTRUKTUR connection.
            var dBConnection = dbZugriff.CreateDbConnection(DBArten.WFSTAMM);
            using (var recordset = new clsConnRS())
            {
                var err = (short)0;
                recordset.Database = dBConnection;
                Logging.AlvedorLogger.Debug($"SQL Befehl {selectBenutzer} wird abgesetzt");
                recordset.SQL(selectBenutzer.ToString(), Guid.NewGuid().ToString(), ref err);
                while (!recordset.EOF())
                {
                    var tmpUser =
                        new User()
                        {
                            Id = Convert.ToInt32(recordset.get_Field("Id")),
                            Anmeldename = recordset.get_Field("Anmeldekuerzel").ToString(),
                            ExcMailAddress = recordset.get_Field("syncEmailAdresse").ToString(),
                            ExcUsername = recordset.get_Field("syncBenutzername").ToString(),
                            ExcDomain = recordset.get_Field("syncDomain").ToString(),
                            ExchangeSyncState = recordset.get_Field("ExchangeSyncState").ToString(),
                            SyncType = (SyncType)Convert.ToInt32(recordset.get_Field("useSync"))
                        };
                    // Passwords are only decrypted when no client credential flow data is present;
                    // in that flow ExcPassword is not assigned from the row.
                    if (!Init.ClientCredentialFlowDataIsPresent())
                    {
                        braleNex.Logging.AlvedorLogger.Debug($"Passwort fuer {tmpUser.Anmeldename} wird entschlüsselt");
                        try
                        {   //Das Passwort wird im Falle des StandardFlows aus der DB geladen.
                            // Users of any other SyncType get an empty password instead of a
                            // decryption attempt.
                            tmpUser.ExcPassword = tmpUser.SyncType == SyncType.Office365
                                ? GetPlainPassword(recordset.get_Field("syncPasswort").ToString())
                                : string.Empty;
                        }
                        catch (Exception ex)
                        {
                            // A decryption failure, such as invalid Base64 or data the key cannot
                            // decrypt, drops this user. MoveNext must come before continue, or the
                            // loop would read the same row again.
                            braleNex.Logging.AlvedorLogger.Error(ex, $"Could not decrypt password, skip user {tmpUser.Anmeldename}");
                            recordset.MoveNext();
                            continue;
                        }
                    }
                    else
                    {
                        braleNex.Logging.AlvedorLogger.Debug($"Passwort fuer {tmpUser.Anmeldename} wird nicht entschlüsselt -> ClientCredentialFlow");
                    }
                    // Bei Office365 Benutzern die EWS URL setzen
                    if (tmpUser.SyncType == SyncType.Office365 && !string.IsNullOrEmpty(recordset.get_Field("syncUrl").ToString()))
                    {
                        try
                        {
                            // new Uri throws on a malformed or relative address, which skips the
                            // user the same way.
                            tmpUser.EwsUrl = new Uri(recordset.get_Field("syncUrl").ToString());
                        }
                        catch (Exception)
                        {
                            braleNex.Logging.AlvedorLogger.Error($"Error while parsing snyc URL, skip user { tmpUser.Anmeldename }");
                            recordset.MoveNext();
                            continue;
                        }
                    }

                    try
                    {
                        // The login is matched against Personal.BenutzerID in the WFSTRUKTUR
                        // database, and only the recordset's current row is read.
                        string sqlBefehl = "select PersonalNr, Name from Personal where Personal.BenutzerID = '" + EscapeSql(tmpUser.Anmeldename) + "';";
                        using (var dbConectionPersonal = dbZugriff.CreateDbConnection(DBArten.WFSTRUKTUR))
                        using (var recordsetPersonal = new clsConnRS())
                        {
                            recordsetPersonal.Database = dbConectionPersonal;
                            recordsetPersonal.SQL(sqlBefehl, Guid.NewGuid().ToString(), ref err);
                            if (recordsetPersonal.RecordCount > 0)
                            {
                                tmpUser.Personalnummer = Convert.ToInt32(recordsetPersonal.get_Field("PersonalNr"));
                                // Display name order: the trimmed Personal.Name, else "Nachname
                                // Vorname" from logBenutzer, else Nachname alone when Vorname is
                                // empty. E.g. Nachname N and Vorname V give "N V".
                                if (!string.IsNullOrEmpty(recordsetPersonal.get_Field("Name").ToString()))
                                {
                                    tmpUser.Name = recordsetPersonal.get_Field("Name").ToString().Trim();
                                }
                                else
                                {
                                    if (!string.IsNullOrEmpty(recordset.get_Field("Vorname").ToString()))
                                    {
                                        tmpUser.Name = recordset.get_Field("Nachname")?.ToString() + " " +
                                                       recordset.get_Field("Vorname")?.ToString();
                                    }
                                    else
                                    {
                                        tmpUser.Name = recordset.get_Field("Nachname").ToString();
                                    }
                                }
                            }
                            else
                            {
                                // Without a Personal row the same logBenutzer fallback builds the
                                // name, and Personalnummer is not assigned here.
                                if (!string.IsNullOrEmpty(recordset.get_Field("Vorname").ToString()))
                                {
                                    tmpUser.Name = recordset.get_Field("Nachname")?.ToString() + " " +
                                                   recordset.get_Field("Vorname")?.ToString();
                                }
                                else
                                {
                                    tmpUser.Name = recordset.get_Field("Nachname").ToString();
                                }
                            }
                        }

                        Logging.AlvedorLogger.Debug($"Die Personalnummer {tmpUser.Personalnummer} wurde {tmpUser.Anmeldename} zugeordnet.");
                    }
                    catch (Exception ex)
                    {
                        // Any failure in the lookup, such as a PersonalNr that cannot be converted
                        // to an integer, is logged, and the user is still kept.
                        braleNex.Logging.AlvedorLogger.Error($"Zugeordnete Personalnummer zu{tmpUser}konnte nicht in Integer konvertiert werden");
                    }

                    // Personnel numbers of zero or below are normalized to -1.
                    if (tmpUser.Personalnummer <= 0)
                    {
                        tmpUser.Personalnummer = -1;
                    }

                    // A login already in the list is discarded, compared with case-sensitive
                    // string.Equals. E.g. two rows for abc keep only the first, while abc and ABC
                    // are both kept. Users with an empty login are added even when repeated.
                    if (!users.Any(x => x.Anmeldename.Equals(tmpUser.Anmeldename)) || string.IsNullOrEmpty(tmpUser.Anmeldename))
                    {
                        users.Add(tmpUser);
                        braleNex.Logging.AlvedorLogger.Debug($"Benutzer {tmpUser.Anmeldename} wird der Liste an Benutzern hinzugefuegt");
                    }
                    else
                    {
                        braleNex.Logging.AlvedorLogger.Warn($"Der Benutzer {tmpUser.Anmeldename} wurde ein zweites mal in der DB gefunden und wird verworfen. Hierbei handelt es sich um einen Fehler beim ALVEDOR Datenbankzugriff der damit abgefangen ist");
                    }

                    // Advancing here ends the loop at EOF; the two skip paths above call MoveNext
                    // themselves.
                    recordset.MoveNext();
                }
            }

            // The main connection is disposed here; the others close at the end of their using blocks.
            dbZugriff.DisposeDbConnection(dBConnection);
            return users;
        }

        /// <summary>
        ///Aktualisiert in der DB den Führ den übergebenen Anmeldenamen den exchangeSyncState.
        /// </summary>
        /// <param name="anmeldename">Anmeldename des Benutzers</param>
        /// <param name="exchangeSyncState">Neuer Sync State</param>
        public void UpdateUser(string anmeldename, string exchangeSyncState)
        {
            // Connects to WFSTAMM, the database that holds logBenutzer and that Find reads.
            var dbZugriff = new AlvedorDatenbankzugriff("ADMIN");
            using (var dBconnection = dbZugriff.CreateDbConnection(DBArten.WFSTAMM))
            using (var recordset = new clsConnRS())
            {
                var err = (short)0;
                recordset.Database = dBconnection;
                // Selects the row by escaped login so Edit and Update change only
                // ExchangeSyncState on the recordset's current row. The other selected columns
                // keep their values.
                var sqlStatement =
                    "SELECT Anmeldekuerzel, syncEmailAdresse, syncBenutzername, syncPasswort, syncDomain, syncUrl, useSync, ExchangeSyncState from logBenutzer where Anmeldekuerzel = '" +
                    EscapeSql(anmeldename) + "';";
                recordset.SQL(sqlStatement,
                    Guid.NewGuid().ToString(), ref err);
                recordset.Edit();
                recordset.set_Field("ExchangeSyncState", exchangeSyncState);
                recordset.Update();
                Logging.AlvedorLogger.Debug($"Der Exchange Sync State von {anmeldename} wurde auf den Wert {exchangeSyncState} gesetzt");
            }
        }

        /// <summary>
        /// Entschlüssel das Klartextpasswort aus dem vom ALVEDOR PasswortTool generierten Klartextpasswort
        /// </summary>
        /// <param name="encryptedPassword">Base64 codiertes verschlüsseltes Passwort</param>
        public string GetPlainPassword(string encryptedPassword)
        {
            // The key is rebuilt from _privateKey on every call, and the decrypted bytes are read
            // as UTF-16 little-endian (Encoding.Unicode). Malformed Base64 raises FormatException
            // and undecryptable data raises CryptographicException; Find catches both and skips
            // the user.
            var rsa = new System.Security.Cryptography.RSACryptoServiceProvider();
            rsa.ImportParameters(GetKey(_privateKey));

            // Convert the base64 encoded string back to a byte array.
            var buffer = Convert.FromBase64String(encryptedPassword);

            // The false indicates we're using PKCS#1 v1-5.
            var decryptedByteArray = rsa.Decrypt(buffer, false);

            // Convert the returned byte array back to a string
            return Encoding.Unicode.GetString(decryptedByteArray);
        }
#endregion

#region Private Methods

        /// <summary>
        /// Die Deserialisierung des privaten Schlüssel in ein KeyObjekt.
        /// </summary>
        /// <param name="data">Schlüssel als XML</param>
        public System.Security.Cryptography.RSAParameters GetKey(string data)
        {
            // XmlSerializer maps the child elements onto the RSAParameters fields of the same
            // names and reads their text as Base64 byte arrays. The XML must therefore include the
            // private components for Decrypt to work.
            var serializer = new XmlSerializer(typeof (System.Security.Cryptography.RSAParameters));
            using (var reader = new System.IO.StringReader(data))
            {
                return (System.Security.Cryptography.RSAParameters)serializer.Deserialize(reader);
            }
        }

        /// <summary>
        /// Doubles single quotes for values placed inside SQL string literals, e.g. it's becomes
        /// it''s. A null value stays null.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value?.Replace("'", "''");
        }

#endregion

#region Private Fields
        /// <summary>
        /// XML form of RSAParameters consumed by GetKey. Besides Exponent and Modulus it carries P,
        /// Q, DP, DQ, InverseQ and D, the private components that decryption needs.
        /// </summary>
        private string _privateKey = @"<?xml version=""1.0"" encoding=""utf-16""?>
<RSAParameters xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">
  <Exponent>RSA_EXPONENT_PLACEHOLDER</Exponent>
  <Modulus>RSA_MODULUS_PLACEHOLDER</Modulus>
  <P>RSA_P_PLACEHOLDER</P>
  <Q>RSA_Q_PLACEHOLDER</Q>
  <DP>RSA_DP_PLACEHOLDER</DP>
  <DQ>RSA_DQ_PLACEHOLDER</DQ>
  <InverseQ>RSA_INVERSEQ_PLACEHOLDER</InverseQ>
  <D>RSA_D_PLACEHOLDER</D>
</RSAParameters>";
#endregion
    }
}
