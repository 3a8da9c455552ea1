/*
 * Runs the calendar sync as a Windows service through Topshelf, with the service name suffixed by
 * Mandant so that instances for different Mandant values can be installed side by side. On start,
 * Service launches a worker thread running DoWork, and then the Quartz jobs, including the
 * self-update job, are started. Each DoWork run reloads the sync users, optionally pre-deletes
 * Exchange appointments for users never synced, and then, per user, pushes calendar entries to
 * Exchange, deletes stale Exchange items, pulls Exchange changes back and stores the new sync
 * state. Stop releases a semaphore that every wait in DoWork polls, so the thread exits at its
 * next checkpoint and Stop joins it.
 */
using braleNex.Models;
using braleNex.Services;
using braleNex.Updater;
using Microsoft.Exchange.WebServices.Data;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using Quartz;
using Topshelf;

namespace braleNex
{
    class Program
    {
        static void Main(string[] args)
        {
            HostFactory.Run(x =>
            {
                x.StartAutomaticallyDelayed();
                x.EnableServiceRecovery(rc =>
                {
                    // Topshelf's recovery delay is in minutes, so a failed service is restarted
                    // after one minute.
                    rc.RestartService(1);
                });
                var mandant = Init.Mandant;
                x.SetDescription($"ALVEDOR Exchange Synchronisation für Kalender Termine");
                x.SetDisplayName("ALVEDOR Exchange Termin Sync " + mandant);

                // Mandant appended to a fixed prefix. The same name is handed to the update job,
                // which passes it to the updater process.
                var serviceName = $"ALVEDORExchangeTerminSync{mandant}";

                x.SetServiceName(serviceName);

                x.Service<Service>(s =>
                {
                    s.ConstructUsing(hostSettings => new Service());
                    s.WhenStarted(tc =>
                    {
                        // Start returns right after launching the worker thread, so the jobs are
                        // scheduled while the first sync run is already underway. GetResult blocks
                        // this start callback until StartJobs has completed.
                        tc.Start();
                        
                        var updateJob = new AlvedorServiceUpdateJob(serviceName);
                        var jobFactory = new AlvedorJobFactory(updateJob);                        
                        var jobManager = new AlvedorJobManager(jobFactory);
                        jobManager.StartJobs().GetAwaiter().GetResult();
                    });
                    s.WhenStopped(tc => tc.Stop());
                });
                x.RunAsLocalSystem();
                // Stop may take up to five minutes. DoWork notices the stop request only at its
                // semaphore waits, so a long Exchange call delays shutdown until it returns.
                x.SetStopTimeout(TimeSpan.FromMinutes(5));
                x.EnableShutdown();
                x.UseNLog();
            });
        }
    }

    class Service
    {
        /// <summary>
        /// Starts at count 0, so each Wait(ms) acts as an interruptible sleep: it returns false
        /// after the timeout, or true once Stop has released the semaphore.
        /// </summary>
        private SemaphoreSlim _semaphoreToRequestStop;
        Thread _thread;

        public void Start()
        {
            _semaphoreToRequestStop = new SemaphoreSlim(0);

            _thread = new Thread(DoWork);

            _thread.Start();
        }

        public void Stop()
        {
            // Release must come before Join. The worker's next Wait then returns true, DoWork
            // returns, and Join can complete.
            _semaphoreToRequestStop.Release();
            _thread.Join();
        }

