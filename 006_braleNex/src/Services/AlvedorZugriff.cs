/*
 * Connects the app's appointment model to the ALVEDOR scheduling libraries and database. It reads,
 * creates, updates and deletes appointments, links users to them, and resolves address short codes
 * into addresses. Each operation opens its own Gantt and user-list objects through CreateGantt and
 * CreateClsUsers, and runs raw SQL through record sets for existence checks and timestamps. Writes
 * follow a fixed order: store the appointment, link the user by its TerminID, then search again to
 * read back create and edit stamps. A user is identified either by personnel number or by login
 * name, chosen by the sign of Personalnummer, and no state is kept between calls beyond the static
 * Init settings.
 */
using ALVEDOR.Adressverwaltung.bnNETAdrSrv;
using ALVEDOR.Basics.bnNETDBConnect;
using ALVEDOR.Basics.bnNETDbConn;
using ALVEDOR.Monteursteuerung.bnNetGanttSrv;
using Microsoft.Exchange.WebServices.Data;
using braleNex.Enums;
using static braleNex.Logging;
using braleNex.Models;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;
using Adresse = braleNex.Models.Adresse;
using Kontakt = braleNex.Models.Kontakt;

namespace braleNex.Services
{
    /// <summary>
    /// Has no fields. Every method builds the backend objects it needs from Init and the given
    /// User, so one instance can be shared or created freshly, as
    /// AddAlreadySyncedAppointmentsToList does.
    /// </summary>
    public class AlvedorZugriff
    {
        /// <summary>
        /// Wird verwendet, um auf das Gantt-Objekt pro Mitarbeiter zuzugreifen
        /// </summary>
        /// <param name="user"></param>
        /// <returns></returns>
        public clsTermine CreateGantt(User user)
        {
            // The flag is set in the initializer so it is already in place when Init runs below.
            clsTermine gantt = new clsTermine
            {
                bNOMSGFORMobMonteur = true
            };

            // The login string is the client from Init, a tab, then the login name. With client
            // "M1" and login "jdoe" it is "M1\tjdoe". With an empty client it is just "jdoe".
            string loginUser = "";

            if (Init.Mandant != "")
            {
                loginUser = Init.Mandant + "\t";
            }

            loginUser += user.Anmeldename;

            try
            {
                // The two false arguments are passed unchanged to the library. The object is only
                // usable after this call succeeds.
                gantt.Init(Init.AppPath, loginUser, false, false);
                AlvedorLogger.Debug("ALVEDOR Gannt mit " + user.Anmeldename + " initialisiert.");
            }
            catch (Exception ex)
            {
                AlvedorLogger.Error("ALVEDOR Gannt konnte nicht initialisiert werden" + Environment.NewLine + ex.Message);
                // Only the message is logged. The exception is then rethrown, so callers never
                // receive a half-initialised object.
                throw ex;
            }

            // The caller owns the returned object and must dispose it. The calendar and write
            // methods below do this in their finally blocks.
            return gantt;
        }

        /// <summary>
        /// Does the same as CreateGantt, but for the user-link list. It builds the same login
        /// string and sets its own flag before Init.
        /// </summary>
        public clsUsers CreateClsUsers(User user)
        {
            clsUsers clsUsers = new clsUsers
            {
                bohneMSGBoxenService = true
            };

            string loginUser = "";

            if (Init.Mandant != "")
            {
                loginUser = Init.Mandant + "\t";
            }

            loginUser += user.Anmeldename;

            try
            {
                clsUsers.Init(Init.AppPath, loginUser, false, false);
                AlvedorLogger.Debug("ALVEDOR clsUsers mit " + user.Anmeldename + " initialisiert.");
            }
            catch (Exception ex)
            {
                AlvedorLogger.Error("ALVEDOR clsUsers konnte nicht initialisiert werden" + Environment.NewLine + ex.Message);
                throw ex;
            }

            return clsUsers;
        }

