/*
 * Runs braleNex's sync components end to end against a MariaDB database and per-user mailbox
 * folders below the test output. Each test seeds a random login, its company link and its
 * appointments with plain SQL, drives one or more sync cycles, and then checks the Exchange copy,
 * the Alvedor rows and the sync table. The constructor refreshes the static Init user lists and
 * attendee queues after its inserts. Dispose deletes rows by that login and removes the mailbox
 * folder. Cycle repeats one service round step by step, and the update test starts
 * UpdateServer.exe under mono and fetches the updater zip from it.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using braleNex;
using braleNex.Models;
using braleNex.Services;
using braleNex.Updater;
using Microsoft.Exchange.WebServices.Data;
using MySqlConnector;
using Xunit;

namespace Tests.CSharp
{
    // braleNex's sync jobs on the shared MariaDB server (scripts/db-start.sh) and the EWS stand-in
    // (mailboxes below the test folder); each test makes its own user and appointments and removes them.
    public class BraleNexTests : IDisposable
    {
        /// <summary>
        /// Every Exec opens its own connection with this string, so each statement runs and commits
        /// on its own, outside any explicit transaction.
        /// </summary>
        private const string ConnectionString = "Server=127.0.0.1;Port=3306;Database=alvedor;User ID=alvedor;Password=alvedor";
        /// <summary>
        /// Eight hex characters after "t", e.g. "t3f9a0c21", keep runs apart; Dispose deletes by
        /// this value as a prefix, which also catches the "x" user one test adds.
        /// </summary>
        private readonly string _login = "t" + Guid.NewGuid().ToString("N").Substring(0, 8);
        private readonly string _mailbox;
        private readonly User _user;

        public BraleNexTests()
        {
            // INSERT IGNORE keeps company 9801 when an earlier test or run already made it;
            // Dispose never deletes it.
            Exec("INSERT IGNORE INTO logFirmen (firmenID, firmenkuerzel) VALUES (9801, 'T9')");
            // The mail address doubles as the sync user name and names the mailbox folder created
            // below.
            Exec("INSERT INTO logBenutzer (Anmeldekuerzel, Vorname, Nachname, syncEmailAdresse, syncBenutzername, syncDomain, syncUrl, syncPasswort, useSync, ExchangeSyncState) " +
                 "VALUES (@l, 'Test', 'Brale', @m, @m, '', '', '', 5, '')", ("@l", _login), ("@m", _login + "@brale.test"));
            // Looks up the generated Id by login; SyncUsers_AreThoseWithALoginForTheMandant shows
            // that a user without this row is no sync user.
            Exec("INSERT INTO logFirmenZugang (FirmenID, BenutzerID) SELECT 9801, Id FROM logBenutzer WHERE Anmeldekuerzel = @l", ("@l", _login));
            _mailbox = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "mailboxes", _login + "@brale.test");
            Directory.CreateDirectory(_mailbox);
            // The Init lists are static, so each test reloads them after its own inserts and
            // starts with empty attendee queues; otherwise users and queued attendees of earlier
            // tests would remain.
            Init.AllUsers = new UserZugriff().Find(new User());
            Init.SyncUsers = new UserZugriff().GetSyncUser();
            Init.AttendeesToAccept = new List<Tuple<User, Appointment>>();
            Init.AttendeesToDelete = new List<Tuple<User, Appointment>>();
            // Single throws unless exactly one sync user has this login, so setup fails if the
            // inserts did not yield a sync user.
            _user = Init.SyncUsers.Single(u => u.Anmeldename == _login);
        }

        public void Dispose()
        {
            // Rows go child first (journal log, journal, appointments, person links, sync rows),
            // because the subqueries find appointment ids through MontStrgPers and syncTermine and
            // would find nothing if those were deleted earlier.
            Exec("DELETE FROM MontJournMobLog WHERE fkMontJournID IN (SELECT MontJournID FROM Montjourn WHERE TerminID IN (SELECT fkTerminID FROM MontStrgPers WHERE PersNr = @l))", ("@l", _login));
            Exec("DELETE FROM Montjourn WHERE TerminID IN (SELECT fkTerminID FROM MontStrgPers WHERE PersNr = @l)", ("@l", _login));
            // Appointments are reached through the sync table as well as through person links,
            // which also covers ones whose links a test removed.
            Exec("DELETE FROM MontStrgTermine WHERE TerminID IN (SELECT AlvedorTerminId FROM syncTermine WHERE Benutzer = @l) OR TerminID IN (SELECT fkTerminID FROM MontStrgPers WHERE PersNr = @l)", ("@l", _login));
            // @o is the second participant login used by the attendee and AddUserToAppointment
            // tests.
            Exec("DELETE FROM MontStrgPers WHERE PersNr = @l OR PersNr = @o", ("@l", _login), ("@o", _login + "o"));
            Exec("DELETE FROM syncTermine WHERE Benutzer = @l", ("@l", _login));
            Exec("DELETE FROM logFirmenZugang WHERE BenutzerID IN (SELECT Id FROM logBenutzer WHERE Anmeldekuerzel LIKE @p)", ("@p", _login + "%"));
            Exec("DELETE FROM logBenutzer WHERE Anmeldekuerzel LIKE @p", ("@p", _login + "%"));
            Directory.Delete(_mailbox, true);
        }

        private static object Exec(string sql, params (string Name, object Value)[] parameters)
        {
            using (var connection = new MySqlConnection(ConnectionString))
            using (var command = new MySqlCommand(sql, connection))
            {
                connection.Open();
                foreach (var p in parameters) command.Parameters.AddWithValue(p.Name, p.Value);
                var result = command.ExecuteScalar();
                // For an INSERT into a table with an auto-increment key, LastInsertedId is
                // positive and is returned, which gives NewTermin its TerminID. Otherwise the
                // first column of the first row is returned, or null when there is none.
                return command.LastInsertedId > 0 ? command.LastInsertedId : result;
            }
        }

        // An appointment in three days, linked to the given person (the test user by login name if none).
        private int NewTermin(string subject, string persNr = null)
        {
            // The database computes the times: 8 to 10 o'clock three days from today. Createdate
            // and Editdate lie an hour back, before any change a test makes later.
            var id = Convert.ToInt32(Exec("INSERT INTO MontStrgTermine (Art, Typ, Status, TypNr, Kurzbezeichnung, Beschreibung, TerminDauertermin, Adresse, WartTerminNr, " +
                "TerminVon, TerminBis, WV, Private, InternExtern, Createuser, Edituser, Createdate, Editdate) VALUES ('T', 'O', 1, '', @s, 'Test', '0', '', '', " +
                "CURDATE() + INTERVAL 3 DAY + INTERVAL 8 HOUR, CURDATE() + INTERVAL 3 DAY + INTERVAL 10 HOUR, 0, 0, 1, 'ADMIN', 'ADMIN', NOW() - INTERVAL 1 HOUR, NOW() - INTERVAL 1 HOUR)",
                ("@s", subject)));
            // Without persNr the login serves as PersNr, since the test user has no staff number
            // (-1, as SyncUsers_AreThoseWithALoginForTheMandant asserts).
            Exec("INSERT INTO MontStrgPers (fkTerminID, PersNr, PersArt) VALUES (@t, @p, 0)", ("@t", id), ("@p", persNr ?? _login));
            return id;
        }

        // One sync run for the test user, in the order of the service's loop.
        private void Cycle()
        {
            var alvedorZugriff = new AlvedorZugriff();
            var syncManager = new SyncManager();
            var exchangeZugriff = new ExchangeZugriff();
            // The calendar loaded for the sync window is extended by the already synced
            // appointments. Only the ones TestIfSyncIsNeeded picks (Item1) go to Exchange, and the
            // Exchange items the manager finds are then deleted. Exchange changes are written
            // back, and the state is stored only after they are applied.
            var termine = alvedorZugriff.LoadCalendar(DateTime.Now.AddMonths(Init.SyncMonateVergangenheit()), DateTime.Now.AddMonths(Init.SyncMonateZukunft()), _user);
            termine = alvedorZugriff.AddAlreadySyncedAppointmentsToList(_user, termine);
            syncManager.SyncToExchange(syncManager.TestIfSyncIsNeeded(termine).Item1);
            exchangeZugriff.DeleteAppointments(syncManager.FindAppointmentsToDeleteInExchange(_user));
            var changes = exchangeZugriff.GetItemChanges(_user).Item1;
            syncManager.SyncToAlvedor(changes, _user);
            exchangeZugriff.UpdateExchangeSyncState(_user, changes);
        }

        private Appointment InExchange(int terminId)
        {
            var exchangeZugriff = new ExchangeZugriff();
            // Looks the appointment up by its TerminID in the test user's mailbox; tests expect
            // null once the Exchange copy is gone.
            return exchangeZugriff.GetAppointmentByAlvedorTerminId(terminId, exchangeZugriff.CreateExchangeService(_user));
        }

        private void ChangeInExchange(int terminId, string subject)
        {
            // Waits just over a second, so the edit falls at least a second after the preceding
            // Cycle.
            Thread.Sleep(1100);
            var appointment = InExchange(terminId);
            appointment.Subject = subject;
            appointment.Update(ConflictResolutionMode.AutoResolve);
        }

        /// <summary>
        /// Sync-table rows for this appointment and login; the tests expect exactly one.
        /// </summary>
        private List<SyncTermine> SyncRows(int terminId) =>
            new SyncTermineZugriff().Find(new SyncTermine { AlvedorTerminId = terminId, Anmeldename = _login }, false);

        private static bool Listening(int port)
        {
            // A refused connection counts as not yet listening.
            try { using (new System.Net.Sockets.TcpClient("127.0.0.1", port)) return true; }
            catch (System.Net.Sockets.SocketException) { return false; }
        }

        /// <summary>
        /// ExecuteScalar gives null when the appointment row no longer exists, so a deleted
        /// appointment reads as a null subject.
        /// </summary>
        private static string Subject(int terminId) =>
            (string)Exec("SELECT Kurzbezeichnung FROM MontStrgTermine WHERE TerminID = @t", ("@t", terminId));

        [Fact]
        public void SyncUsers_AreThoseWithALoginForTheMandant()
        {
            // This second user has sync fields but no logFirmenZugang row, so GetSyncUser must
            // leave it out.
            Exec("INSERT INTO logBenutzer (Anmeldekuerzel, syncEmailAdresse, syncBenutzername, syncPasswort, useSync, ExchangeSyncState) VALUES (@l, 'x@brale.test', 'x@brale.test', '', 5, '')", ("@l", _login + "x"));
            var users = new UserZugriff().GetSyncUser();
            Assert.Contains(users, u => u.Anmeldename == _login);
            Assert.DoesNotContain(users, u => u.Anmeldename == _login + "x");
            Assert.Equal(-1, _user.Personalnummer);
        }

        [Fact]
        public void FirstSync_PreDeletesOnlyAppointmentsOfTheSync()
        {
            var service = new ExchangeZugriff().CreateExchangeService(_user);
            var old = new Appointment(service) { Subject = "alt", Start = DateTime.Today.AddDays(1), End = DateTime.Today.AddDays(1).AddHours(1) };
            // Only this item carries the old sync service's extended property with an Alvedor id;
            // the "privat" item must survive.
            old.SetExtendedProperty(new ExtendedPropertyDefinition(Init.OldSyncServiceExtendedPropertySetId, Init.OldSyncExtendedPropertyDefinitionNameAlvedorTerminId, MapiPropertyType.String), "4711");
            old.Save(SendInvitationsMode.SendToNone);
            new Appointment(service) { Subject = "privat", Start = DateTime.Today.AddDays(1), End = DateTime.Today.AddDays(1).AddHours(1) }.Save(SendInvitationsMode.SendToNone);

            var exchangeZugriff = new ExchangeZugriff();
            // The delete runs in pages: each call takes the previous state string, starting empty,
            // and reports whether more remains.
            var (state, more) = ("", true);
            while (more) (state, more) = exchangeZugriff.DeleteAppointmentsSyncedWithOldService(_user, state);

            // Ten items are enough for the two made here; each one is rebound to read its subject.
            var left = service.FindItems(WellKnownFolderName.Calendar, null, new ItemView(10)).Select(i => Appointment.Bind(service, i.Id, new PropertySet(BasePropertySet.FirstClassProperties)).Subject);
            Assert.Equal(new[] { "privat" }, left);
        }

        [Fact]
        public void AlvedorAppointment_IsCreatedInExchange()
        {
            var id = NewTermin("Wartung Heizung");
            Cycle();
            Assert.Equal("Wartung Heizung", InExchange(id).Subject);
            // The test user is the only linked person, so the sync row must record them as
            // organizer.
            Assert.Equal(Role.Organizer, SyncRows(id).Single().Role);
        }

        [Fact]
        public void ExchangeChange_IsTakenIntoAlvedor()
        {
            var id = NewTermin("Montage");
            Cycle();
            Cycle();
            ChangeInExchange(id, "Montage verschoben");
            Cycle();
            Assert.Equal("Montage verschoben", Subject(id));
            // After the change is taken over, the new sync state must be written to logBenutzer.
            Assert.StartsWith("S1:", (string)Exec("SELECT ExchangeSyncState FROM logBenutzer WHERE Anmeldekuerzel = @l", ("@l", _login)));
        }

        [Fact]
        public void ExchangeDelete_RemovesTheUserAndTheSyncRowStaysDeleted()
        {
            var id = NewTermin("Besprechung");
            Cycle();
            Cycle();
            InExchange(id).Delete(DeleteMode.MoveToDeletedItems, SendCancellationsMode.SendToNone);
            Cycle();
            // The Alvedor appointment row is gone, while its sync row remains, flagged as deleted.
            Assert.Null(Subject(id));
            Assert.True(SyncRows(id).Single().Deleted);
        }

        [Fact]
        public void RemovedParticipant_IsDeletedInExchange()
        {
            var id = NewTermin("Abnahme");
            Cycle();
            Exec("DELETE FROM MontStrgPers WHERE fkTerminID = @t", ("@t", id));
            // With every person link gone, LoadCalendar finds nothing for the user, and the next
            // Cycle must treat this as a removal.
            Assert.Null(new AlvedorZugriff().LoadCalendar(id, _user));
            Cycle();
            Assert.Null(InExchange(id));
            Assert.True(SyncRows(id).Single().Deleted);
            Exec("DELETE FROM MontStrgTermine WHERE TerminID = @t", ("@t", id));
        }

        [Fact]
        public void MobileFitter_ExchangeChangeIsUndone()
        {
            var id = NewTermin("Notdienst");
            // The journal row and mobile log row set this appointment apart from the one in
            // ExchangeChange_IsTakenIntoAlvedor; with them the Exchange edit must be reverted, not
            // taken over.
            Exec("INSERT INTO Montjourn (TerminID, Status) VALUES (@t, 41)", ("@t", id));
            Exec("INSERT INTO MontJournMobLog (fkMontJournID) SELECT MontJournID FROM Montjourn WHERE TerminID = @t", ("@t", id));
            Cycle();
            Cycle();
            var edited = Exec("SELECT Editdate FROM MontStrgTermine WHERE TerminID = @t", ("@t", id));
            ChangeInExchange(id, "Notdienst verschoben");
            Cycle();
            // An unchanged Editdate shows the Alvedor row was not written, and both subjects show
            // the edit was rolled back on both sides.
            Assert.Equal(edited, Exec("SELECT Editdate FROM MontStrgTermine WHERE TerminID = @t", ("@t", id)));
            Assert.Equal("Notdienst", Subject(id));
            Assert.Equal("Notdienst", InExchange(id).Subject);
        }

        [Fact]
        public void MobileFitter_AttendeeChangeIsUndoneAtTheOrganizer()
        {
            var id = NewTermin("Notdienst");
            Exec("INSERT INTO Montjourn (TerminID, Status) VALUES (@t, 41)", ("@t", id));
            Exec("INSERT INTO MontJournMobLog (fkMontJournID) SELECT MontJournID FROM Montjourn WHERE TerminID = @t", ("@t", id));
            // Adds a second participant, whose login has no logBenutzer row.
            Exec("INSERT INTO MontStrgPers (fkTerminID, PersNr, PersArt) VALUES (@t, @p, 0)", ("@t", id), ("@p", _login + "o"));
            Cycle();
            ChangeInExchange(id, "Notdienst verschoben");
            // An attendee's changed copy of the mobile-fitter appointment, as SyncManager.UpdateAppointment hands it on.
            var attendee = new User { Anmeldename = _login + "o", Personalnummer = -1, ExcMailAddress = _login + "o@brale.test" };
            var exchangeZugriff = new ExchangeZugriff();
            // The private method is found by name, so renaming it leaves GetMethod returning null
            // and Invoke throwing. The arguments are the appointment as loaded for the attendee
            // and the changed Exchange copy, and the final true is passed as given.
            typeof(SyncManager).GetMethod("OverwriteExistingExchangeAppointment", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .Invoke(new SyncManager(), new object[] { new AlvedorZugriff().LoadCalendar(id, attendee), InExchange(id), new SyncTermineZugriff(), exchangeZugriff, new AlvedorZugriff(), true });
            Assert.Equal("Notdienst", InExchange(id).Subject);
        }

        [Fact]
        public void AddUserToAppointment_LinksAUserWithoutStaffNumberByLogin()
        {
            // The appointment starts with a link only to the other login.
            var id = NewTermin("Kundendienst", _login + "o");
            new AlvedorZugriff().AddUserToAppointment(id, _user);
            Assert.Equal(0, Convert.ToInt32(Exec("SELECT PersArt FROM MontStrgPers WHERE fkTerminID = @t AND PersNr = @l", ("@t", id), ("@l", _login))));
            // COUNT(*) comes back as a long, hence 0L; no link may be stored under the staff
            // number -1.
            Assert.Equal(0L, Exec("SELECT COUNT(*) FROM MontStrgPers WHERE fkTerminID = @t AND PersNr = '-1'", ("@t", id)));
        }

        [Fact]
        public void UpdateJob_DownloadsAndExtractsTheUpdater()
        {
            // The updater itself is started only from the service (the test host has no entry assembly).
            if (Directory.Exists(Init.UpdaterUnzipPath)) Directory.Delete(Init.UpdaterUnzipPath, true);
            // With a single prefix argument, UpdateServer.exe serves the updater zip on port
            // 18767.
            var server = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UpdateServer.exe") + "\" http://127.0.0.1:18767/") { UseShellExecute = false });
            try
            {
                // Polls up to 40 times at 250 ms, about ten seconds, until the server accepts
                // connections.
                for (var i = 0; i < 40 && !Listening(18767); i++) Thread.Sleep(250);
                // Execute gets no job context, and its task is awaited synchronously.
                new AlvedorServiceUpdateJob("ALVEDORExchangeTerminSyncT9").Execute(null).GetAwaiter().GetResult();
                Assert.True(File.Exists(Init.UpdaterExeFullName));
            }
            finally
            {
                // Kill runs even when an assertion fails, because the server otherwise loops
                // forever.
                server.Kill();
            }
        }
    }
}