        /// <summary>
        /// Each iteration of the endless loop is one full sync run, followed by a pause whose
        /// length depends on whether work was left over.
        /// </summary>
        public void DoWork()
        {
            while (true)
            {
                // Set when any step reports more pending items or a lock, or when deletions were
                // capped. It selects the short 500 ms pause instead of the configured one.
                bool warMehrOderLocked = false;

                try
                {
                    Logging.ProgramLogger.Info("Dienst gestartet");

                    braleNex.Services.UserZugriff userZugriff = new UserZugriff();

                    Logging.ProgramLogger.Debug("Gehe in UserZugriff.GetSyncUser Methode");
                    // Users are reloaded on every run, so changes to the user list take effect on
                    // the next run.
                    Init.SyncUsers = userZugriff.GetSyncUser();
                    Init.AllUsers = userZugriff.Find(new User());

                    foreach (User benutzer in Init.SyncUsers)
                    {
                        Logging.ProgramLogger.Info("Teste " + benutzer.Anmeldename + ", ob erstmalige Synchronisation");
                        // An empty ExchangeSyncState marks a user never synced before, and only
                        // such users go through pre-deletion.
                        if (String.IsNullOrEmpty(benutzer.ExchangeSyncState))
                        {
                            Logging.ProgramLogger.Info(benutzer.Anmeldename + " wird erstmals synchronisiert. Termine werden vorgelöscht");

                            // "1" deletes all appointments; "0" deletes those tagged by the old
                            // service and then those tagged by the new one. Any other value,
                            // including a missing key, skips pre-deletion.
                            if (String.Equals(Init.TermineVorLoeschen, "1", StringComparison.CurrentCultureIgnoreCase))
                            {
                                try
                                {
                                    var exchangeZugriff = new ExchangeZugriff();
                                    bool moreAppointmentsHaveToBeDeleted = true;
                                    string syncState = "";

                                    // Deletes in pages: each call returns the sync state for the
                                    // next call and whether more remain, starting from an empty
                                    // state. The 500 ms wait between pages also serves as a stop
                                    // checkpoint.
                                    while (moreAppointmentsHaveToBeDeleted)
                                    {
                                        (syncState, moreAppointmentsHaveToBeDeleted) = exchangeZugriff.DeleteAllAppointments(benutzer, syncState);

                                        if (_semaphoreToRequestStop.Wait(500))
                                        {
                                            Console.WriteLine("Stopped");
                                            return;
                                        }
                                    }

                                }
                                catch (Exception ex)
                                {

                                    // A failure is logged, and the run continues with the next
                                    // user and the sync phase.
                                    Logging.SyncLogger.Error("Fehler beim Vorlöschen der Termine beim Benutzer " + benutzer + " " + Environment.NewLine + ex.Message + Environment.NewLine + ex.StackTrace);
                                }
                            }
                            else if (String.Equals(Init.TermineVorLoeschen, "0", StringComparison.CurrentCultureIgnoreCase))
                            {
                                try
                                {
                                    var exchangeZugriff = new ExchangeZugriff();
                                    bool moreAppointmentsHaveToBeDeleted = true;
                                    string syncState = "";

                                    while (moreAppointmentsHaveToBeDeleted)
                                    {
                                        (syncState, moreAppointmentsHaveToBeDeleted) = exchangeZugriff.DeleteAppointmentsSyncedWithOldService(benutzer, syncState);

                                        if (_semaphoreToRequestStop.Wait(500))
                                        {
                                            Console.WriteLine("Stopped");
                                            return;
                                        }
                                    }
                                }
                                catch (Exception ex)
                                {

                                    Logging.SyncLogger.Error("Fehler beim Vorlöschen der Termine synchronisiert mit alter Synchronisation beim Benutzer " + benutzer + " " + Environment.NewLine + ex.Message + Environment.NewLine + ex.StackTrace);
                                }

                                // A separate try block, so a failure while deleting old-service
                                // items does not prevent the new-service pass.
                                try
                                {
                                    var exchangeZugriff = new ExchangeZugriff();
                                    bool moreAppointmentsHaveToBeDeleted = true;
                                    string syncState = "";

                                    while (moreAppointmentsHaveToBeDeleted)
                                    {
                                        (syncState, moreAppointmentsHaveToBeDeleted) = exchangeZugriff.DeleteAppointmentsSyncedWithNewService(benutzer, syncState);

                                        if (_semaphoreToRequestStop.Wait(500))
                                        {
                                            Console.WriteLine("Stopped");
                                            return;
                                        }
                                    }
                                }
                                catch (Exception ex)
                                {

                                    Logging.SyncLogger.Error("Fehler beim Vorlöschen der Termine synchronisiert mit alter Synchronisation beim Benutzer " + benutzer + " " + Environment.NewLine + ex.Message + Environment.NewLine + ex.StackTrace);
                                }
                            }
                        }
                    }



                    Logging.ProgramLogger.Debug("Gehe in SyncTermineZugriff.GetSyncTermine Methode");

                    // Fresh lists are created before the per-user loop, so they collect entries
                    // for this run only.
                    Init.AttendeesToDelete = new List<Tuple<User, Appointment>>();
                    Init.AttendeesToAccept = new List<Tuple<User, Appointment>>();

                    var syncManager = new SyncManager();
                    var alvedorZugriff = new AlvedorZugriff();

                    // The company address is resolved once per run and shared through Init for all
                    // users.
                    Init.FirmenAdresse = alvedorZugriff.GetAdresse(alvedorZugriff.GetFirmenAdresskuerzel());

                    foreach (var benutzer in Init.SyncUsers)
                    {
                        try
                        {
                            Logging.ProgramLogger.Info("Starte Synchronisation fuer Benutzer " + benutzer.Anmeldename);
                            var exchangeZugriff = new ExchangeZugriff();
                            // Sets up the Exchange connection for this user on this instance
                            // before the later calls on it.
                            exchangeZugriff.CreateExchangeService(benutzer);

                            Logging.ProgramLogger.Debug("Gehe in alvedorZugriff.LoadCalendar Methode");
                            // The window runs from now minus the past months to now plus the
                            // future months. With settings 3 and 6, it spans three months back to
                            // six months ahead. Invalid settings throw here and are logged as a
                            // failure for this user.
                            var termine = alvedorZugriff.LoadCalendar(DateTime.Now.AddMonths(Init.SyncMonateVergangenheit()), DateTime.Now.AddMonths(Init.SyncMonateZukunft()), benutzer);

                            Logging.ProgramLogger.Debug(termine.Count + " Termine in Zeitraum " + DateTime.Now.AddMonths(Init.SyncMonateVergangenheit()) + " bis " + DateTime.Now.AddMonths(Init.SyncMonateZukunft()) + " gefunden.");

                            // Adds appointments already synced that lie outside the window, so
                            // they are still checked.
                            termine = alvedorZugriff.AddAlreadySyncedAppointmentsToList(benutzer, termine);

                            Logging.ProgramLogger.Debug("Nach Hinzufügen bereits synchronisierter Termine ausserhalb des Intervalls nun " + termine.Count + " Termine gefunden.");


                            Logging.ProgramLogger.Debug("Gehe in syncManager.TestIfSyncIsNeeded Methode um zu testen welche Termine von ALVEDOR nach Exchange synchronisiert werden muessen");
                            bool mehrOderLocked;
                            (termine, mehrOderLocked) = syncManager.TestIfSyncIsNeeded(termine);
                            if (mehrOderLocked)
                            {
                                warMehrOderLocked = true;
                            }

                            Logging.ProgramLogger.Info("Es muessen " + termine.Count + " Termine nach Exchange synchronisiert werden");
                            if (termine.Count > 0)
                            {
                                Logging.ProgramLogger.Debug("Gehe in syncManager.SyncToExchange Methode");
                                syncManager.SyncToExchange(termine);
                            }

                            Logging.ProgramLogger.Debug("Gehe in Methode syncManager.FindAppointmentsToDeleteInExchange");
                            var toDelete = syncManager.FindAppointmentsToDeleteInExchange(benutzer);

                            Logging.ProgramLogger.Info("Es muessen " + toDelete.Count + " Termine in Exchange gelöscht werden");

                            // Deletes at most five Exchange appointments per user per run. The
                            // rest are left for later runs, and the flag shortens the pause so
                            // those runs follow quickly.
                            if (toDelete.Count > 5)
                            {
                                toDelete = toDelete.Take(5).ToList();
                                warMehrOderLocked = true;
                            }

                            if (toDelete.Count > 0)
                            {
                                Logging.ProgramLogger.Debug("Gehe in Methode exchangeZugriff.DeleteAppointments");
                                exchangeZugriff.DeleteAppointments(toDelete);
                            }
                            Logging.ProgramLogger.Debug("Gehe in Methode exchangeZugriff.GetItemChanges");
                            // Stop checkpoint before fetching changes from Exchange.
                            if (_semaphoreToRequestStop.Wait(500))
                            {
                                Console.WriteLine("Stopped");
                                return;
                            }

                            ChangeCollection<ItemChange> itemChanges;

                            //unser Atomicsynccode war nicht performant genug (Fragt man Termin für Termin ab dauerte es Stunden) sodass wird uns nun hier den Syncstate zurückgeben lassen um direkt alle Termine auf einmal vollständig zu syncen (ein Batch)
                            (itemChanges, mehrOderLocked) = exchangeZugriff.GetItemChanges(benutzer);
                            // Pending Exchange changes or a lock also shorten the pause before the
                            // next run.
                            if (mehrOderLocked)
                            {
                                warMehrOderLocked = true;
                            }

                            Logging.ProgramLogger.Info("Seit letztem Synclauf wurden " + itemChanges.Count + " Termine in Exchange geaendert/gelöscht/erstellt");
                            if (itemChanges.Count > 0)
                            {
                                Logging.ProgramLogger.Debug("Gehe in Methode syncManager.SyncToAlvedor");
                                syncManager.SyncToAlvedor(itemChanges, benutzer);

                            }

                            // Runs even when there were no changes. If SyncToAlvedor throws, this
                            // line is skipped, so the stored sync state is not updated in that
                            // case.
                            exchangeZugriff.UpdateExchangeSyncState(benutzer, itemChanges);


                        }
                        catch (Exception ex)
                        {
                            // Errors are isolated per user: the loop moves on to the next user.
                            Logging.ProgramLogger.Error("Fehler bei Synchronisation mit Benutzer " + benutzer + " " + Environment.NewLine + ex.Message + Environment.NewLine + ex.StackTrace);
                        }

                        // Stop checkpoint between users, which also spaces the users 500 ms apart.
                        if (_semaphoreToRequestStop.Wait(500))
                        {
                            Console.WriteLine("Stopped");
                            return;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Catches failures outside the per-user loop, such as loading users. The loop
                    // still waits and then retries.
                    Logging.ProgramLogger.Error("Fehler im Programmablauf" + Environment.NewLine + ex.Message + Environment.NewLine + ex.StackTrace);
                }

                if (warMehrOderLocked) //sind noch Änderungen offen oder werden gerade von jemandem anderen synchronisiert.
                {
                    Logging.ProgramLogger.Info("Weitere Änderungen müssen synchronisiert werden: Warte 0 Sekunden bis nächsten Synclauf");

                    // Wait X seconds or until Stopped.
                    if (_semaphoreToRequestStop.Wait(500))
                    {
                        Console.WriteLine("Stopped");
                        return;
                    }
                }
                else
                {
                    // The full pause is 500 ms plus SyncPause. A setting of 60 seconds waits 60500
                    // ms, or less if Stop is requested first.
                    Logging.ProgramLogger.Info($"Warte {Init.SyncPause / 1000} Sekunden bis nächsten Synclauf");

                    // Wait X seconds or until Stopped.
                    if (_semaphoreToRequestStop.Wait(500 + Init.SyncPause))
                    {
                        Console.WriteLine("Stopped");
                        return;
                    }
                }
            }
        }
    }
}