        /// <summary>
        /// Wird verwendet, um Kalendertermine eines Benutzers aus ALVEDORGantt zu laden
        /// </summary>
        /// <param name="beginnDate"></param>
        /// <param name="endDate"></param>
        /// <param name="user"></param>
        /// <returns>List<AlvedorTermin></returns>
        public List<AlvedorTermin> LoadCalendar(DateTime beginnDate, DateTime endDate, User user)
        {
            // Results from both searches are appended in order: personnel-number matches first,
            // then login-name matches. The list is not de-duplicated between the two passes.
            List<AlvedorTermin> appointments = new List<AlvedorTermin>();

            // This is created outside the try, so an Init failure propagates without reaching the
            // finally below. There is then nothing to dispose.
            clsTermine gantt = CreateGantt(user);

            try
            {
                // Users without a personnel number (-1) skip the personnel-number lookup. Such users
                // are only matched by their login name.
                if (user.Personalnummer > 0)
                {
                    //Termine mit Personalnummer
                    string _user = user.Personalnummer.ToString();

                    // Searches by the personnel number as text within beginnDate..endDate. The
                    // results are then read through Count and the indexer, from 0 to Count-1.
                    gantt.Find(ref _user, beginnDate, endDate);

                    // Count is read once before the loop, so the loop bound does not change while
                    // records are mapped.
                    int count = gantt.Count;

                    for (int i = 0; i < count; i++)
                    {
                        // The backend's Adresse field holds the address short code, which becomes
                        // Adresskuerzel. TypNr becomes Vorgangsnummer. The full address is
                        // resolved separately below.
                        AlvedorTermin newTermin = new AlvedorTermin
                        {
                            _id = gantt[i].TerminID,
                            User = user,
                            Beginn = gantt[i].TerminVon,
                            Ende = gantt[i].TerminBis,
                            Betreff = gantt[i].Kurzbezeichnung,
                            Zusatzinfo = gantt[i].Beschreibung,
                            CreateDate = gantt[i].DatumCre,
                            CreateUser = gantt[i].BenutzerIDCre,
                            EditDate = gantt[i].DatumEdit,
                            EditUser = gantt[i].BenutzerIDEdit,
                            IsPrivate = gantt[i].Privat,
                            IsReminderSet = gantt[i].WV,
                            ReminderDateTime = gantt[i].WVDatum,
                            Adresskuerzel = gantt[i].Adresse,
                            Vorgangsnummer = gantt[i].TypNr,
                            IsIntern = gantt[i].InternExtern
                        };

                        // The maintenance order number is copied only when it is not blank.
                        // Otherwise the value stays at the AlvedorTermin default.
                        if (!string.IsNullOrWhiteSpace(gantt[i].WartTerminNr))
                        {
                            newTermin.WartungsAuftragsnummer = gantt[i].WartTerminNr;
                        }

                        // Each mapped appointment triggers its own GetAdresse call, which opens a
                        // new address server. This happens even when the short code is empty, so
                        // 20 appointments mean 20 lookups.
                        newTermin = AddAdresseToAlvedorTermin(newTermin);

                        appointments.Add(newTermin);
                        AlvedorLogger.Debug("ALVEDOR Kalendertermin " + newTermin.Beginn.ToString() + " " + newTermin.Betreff + " von " + user.Anmeldename + " geladen");
                    }
                }

                //Termine mit Office365-Anmeldenamen
                string username = user.Anmeldename;

                // The same Gantt object is searched again. Count is read afresh and the loop
                // restarts at index 0, so this pass reads only the results of this search.
                gantt.Find(ref username, beginnDate, endDate);

                int countUsers = gantt.Count;

                for (int i = 0; i < countUsers; i++)
                {
                    AlvedorTermin newTermin = new AlvedorTermin
                    {
                        _id = gantt[i].TerminID,
                        User = user,
                        Beginn = gantt[i].TerminVon,
                        Ende = gantt[i].TerminBis,
                        Betreff = gantt[i].Kurzbezeichnung,
                        Zusatzinfo = gantt[i].Beschreibung,
                        CreateDate = gantt[i].DatumCre,
                        CreateUser = gantt[i].BenutzerIDCre,
                        EditDate = gantt[i].DatumEdit,
                        EditUser = gantt[i].BenutzerIDEdit,
                        IsPrivate = gantt[i].Privat,
                        IsReminderSet = gantt[i].WV,
                        ReminderDateTime = gantt[i].WVDatum,
                        Adresskuerzel = gantt[i].Adresse,
                        Vorgangsnummer = gantt[i].TypNr,
                        IsIntern = gantt[i].InternExtern
                    };

                    // Same rule as in the personnel-number pass: a blank maintenance number leaves
                    // the default in place.
                    if (!string.IsNullOrWhiteSpace(gantt[i].WartTerminNr))
                    {
                        newTermin.WartungsAuftragsnummer = gantt[i].WartTerminNr;
                    }

                    newTermin = AddAdresseToAlvedorTermin(newTermin);

                    appointments.Add(newTermin);
                    AlvedorLogger.Debug("ALVEDOR Kalendertermin " + newTermin.Beginn.ToString() + " " + newTermin.Betreff + " von " + user.Anmeldename + " geladen");
                }
            }
            catch (Exception ex)
            {
                AlvedorLogger.Error("ALVEDOR Kalendertermine von " + user.Anmeldename + " konnten nicht geladen." + Environment.NewLine + ex.Message);
                throw ex;
            }
            finally
            {
                // Runs on success and on the rethrow path alike, so the Gantt is released in both
                // cases.
                gantt.Dispose();
            }

            return appointments;
        }

        /// <summary>
        /// Wird verwendet, um Kalendertermine eines Benutzers aus ALVEDORGantt mit der einer Termin-ID zu laden
        /// </summary>
        /// <param name="id"></param>
        /// <param name="user"></param>
        /// <returns>AlvedorTermin</returns>
        public AlvedorTermin LoadCalendar(int id, User user)
        {
            // Loads a single appointment, but only if the user is still linked to it in
            // MontStrgPers. Otherwise it returns null without searching the Gantt.
            clsTermine gantt = CreateGantt(user);
            clsTermin newTermin = new clsTermin();
            AlvedorDatenbankzugriff alvedorDbZugriff = new AlvedorDatenbankzugriff("ADMIN");

            //Überprüfen ob Alvedor-Termin noch für den Benutzer gilt
            string sql = "select fkTerminID, PersNr, PersArt from MontStrgPers where fkTerminID = " + id.ToString() + " AND PersNr = '";
            if (user.Personalnummer < 0)
            {
                // A negative personnel number matches by the escaped login name with the Mandant
                // person type. For example, login O'Neil becomes O''Neil inside the quotes.
                sql = sql + EscapeSql(user.Anmeldename) + "' AND PersArt = " + ((int)MonEnums.PersonalArt.Mandant).ToString();
            }
            else
            {
                // Zero or positive numbers match by the number. For id 42 and number 117 the
                // filter reads fkTerminID = 42 AND PersNr = '117' with the MonteurIntern type
                // value.
                sql = sql + user.Personalnummer.ToString() + "' AND PersArt =" + ((int)MonEnums.PersonalArt.MonteurIntern).ToString();
            }

            // Both the connection and the record set are disposed when this block ends, including
            // on the early return below.
            using (clsConnDB db = alvedorDbZugriff.CreateDbConnection(DBArten.SQLDBUnb))
            using (clsConnRS rs = new clsConnRS())
            {
                short _Status = 0;
                rs.Database = db;
                // A fresh GUID string is passed on each call. The status value returned by
                // reference is not inspected afterwards.
                rs.SQL(sql, Guid.NewGuid().ToString(), ref _Status);

                // Callers such as AddAlreadySyncedAppointmentsToList and IsTerminAtMobilerMonteur
                // check for this null and skip the appointment.
                if (rs.RecordCount < 1)
                {
                    return null;
                }
            }



            // This stays null when the search finds nothing. So null means either "user not
            // linked" or "appointment not found".
            AlvedorTermin returnTermin = null;

            try
            {
                newTermin.TerminID = id;

                // Searches by TerminID alone, through the clsTermin carrying only that id.
                gantt.Find(ref newTermin);

                if (gantt.Count > 0)
                {
                    //Termin gefunden
                    returnTermin = new AlvedorTermin();
                    // Only the first result is used. Fields are copied one by one, in the same way
                    // as the range overload.
                    returnTermin._id = gantt[0].TerminID;
                    returnTermin.Beginn = gantt[0].TerminVon;
                    returnTermin.Ende = gantt[0].TerminBis;
                    returnTermin.Betreff = gantt[0].Kurzbezeichnung;
                    returnTermin.Zusatzinfo = gantt[0].Beschreibung;
                    returnTermin.CreateDate = gantt[0].DatumCre;
                    returnTermin.CreateUser = gantt[0].BenutzerIDCre;
                    returnTermin.EditDate = gantt[0].DatumEdit;
                    returnTermin.EditUser = gantt[0].BenutzerIDEdit;
                    returnTermin.IsPrivate = gantt[0].Privat;
                    returnTermin.User = user;
                    returnTermin.IsReminderSet = gantt[0].WV;
                    returnTermin.ReminderDateTime = gantt[0].WVDatum;
                    returnTermin.Adresskuerzel = gantt[0].Adresse;
                    returnTermin.Vorgangsnummer = gantt[0].TypNr;
                    returnTermin.IsIntern = gantt[0].InternExtern;

                    if (!string.IsNullOrWhiteSpace(gantt[0].WartTerminNr))
                    {
                        returnTermin.WartungsAuftragsnummer = gantt[0].WartTerminNr;
                    }
                    AlvedorLogger.Debug("ALVEDOR Kalendertermin " + returnTermin.Beginn.ToString() + " " + returnTermin.Betreff + " von " + user.Anmeldename + " geladen");

                    // Unlike the range overload, this looks up the address only for a non-empty
                    // short code. Otherwise Adresse keeps the AlvedorTermin default.
                    if (!string.IsNullOrEmpty(returnTermin.Adresskuerzel))
                    {
                        AlvedorLogger.Trace("Adresse für Adresskuerzel " + returnTermin.Adresskuerzel + " nachladen");
                        returnTermin.Adresse = GetAdresse(returnTermin.Adresskuerzel);
                    }
                }
            }
            catch (Exception ex)
            {
                AlvedorLogger.Error("ALVEDOR Termin konnte nicht geladen werden" + Environment.NewLine + ex.Message);
                throw ex;
            }
            finally
            {
                gantt.Dispose();
            }

            return returnTermin;
        }

        /// <summary>
        /// Wird verwendet um Adresse für einen Termin aus ALVEDOR zu laden via Adresskuerzel
        /// </summary>
        /// <param name="adresskuerzel"></param>
        /// <returns>Adresse</returns>
        public Adresse GetAdresse(string adresskuerzel)
        {
            // Always returns an Adresse, never null. When nothing matches, every field keeps its
            // default.
            Adresse eappAdresse = new Adresse();

            // The address server is disposed when this block ends, whatever the outcome of the
            // search.
            using (clsNETAdrSrv adrSrv = new clsNETAdrSrv())
            {
                string appPath = Init.AppPath;
                // The "ADMIN" login info is used, not the calling user's, so address lookups do
                // not depend on who owns the appointment.
                string loginInfo = Init.LoginInfo("ADMIN");

                AlvedorLogger.Trace($"Initialisiere Adresserver mit appPath {appPath} und LoginInfo {loginInfo}");

                adrSrv.Init(appPath, loginInfo);

                Adressen alvedorAdressen = new Adressen(adrSrv);

                AlvedorLogger.Trace($"Suche nach Adresskürzel {adresskuerzel}");
                // The enum value chosen from Adressen.enuAddressRange sets how the short code is
                // matched. The results are then read through Count and the indexer.
                alvedorAdressen.Find(adresskuerzel, Adressen.enuAddressRange.FindExeccedSuchname);

                if (alvedorAdressen.Count > 0)
                {
                    AlvedorLogger.Trace($"{alvedorAdressen.Count} Adresse(n) gefunden");

                    // Only the first match is used, even when Count reports several.
                    var alvedorAdresse = alvedorAdressen[0];

                    AlvedorLogger.Trace($"Strasse: {alvedorAdresse.Strasse}");
                    // The street is trimmed and set whether or not any place entries exist.
                    eappAdresse.Strasse = alvedorAdresse.Strasse.Trim();

                    AlvedorLogger.Trace($"{nameof(alvedorAdresse)}.{nameof(alvedorAdresse.Ort)}.{nameof(alvedorAdresse.Ort.Count)}: {alvedorAdresse.Ort.Count}");
                    // Name, postcode and town are set only when at least one place entry exists,
                    // and then taken from the first entry. So an address with no place entries
                    // also has no Name.
                    if (alvedorAdresse.Ort.Count > 0)
                    {
                        AlvedorLogger.Trace($"Name: {alvedorAdresse.Name}");
                        eappAdresse.Name = alvedorAdresse.Name;
                        
                        AlvedorLogger.Trace($"Postleitzahl: {alvedorAdresse.Ort[0].PLZ}");
                        eappAdresse.Postleitzahl = alvedorAdresse.Ort[0].PLZ;

                        AlvedorLogger.Trace($"Ort: {alvedorAdresse.Ort[0].Ort.Trim()}");
                        eappAdresse.Ort = alvedorAdresse.Ort[0].Ort.Trim();
                    }

                    AlvedorLogger.Trace($"{nameof(alvedorAdresse)}.{nameof(alvedorAdresse.Kontakt1)}.{nameof(alvedorAdresse.Kontakt1.Count)}: {alvedorAdresse.Kontakt1.Count}");
                    if (alvedorAdresse.Kontakt1.Count > 0)
                    {
                        // Each of the three contact slots maps only the first entry of its list.
                        // The numeric kinds are cast to the app's enums, and a cast does not
                        // reject values the enums do not define.
                        eappAdresse.Kontakt1 = new Kontakt
                        {
                            Kontaktart = (KontaktArt)alvedorAdresse.Kontakt1[0].KontaktArt,
                            KontaktartTyp = (KontaktArtTyp)alvedorAdresse.Kontakt1[0].KontaktArtTyp,
                            Kontaktbezeichnung = alvedorAdresse.Kontakt1[0].Name,
                            Kontaktwert = alvedorAdresse.Kontakt1[0].Kontakt
                        };
                        AlvedorLogger.Trace($"{nameof(eappAdresse.Kontakt1)}.{nameof(eappAdresse.Kontakt1.Kontaktart)}: {eappAdresse.Kontakt1.Kontaktart}");
                        AlvedorLogger.Trace($"{nameof(eappAdresse.Kontakt1)}.{nameof(eappAdresse.Kontakt1.KontaktartTyp)}: {eappAdresse.Kontakt1.KontaktartTyp}");
                        AlvedorLogger.Trace($"{nameof(eappAdresse.Kontakt1)}.{nameof(eappAdresse.Kontakt1.Kontaktbezeichnung)}: {eappAdresse.Kontakt1.Kontaktbezeichnung}");
                        AlvedorLogger.Trace($"{nameof(eappAdresse.Kontakt1)}.{nameof(eappAdresse.Kontakt1.Kontaktwert)}: {eappAdresse.Kontakt1.Kontaktwert}");
                    }

                    AlvedorLogger.Trace($"{nameof(alvedorAdresse)}.{nameof(alvedorAdresse.Kontakt2)}.{nameof(alvedorAdresse.Kontakt2.Count)}: {alvedorAdresse.Kontakt2.Count}");
                    if (alvedorAdresse.Kontakt2.Count > 0)
                    {
                        // Same mapping as Kontakt1, applied to the second contact list.
                        eappAdresse.Kontakt2 = new Kontakt
                        {
                            Kontaktart = (KontaktArt)alvedorAdresse.Kontakt2[0].KontaktArt,
                            KontaktartTyp = (KontaktArtTyp)alvedorAdresse.Kontakt2[0].KontaktArtTyp,
                            Kontaktbezeichnung = alvedorAdresse.Kontakt2[0].Name,
                            Kontaktwert = alvedorAdresse.Kontakt2[0].Kontakt
                        };
                        AlvedorLogger.Trace($"{nameof(eappAdresse.Kontakt2)}.{nameof(eappAdresse.Kontakt2.Kontaktart)}: {eappAdresse.Kontakt2.Kontaktart}");
                        AlvedorLogger.Trace($"{nameof(eappAdresse.Kontakt2)}.{nameof(eappAdresse.Kontakt2.KontaktartTyp)}: {eappAdresse.Kontakt2.KontaktartTyp}");
                        AlvedorLogger.Trace($"{nameof(eappAdresse.Kontakt2)}.{nameof(eappAdresse.Kontakt2.Kontaktbezeichnung)}: {eappAdresse.Kontakt2.Kontaktbezeichnung}");
                        AlvedorLogger.Trace($"{nameof(eappAdresse.Kontakt2)}.{nameof(eappAdresse.Kontakt2.Kontaktwert)}: {eappAdresse.Kontakt2.Kontaktwert}");
                    }

                    AlvedorLogger.Trace($"{nameof(alvedorAdresse)}.{nameof(alvedorAdresse.Kontakt3)}.{nameof(alvedorAdresse.Kontakt3.Count)}: {alvedorAdresse.Kontakt3.Count}");
                    if (alvedorAdresse.Kontakt3.Count > 0)
                    {
                        // Same mapping as Kontakt1, applied to the third contact list.
                        eappAdresse.Kontakt3 = new Kontakt
                        {
                            Kontaktart = (KontaktArt)alvedorAdresse.Kontakt3[0].KontaktArt,
                            KontaktartTyp = (KontaktArtTyp)alvedorAdresse.Kontakt3[0].KontaktArtTyp,
                            Kontaktbezeichnung = alvedorAdresse.Kontakt3[0].Name,
                            Kontaktwert = alvedorAdresse.Kontakt3[0].Kontakt
                        };
                        AlvedorLogger.Trace($"{nameof(eappAdresse.Kontakt3)}.{nameof(eappAdresse.Kontakt3.Kontaktart)}: {eappAdresse.Kontakt3.Kontaktart}");
                        AlvedorLogger.Trace($"{nameof(eappAdresse.Kontakt3)}.{nameof(eappAdresse.Kontakt3.KontaktartTyp)}: {eappAdresse.Kontakt3.KontaktartTyp}");
                        AlvedorLogger.Trace($"{nameof(eappAdresse.Kontakt3)}.{nameof(eappAdresse.Kontakt3.Kontaktbezeichnung)}: {eappAdresse.Kontakt3.Kontaktbezeichnung}");
                        AlvedorLogger.Trace($"{nameof(eappAdresse.Kontakt3)}.{nameof(eappAdresse.Kontakt3.Kontaktwert)}: {eappAdresse.Kontakt3.Kontaktwert}");
                    }
                }
                else
                {
                    AlvedorLogger.Trace("Keine Adressen gefunden");
                }
            }

            return eappAdresse;
        }

        /// <summary>
        /// Wird verwendet um Adresskuerzel aus ALVEDOR zu laden
        /// </summary>
        /// <returns>string</returns>
        public string GetFirmenAdresskuerzel()
        {
            // Reads the company short code from the global settings table, under the key
            // GLOBAL_FIRMA.
            AlvedorDatenbankzugriff alvedorDbZugriff = new AlvedorDatenbankzugriff("ADMIN");

            string _returnvalue = "";

            string sql = "select GrdInhalt from GrdFelde where GrdNummer = 'GLOBAL_FIRMA'";

            // This query uses DBArten.SQLDBGlob. The appointment queries use other DBArten values.
            using (clsConnDB db = alvedorDbZugriff.CreateDbConnection(DBArten.SQLDBGlob))
            using (clsConnRS rs = new clsConnRS())
            {
                short Status = 0;
                rs.Database = db;
                AlvedorLogger.Debug($"SQL Befehl {sql} wird abgesetzt");
                rs.SQL(sql, Guid.NewGuid().ToString(), ref Status);

                // If several rows come back, the last one wins, because each pass overwrites the
                // value. With no rows the result stays an empty string.
                while (!rs.EOF())
                {
                    _returnvalue = rs.get_Field("GrdInhalt").ToString();

                    rs.MoveNext();
                }
            }

            // Only the text before the first semicolon is kept. For example, "ABC;XYZ" gives "ABC"
            // and "ABC" stays unchanged.
            if (_returnvalue.Contains(";"))
            {
                _returnvalue = _returnvalue.Split(';')[0];
            }

            return _returnvalue;
        }

        /// <summary>
        /// Wird verwendet um eine AlvedorTermin über Adresskuerzel eine Adresse hinzuzufügen
        /// </summary>
        /// <param name="alvedorTermin"></param>
        /// <returns>AlvedorTermin</returns>
        private AlvedorTermin AddAdresseToAlvedorTermin(AlvedorTermin alvedorTermin)
        {
            // Changes the given instance in place and returns that same instance, so callers may
            // ignore either the argument or the result.
            alvedorTermin.Adresse = GetAdresse(alvedorTermin.Adresskuerzel);

            return alvedorTermin;
        }

        /// <summary>
        /// Wird verwendet um zu prüfen, ob ein Termin bereits besteht, ohne ihn zu laden
        /// </summary>
        /// <param name="terminId"></param>
        /// <param name="user"></param>
        /// <returns>bool</returns>
        private bool AppointmentExists(int terminId, User user)
        {
            // Zero goes to the personnel-number branch here, because the test is < 0. The person
            // type is written as the literals 0 and 1, not through MonEnums.PersonalArt.
            if (user.Personalnummer < 0)
            {
                AlvedorDatenbankzugriff alvedorDbZugriff = new AlvedorDatenbankzugriff("ADMIN");

                using (clsConnDB db = alvedorDbZugriff.CreateDbConnection(DBArten.SQLDBUnb))
                using (clsConnRS rs = new clsConnRS())
                {
                    //Termin mit Office365-Anmeldenamen
                    short _status = 0;
                    rs.Database = db;
                    // The login name is escaped with EscapeSql before being put in quotes. The
                    // termin id is an int, so its text cannot contain quotes.
                    rs.SQL(
                        "select PersNr from MontStrgPers where PersNr = '" +
                        EscapeSql(user.Anmeldename) +
                        "' AND fkTerminID = " +
                        terminId.ToString() +
                        " AND PersArt = 0;",
                        Guid.NewGuid().ToString(),
                        ref _status
                        );

                    // A returned row means a link exists. The record set is disposed by the using
                    // block after this return.
                    return rs.RecordCount > 0;
                }

            }
            else
            {
                AlvedorDatenbankzugriff alvedorDbZugriff = new AlvedorDatenbankzugriff("ADMIN");

                using (clsConnDB db = alvedorDbZugriff.CreateDbConnection(DBArten.SQLDBUnb))
                using (clsConnRS rs = new clsConnRS())
                {
                    //Termin mit Personalnummer
                    short _status = 0;
                    rs.Database = db;
                    // The personnel number is formatted as text because PersNr is compared as a
                    // quoted string.
                    rs.SQL(
                        "select PersNr from MontStrgPers where PersNr = '" +
                        user.Personalnummer.ToString() +
                        "' AND fkTerminID = " +
                        terminId.ToString() +
                        " AND PersArt = 1;",
                        Guid.NewGuid().ToString(),
                        ref _status
                        );

                    return rs.RecordCount > 0;
                }
            }
        }

        /// <summary>
        /// Doubles each single quote so the value can sit inside a quoted SQL literal, so O'Neil
        /// becomes O''Neil. A null value yields null, which string concatenation turns into empty
        /// text.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value?.Replace("'", "''");
        }

        /// <summary>
        /// Wird verwendet um einen neuen Termin in ALVEDOR zu speichern
        /// </summary>
        /// <param name="appointment"></param>
        /// <returns>AlvedorTermin</returns>
        public AlvedorTermin SaveAppointment(AlvedorTermin appointment)
        {
            // This object is replaced by the per-user one from CreateGantt. If CreateGantt throws,
            // the finally disposes this first instance instead.
            clsTermine gantt = new clsTermine();
            clsTermin alvedorAppointment = new clsTermin();

            try
            {
                gantt = CreateGantt(appointment.User);

                alvedorAppointment.TerminVon = appointment.Beginn;
                alvedorAppointment.TerminBis = appointment.Ende;
                alvedorAppointment.Kurzbezeichnung = appointment.Betreff;
                alvedorAppointment.Beschreibung = appointment.Zusatzinfo;
                alvedorAppointment.Privat = appointment.IsPrivate;
                // The new record starts with TerminID -1. The link step reads TerminID back after
                // addNew, so it relies on addNew writing the new id into this object.
                alvedorAppointment.TerminID = -1;
                // Fixed values are written for every new appointment. Adresse and WartTerminNr are
                // left blank even when the caller's Adresskuerzel is set.
                alvedorAppointment.Typ = "O";
                alvedorAppointment.Status = "1";
                alvedorAppointment.TypNr = string.Empty;
                alvedorAppointment.TerminDauertermin = "0";
                alvedorAppointment.Adresse = string.Empty;
                alvedorAppointment.WartTerminNr = string.Empty;
                alvedorAppointment.WV = appointment.IsReminderSet;
                alvedorAppointment.WVDatum = appointment.ReminderDateTime;

                gantt.addNew(alvedorAppointment);

                clsUser oUser = new clsUser();
                clsUsers oUsers = CreateClsUsers(appointment.User);

                // Personnel numbers below 1, including 0, link the user by login name with the
                // Mandant type. Other numbers link by the number with the MonteurIntern type.
                if (appointment.User.Personalnummer < 1)
                {
                    oUser.PersArt = (int)MonEnums.PersonalArt.Mandant;
                    oUser.PersNr = appointment.User.Anmeldename;
                }
                else
                {
                    oUser.PersArt = (int)MonEnums.PersonalArt.MonteurIntern;
                    oUser.PersNr = appointment.User.Personalnummer.ToString();
                }

                // The link must be made after addNew, because only then does alvedorAppointment
                // carry the stored id.
                oUser.fkTerminID = alvedorAppointment.TerminID;

                oUsers.bohneMSGBoxenService = true;

                oUsers.addNew(oUser);

                //Manueller Reload, um alle Update-Zeiten aufzuladen
                gantt.Find(ref alvedorAppointment);

                // The first search result replaces the local record, so the create and edit stamps
                // copied below come from the stored data.
                alvedorAppointment = gantt[0];

                AlvedorLogger.Debug("ALVEDOR Termin " + appointment + " gespeichert");
            }
            catch (Exception ex)
            {
                AlvedorLogger.Error("ALVEDORTermin konnte nicht gespeichert werden" + Environment.NewLine + ex.Message);
                throw ex;
            }
            finally
            {
                gantt.Dispose();
            }

            // Runs only on success, since every error is rethrown. The caller's object is updated
            // in place and also returned.
            appointment._id = alvedorAppointment.TerminID;
            appointment.EditDate = alvedorAppointment.DatumEdit;
            appointment.EditUser = alvedorAppointment.BenutzerIDEdit;
            appointment.CreateDate = alvedorAppointment.DatumCre;
            appointment.CreateUser = alvedorAppointment.BenutzerIDCre;

            return appointment;
        }

        /// <summary>
        /// Wird verwendet um einen bestehenden ALVEDOR-Termin zu updaten
        /// </summary>
        /// <param name="appointment"></param>
        /// <returns>AlvedorTermin</returns>
        public AlvedorTermin UpdateAppointment(AlvedorTermin appointment)
        {
            // If CreateGantt throws, the finally below disposes this placeholder instance.
            clsTermine gantt = new clsTermine();
            clsTermin alvedorAppointment = new clsTermin();

            try
            {
                gantt = CreateGantt(appointment.User);

                alvedorAppointment.TerminID = appointment._id;

                gantt.Find(ref alvedorAppointment);

                // An existing record is taken whole, so fields the caller does not set keep their
                // stored values. When no record is found, the same fixed values as in
                // SaveAppointment are prepared instead.
                if (gantt.Count > 0)
                {
                    alvedorAppointment = gantt[0];
                }
                else
                {
                    alvedorAppointment.TerminID = -1;
                    alvedorAppointment.Typ = "O";
                    alvedorAppointment.Status = "1";
                    alvedorAppointment.TypNr = string.Empty;
                    alvedorAppointment.TerminDauertermin = "0";
                    alvedorAppointment.WartTerminNr = string.Empty;
                }

                alvedorAppointment.TerminVon = appointment.Beginn;
                alvedorAppointment.TerminBis = appointment.Ende;
                alvedorAppointment.Kurzbezeichnung = appointment.Betreff;
                alvedorAppointment.Beschreibung = appointment.Zusatzinfo;
                alvedorAppointment.Privat = appointment.IsPrivate;
                // The id is reset to the caller's _id after the branch above, so even the
                // not-found path saves with that id and not with -1.
                alvedorAppointment.TerminID = appointment._id;
                // Unlike SaveAppointment, this writes the caller's address short code and
                // Vorgangsnummer.
                alvedorAppointment.Adresse = appointment.Adresskuerzel;
                alvedorAppointment.TypNr = appointment.Vorgangsnummer;
                alvedorAppointment.WV = appointment.IsReminderSet;
                alvedorAppointment.WVDatum = appointment.ReminderDateTime;
                
                gantt.Save(ref alvedorAppointment);

                clsUser oUser = new clsUser();
                clsUsers oUsers = CreateClsUsers(appointment.User);

                if (appointment.User.Personalnummer < 1)
                {
                    oUser.PersArt = (int)MonEnums.PersonalArt.Mandant;
                    oUser.PersNr = appointment.User.Anmeldename;
                }
                else
                {
                    oUser.PersArt = (int)MonEnums.PersonalArt.MonteurIntern;
                    oUser.PersNr = appointment.User.Personalnummer.ToString();
                }

                oUser.fkTerminID = alvedorAppointment.TerminID;

                // The user link is searched first and added only when absent. Repeated updates
                // therefore do not create duplicate links.
                oUsers.Find(ref oUser);

                if(oUsers.Count < 1)
                {
                    oUsers.addNew(oUser);
                }

                AlvedorLogger.Debug("ALVEDOR Termin " + appointment + " gespeichert");

                // Searching again after Save reads back the stamps that the write produced.
                gantt.Find(ref alvedorAppointment);

                alvedorAppointment = gantt[0];
            }
            catch (Exception ex)
            {
                AlvedorLogger.Error("ALVEDORTermin konnte nicht gespeichert werden" + Environment.NewLine + ex.Message);
                throw ex;
            }
            finally
            {
                gantt.Dispose();
            }

            appointment._id = alvedorAppointment.TerminID;
            appointment.EditDate = alvedorAppointment.DatumEdit;
            appointment.EditUser = alvedorAppointment.BenutzerIDEdit;
            appointment.CreateDate = alvedorAppointment.DatumCre;
            appointment.CreateUser = alvedorAppointment.BenutzerIDCre;

            return appointment;
        }

        /// <summary>
        /// Lädt den juengsten von Createdate/Editdate eines ALVEDOR-Termins
        /// </summary>
        /// <param name="alvedorTerminId"></param>
        /// <returns>DateTime</returns>
        public DateTime GetLastEditDateTime(int alvedorTerminId)
        {
            // Returns the later of the create and edit times of one appointment. A fixed sentinel
            // is returned when no row exists.
            AlvedorDatenbankzugriff alvedorDbZugriff = new AlvedorDatenbankzugriff("ADMIN");

            DateTime _createDateTime = new DateTime(1900, 1, 1);
            DateTime _editDateTime = new DateTime(1900, 1, 1);

            using (clsConnDB db = alvedorDbZugriff.CreateDbConnection(DBArten.SQLDBUnb))
            using (clsConnRS rs = new clsConnRS())
            {
                short Status = 0;
                rs.Database = db;

                rs.SQL("select Createdate, Editdate from MontStrgTermine where TerminID = " + alvedorTerminId.ToString() + ";", Guid.NewGuid().ToString(), ref Status);

                if (rs.RecordCount > 0)
                {
                    // If several rows come back, the last row's values are used.
                    while (!rs.EOF())
                    {
                        _createDateTime = Convert.ToDateTime(rs.get_Field("Createdate"));
                        try
                        {
                            // A row whose Editdate cannot be converted uses the create time
                            // instead, so the comparison below still has two values.
                            _editDateTime = Convert.ToDateTime(rs.get_Field("Editdate"));
                        }
                        catch (Exception)
                        {
                            //Keine Veraenderung erfolgt - Benutze CreateTime als EditTime
                            _editDateTime = _createDateTime;
                        }

                        rs.MoveNext();
                    }
                }
                else
                {
                    return new DateTime(1900, 1, 1);
                }
            }

            // With a create time of 08:00 and an edit time of 09:30, 09:30 is returned. Equal
            // times return the edit time.
            if (_createDateTime > _editDateTime)
            {
                return _createDateTime;
            }
            else
            {
                return _editDateTime;
            }
        }

        /// <summary>
        /// Wird verwendet um einen Termin zu löschen
        /// </summary>
        /// <param name="terminId"></param>
        /// <param name="user"></param>
        public void DeleteAppointment(int terminId, User user)
        {
            // Deletes the whole appointment, not just one user's link, using the caller's login to
            // open the Gantt.
            clsTermine gantt = CreateGantt(user);
            gantt.bNOMSGFORMobMonteur = true;
            clsTermin alvedorTermin = new clsTermin();

            try
            {
                alvedorTermin.TerminID = terminId;

                gantt.Find(ref alvedorTermin);

                // When found, the stored record replaces the id-only object. Delete is called in
                // both cases, so a missing appointment is still passed to Delete with just its id.
                if (gantt.Count > 0)
                {
                    alvedorTermin = gantt[0];
                }
                gantt.Delete(ref alvedorTermin);

                AlvedorLogger.Debug("ALVEDOR Termin " + terminId.ToString() + " von " + user.Anmeldename + " gelöscht");
            }
            catch (Exception ex)
            {
                AlvedorLogger.Error("ALVEDOR Termin konnte nicht gelöscht werden" + Environment.NewLine + ex.Message);
                throw ex;
            }
            finally
            {
                gantt.Dispose();
            }
        }

        /// <summary>
        /// Wird verwendet um einen bestimmten Benutzer aus einem ALVEDOR-Termin zu löschen
        /// </summary>
        /// <param name="alvedorTerminId"></param>
        /// <param name="user"></param>
        public void DeleteAppointmentUser(int alvedorTerminId, User user)
        {
            // Removes one user's link from an appointment and deletes the appointment itself once
            // no links remain. It then marks the sync record of this user as deleted.
            clsTermine gantt = CreateGantt(user);

            try
            {
                int _terminId = alvedorTerminId;

                clsUser oUser = new clsUser();
                clsUsers oUsers = CreateClsUsers(user);

                // Loads every user link of the appointment, found by its id.
                oUsers.Find(ref _terminId);

                //Gesuchten Benutzer finden
                for (int i = 0; i < oUsers.Count; i++)
                {
                    // A link matches either by Mandant type and login name, or by MonteurIntern
                    // type and personnel number. The first match ends the loop. If none matches, a
                    // new empty clsUser is passed to the delete below.
                    if ((oUsers[i].PersArt == (int)MonEnums.PersonalArt.Mandant && oUsers[i].PersNr.Equals(user.Anmeldename)) ||
                        (oUsers[i].PersArt == (int)MonEnums.PersonalArt.MonteurIntern && oUsers[i].PersNr.Equals(user.Personalnummer.ToString())))
                    {
                        oUser = oUsers[i];
                        break;
                    }
                }

                oUsers.DeleteSelUserGantt(ref oUser);
                // Searching again refreshes Count, so the check further down sees the links that
                // remain after the removal.
                oUsers.Find(ref _terminId);

                //Manueller Reload, um alle Update-Zeiten aufzuladen
                clsTermin alvedorTermin = new clsTermin();
                alvedorTermin.TerminID = alvedorTerminId;
                gantt.Find(ref alvedorTermin);

                if (gantt.Count > 0)
                {
                    alvedorTermin = gantt[0];
                }
                else
                {
                    alvedorTermin.TerminID = -1;
                }

                // Saving the appointment updates its edit stamp, so later calls to
                // GetLastEditDateTime see the change. If it was not found, the save is made with
                // TerminID -1.
                gantt.Save(ref alvedorTermin);

                AlvedorLogger.Debug("Benutzer " + user.Anmeldename + " aus Termin " + _terminId.ToString() + " geloescht");

                //Löschen, falls kein Benutzer mehr am Termin eingetragen ist
                if (oUsers.Count <= 0)
                {
                    // DeleteAppointment opens its own Gantt while this one is still open. This one
                    // is disposed in the finally below.
                    DeleteAppointment(alvedorTerminId, user);
                }

                SyncTermineZugriff syncTermineZugriff = new SyncTermineZugriff();
                // The sync record is marked deleted whether or not the whole appointment was
                // removed.
                syncTermineZugriff.SetTerminSyncToDeleted(alvedorTerminId, user.Anmeldename);
            }
            catch (Exception ex)
            {
                // The error is only logged and not rethrown, so callers get no sign that the
                // removal failed.
                AlvedorLogger.Error("Benutzer konnte nicht aus Termin gelöscht werden" + Environment.NewLine + ex.Message);
            }
            finally
            {
                gantt.Dispose();
            }
        }

        /// <summary>
        /// Wird verwendet um Attribute von ALVEDOR-Termin, welche von dem Exchange 
        /// Attribut abweichen anzupassen. ALVEDOR ist hierbei Master.
        /// </summary>
        /// <param name="alvedorTermin"></param>
        /// <param name="appointment"></param>
        /// <returns>AlvedorTermin</returns>
        public AlvedorTermin OverrideAppointmentProperties(AlvedorTermin alvedorTermin, Appointment appointment)
        {
            // Copies the Exchange appointment's values onto the ALVEDOR record, which is changed
            // in place and returned.
            alvedorTermin.Beginn = appointment.Start;
            alvedorTermin.Ende = appointment.End;
            alvedorTermin.Betreff = appointment.Subject;
            if (appointment.Body.Text != null)
            {
                // The body is cut at the first occurrence of the delimiter. If the delimiter
                // starts at index 12, Zusatzinfo is the first 12 characters. Without a delimiter
                // the whole text is kept, and a null text gives an empty string.
                int bodyDelimiterStart = appointment.Body.Text.IndexOf(Init.BodyDelimiter);
                if (bodyDelimiterStart > -1)
                {
                    alvedorTermin.Zusatzinfo = appointment.Body.Text.Substring(0, bodyDelimiterStart);
                }
                else
                {
                    alvedorTermin.Zusatzinfo = appointment.Body.Text;
                }
            }
            else
            {
                alvedorTermin.Zusatzinfo = "";
            }

            // Only Sensitivity.Private marks the appointment private. Normal, Personal and
            // Confidential all become not private.
            if (appointment.Sensitivity == Sensitivity.Private)
            {
                alvedorTermin.IsPrivate = true;
            }
            else
            {
                alvedorTermin.IsPrivate = false;
            }

            alvedorTermin.IsReminderSet = appointment.IsReminderSet;
            // Only the minutes before start are copied. ReminderDateTime is left as it was.
            alvedorTermin.ReminderMinutesBeforeStart = appointment.ReminderMinutesBeforeStart;

            return alvedorTermin;
        }

        /// <summary>
        /// Wird verwendet um Benutzer von ALVEDOR-Termin als eine Liste an ALVEDOR-Benutzern zu laden
        /// </summary>
        /// <param name="alvedorTerminId"></param>
        /// <param name="user"></param>
        /// <returns>List<User></returns>
        public List<User> GetUsersOfAppointment(int alvedorTerminId, User user)
        {
            // Turns the placeholder users of an appointment into full entries from Init.AllUsers.
            // Placeholders with no match there are dropped.
            List<User> _dummyUsers = GetDummyUsersOfAppointment(alvedorTerminId, user);
            List<User> _returnUsers = new List<User>();

            foreach (User tmpUser in _dummyUsers)
            {
                int _index;
                // A placeholder from the Mandant branch is given only Anmeldename. So it takes
                // this login-name branch only when a new User's Personalnummer defaults to -1.
                if (tmpUser.Personalnummer == -1)
                {
                    // FindIndex returns the first match, so if AllUsers holds duplicates, the
                    // earliest entry is used.
                    _index = Init.AllUsers.FindIndex(item => item.Anmeldename == tmpUser.Anmeldename);
                    if (_index != -1)
                    {
                        _returnUsers.Add(Init.AllUsers[_index]);
                    }
                }
                else
                {
                    _index = Init.AllUsers.FindIndex(item => item.Personalnummer == tmpUser.Personalnummer);
                    if (_index != -1)
                    {
                        _returnUsers.Add(Init.AllUsers[_index]);
                    }
                }
            }

            return _returnUsers;
        }

        /// <summary>
        /// Wird verwendet um zu sehen, welche Mitarbeiter in einem ALVEDOR-Termin sind
        /// </summary>
        /// <param name="alvedorTerminId"></param>
        /// <param name="user"></param>
        /// <returns>List<User></returns>
        private List<User> GetDummyUsersOfAppointment(int alvedorTerminId, User user)
        {
            // Builds placeholder users from the appointment's links: login name for Mandant
            // entries and parsed number for MonteurIntern entries.
            List<User> returnUser = new List<User>();

            clsTermine gantt = CreateGantt(user);

            clsTermin alvedorTermin = new clsTermin
            {
                TerminID = alvedorTerminId
            };

            gantt.Find(ref alvedorTermin);

            //List auffüllen
            if (gantt.Count > 0)
            {
                // Links are read from the first search result's oUsers list.
                if (gantt[0].oUsers.Count > 0)
                {
                    for (int i = 0; i < gantt[0].oUsers.Count; i++)
                    {
                        // Links of any other person type are skipped. Convert.ToInt32 throws a
                        // FormatException if a MonteurIntern PersNr is not numeric.
                        switch (gantt[0].oUsers[i].PersArt)
                        {
                            case (int)MonEnums.PersonalArt.Mandant:
                                returnUser.Add(new User
                                {
                                    Anmeldename = gantt[0].oUsers[i].PersNr
                                });
                                break;
                            case (int)MonEnums.PersonalArt.MonteurIntern:
                                returnUser.Add(new User
                                {
                                    Personalnummer = Convert.ToInt32(gantt[0].oUsers[i].PersNr)
                                });
                                break;
                        }
                    }
                }
            }

            return returnUser;
        }

        /// <summary>
        /// Adds appointments that are recorded as synced for the user but missing from the given
        /// list. The given list is changed in place and returned.
        /// </summary>
        public List<AlvedorTermin> AddAlreadySyncedAppointmentsToList(User user, List<AlvedorTermin> alvedorTermins)
        {
            SyncTermineZugriff syncTermineZugriff = new SyncTermineZugriff();
            AlvedorZugriff alvedorZugriff = new AlvedorZugriff();

            //Termine id diff finden und einfügen
            SyncTermine syncTermine = new SyncTermine
            {
                Anmeldename = user.Anmeldename,
                Deleted = false
            };

            // Only sync records for this login that are not marked deleted are considered.
            List<SyncTermine> alreadySynced = syncTermineZugriff.Find(syncTermine, true);

            foreach (SyncTermine synctermin in alreadySynced)
            {
                // An id already in the list is skipped, so no appointment is added twice.
                if (alvedorTermins.All(t => t._id != synctermin.AlvedorTerminId))
                {
                    //Termin noch nicht in Liste. Hinzufügen

                    AlvedorTermin alvedorTermin = alvedorZugriff.LoadCalendar(synctermin.AlvedorTerminId, user);
                    // LoadCalendar returns null when the user is no longer linked or the
                    // appointment is gone. Such records are left out.
                    if (alvedorTermin != null)
                    {
                        alvedorTermins.Add(alvedorTermin);
                    }
                }
            }

            return alvedorTermins;
        }

        public DateTime AddUserToAppointment(int alvedorTerminId, User user)
        {
            // The link is added only when it does not exist yet, so calling this twice leaves a
            // single link.
            if (!AppointmentExists(alvedorTerminId, user))
            {
                clsUser oUser = new clsUser();
                clsUsers oUsers = CreateClsUsers(user);

                //Normalerweise macht das die Methode addUser. Allerdings ist diese mit dem Service nicht aufrufbar
                if (user.Personalnummer < 1)
                {
                    oUser.PersArt = (int)MonEnums.PersonalArt.Mandant;
                    oUser.PersNr = user.Anmeldename;
                }
                else
                {
                    oUser.PersArt = (int)MonEnums.PersonalArt.MonteurIntern;
                    oUser.PersNr = user.Personalnummer.ToString();
                }

                oUser.fkTerminID = alvedorTerminId;
                oUsers.bohneMSGBoxenService = true;
                oUsers.addNew(oUser);
            }

            // The latest create or edit time is returned whether or not a link was added. It is
            // the sentinel if the appointment row is missing.
            return GetLastEditDateTime(alvedorTerminId);
        }

        public bool IsTerminAtMobilerMonteur(int terminId, User user)
        {
            AlvedorDatenbankzugriff alvedorDbZugriff = new AlvedorDatenbankzugriff("ADMIN");

            int returnValue = 0;
            // Counts journal log rows whose journal status is MobMonteur for this termin. This
            // query uses DBArten.SQLDB, unlike the appointment queries above.
            string sql = "select count(*) as anzahl from Montjourn right outer join MontJournMobLog on MontJourn.MontJournID = MontJournMobLog.fkMontjournID " +
                $"where Montjourn.Status = {(int)MonEnums.Status.MobMonteur} and TerminId = {terminId}";

            using (clsConnDB db = alvedorDbZugriff.CreateDbConnection(DBArten.SQLDB))
            using (clsConnRS rs = new clsConnRS())
            {
                short Status = 0;
                rs.Database = db;
                AlvedorLogger.Debug($"SQL Befehl {sql} wird abgesetzt");
                rs.SQL(sql, Guid.NewGuid().ToString(), ref Status);

                // count(*) yields one row, and its anzahl value is read. Any other row count
                // leaves the value at 0.
                if (rs.RecordCount == 1)
                {
                    returnValue = Convert.ToInt32(rs.get_Field("anzahl"));
                }
            }

            bool isSKB = false;
            //SKB als Termin auslassen
            if (Init.IsAlvedorEnvironment)
            {
                // This check is made only when Init.IsAlvedorEnvironment is set. LoadCalendar
                // returns null if the user is not linked, and then the subject check is skipped.
                AlvedorTermin alvedorTermin = LoadCalendar(terminId, user);
                // The comparison is exact and case-sensitive, so only the subject "SKB" matches.
                if (alvedorTermin != null && string.Equals(alvedorTermin.Betreff, "SKB"))
                {
                    isSKB = true;
                }
            }

            // The result is true when the query counted at least one row or the subject matched.
            // The non-short-circuit | gives the same result as || here.
            return (returnValue > 0 | isSKB);
        }
    }
}
