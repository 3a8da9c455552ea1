/*
 * Holds the service's settings, read from the application's AppSettings, plus the run-wide state
 * that the sync loop shares. Most getters read ConfigurationManager.AppSettings again on every
 * access and fall back to built-in defaults where a key is missing or cannot be parsed, so nothing
 * is cached. Service.DoWork writes the mutable lists and the address at the start of each run, and
 * other code reads them during that run. Updater paths join a per-account local application-data
 * folder with the Mandant value, so instances for different Mandant values keep separate files.
 * The month-window methods validate both window settings together, logging before they rethrow.
 */
using braleNex.Models;
using Microsoft.Exchange.WebServices.Data;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;

namespace braleNex
{
    public static class Init
    {
        /// <summary>
        /// Per-run lists pairing a user with an appointment. DoWork replaces both with new empty
        /// lists before its user loop, so entries never carry over from an earlier run.
        /// </summary>
        public static List<Tuple<User, Appointment>> AttendeesToAccept { get; set; }
        public static List<Tuple<User, Appointment>> AttendeesToDelete { get; set; }
        /// <summary>
        /// SyncUsers holds the users synced in the current run, and AllUsers holds the result of
        /// Find with an empty User filter. DoWork reassigns both at the start of every run.
        /// </summary>
        public static List<User> SyncUsers { get; set; }
        public static List<User> AllUsers { get; set; }
        /// <summary>
        /// Company address, looked up once per run in DoWork.
        /// </summary>
        public static Adresse FirmenAdresse { get; set; }

        /// <summary>
        /// Reads the setting on each access. A missing key or a value that is not a GUID yields the
        /// fixed default. The two other property-set IDs below follow the same pattern with their
        /// own keys and defaults.
        /// </summary>
        public static Guid ExtendedPropertySetId
        {
            get
            {
                string value = ConfigurationManager.AppSettings["ExtendedPropertySetId"];
                return Guid.TryParse(value, out Guid guid) ? guid : new Guid("{fe02890b-3a2a-49db-9a92-d5736da2a46d}");
            }
        }

        public static Guid ExtendedPropertySetIdAlvedorTerminId
        {
            get
            {
                string value = ConfigurationManager.AppSettings["ExtendedPropertySetIdAlvedorTerminId"];
                return Guid.TryParse(value, out Guid guid) ? guid : new Guid("{fe02890b-3a2a-49db-9a92-d5736da2a46e}");
            }
        }

        public static Guid OldSyncServiceExtendedPropertySetId
        {
            get
            {
                string value = ConfigurationManager.AppSettings["OldSyncServiceExtendedPropertySetId"];
                return Guid.TryParse(value, out Guid guid) ? guid : new Guid("{A23FF724-AA03-4555-9952-8FA248A11C3E}");
            }
        }

        /// <summary>
        /// The ?? fallback applies only when the key is absent. An empty string in the config is
        /// returned unchanged.
        /// </summary>
        public static string ExtendedPropertyDefinitionName =>
            ConfigurationManager.AppSettings["ExtendedPropertyDefinitionName"] ?? "alvedorElementId";

        public static string ExtendedPropertyDefinitionNameAlvedorTerminId =>
            ConfigurationManager.AppSettings["ExtendedPropertyDefinitionNameAlvedorTerminId"] ?? "alvedorTerminId";

        public static string OldSyncExtendedPropertyDefinitionNameAlvedorTerminId =>
            ConfigurationManager.AppSettings["OldSyncExtendedPropertyDefinitionNameAlvedorTerminId"] ?? "kwpid";

        /// <summary>
        /// Exact, case-sensitive comparison, so "True" or "TRUE" yields false, as does a missing
        /// key.
        /// </summary>
        public static bool IsAlvedorEnvironment => ConfigurationManager.AppSettings["AlvedorEnvironment"] == "true";

        /// <summary>
        /// Public mutable field rather than a read-only property, so any code can reassign it.
        /// </summary>
        public static string BodyDelimiter = "----- ALVEDOR Zusatzinfos: -----";
        public static string AppPath => ConfigurationManager.AppSettings["AppPath"];
        public static string Mandant => ConfigurationManager.AppSettings["Mandant"];

        /// <summary>
        /// Builds the tenant and user, separated by a tab. For example, Mandant "M1" with the
        /// default user returns "M1\tADMIN", and an empty Mandant returns just "ADMIN". A missing
        /// Mandant key gives null, which is not equal to "", so the result is "\tADMIN".
        /// </summary>
        public static string LoginInfo(string user = "ADMIN")
        {
            var loginInfo = "";

            if (Mandant != "")
            {
                loginInfo = Mandant + "\t";
            }

            return loginInfo + user ;
        }

        public static string TermineVorLoeschen => ConfigurationManager.AppSettings["AlleTermineVorloeschen"];

        /// <summary>
        /// Milliseconds derived from a seconds setting, recomputed on every read.
        /// </summary>
        public static int SyncPause => _getSyncPauseFromConfig();

        private static string OnlineUpdateUrl => ConfigurationManager.AppSettings["OnlineUpdateUrl"] ?? "https://onlineupdate.example/";
        private static string UpdaterSourceDirectory => "_ExchangeTerminSync/_Updater/";
        private static string UpdaterZipFileName => "Updater.zip";
        private static string UpdaterUnzipFolderName => "Updater";

        /// <summary>
        /// Resolved for the account the process runs under, and Program installs the service to run
        /// as LocalSystem.
        /// </summary>
        public static string UpdaterProgramDataSubDirectory =>
            Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                @"ALVEDOR Informationssysteme GmbH\Alvedor.ExchangeTerminSync.Updater\"
            );

        private static string UpdaterExeFileName => "Alvedor.ExchangeTerminSync.Updater.exe";

        /// <summary>
        /// The Mandant value is appended as a suffix. With Mandant "M1" the zip is "Updater.zip_M1"
        /// and the extraction folder is "Updater_M1" inside UpdaterProgramDataSubDirectory.
        /// </summary>
        public static string UpdaterZipFullName => Path.Combine(UpdaterProgramDataSubDirectory, $"{UpdaterZipFileName}_{Mandant}");
        public static string UpdaterUnzipPath => Path.Combine(UpdaterProgramDataSubDirectory, $"{UpdaterUnzipFolderName}_{Mandant}");
        public static string UpdaterZipRemotePath => Path.Combine(OnlineUpdateUrl, UpdaterSourceDirectory, UpdaterZipFileName);
        public static string UpdaterExeFullName => Path.Combine(UpdaterUnzipPath, UpdaterExeFileName);

        //MS Azure App endpoint connection information
        public static string AzureClientId => ConfigurationManager.AppSettings["AzureClientId"];
        /// <summary>
        /// Each value is read fresh on access and is null when its key is missing.
        /// </summary>
        public static string AzureTenantId => ConfigurationManager.AppSettings["AzureTenantId"];
        public static string AzureClientSecret => ConfigurationManager.AppSettings["AzureClientSecret"];
        public static string AzureEwsEndpoint => ConfigurationManager.AppSettings["AzureEwsEndpoint"];
        // from config, for azure scopes should be ".default". remember to trim whitespaces in config entry
        public static string[] GetAzureEwsScopesFromConfigstring() => ConfigurationManager.AppSettings["AzureEwsScopestring"].Split(';');

        /// <summary>
        /// True only when all four settings are non-empty and the scope list has entries. Because
        /// || short-circuits, the scopes setting is read only after the other four checks pass. The
        /// result is traced before it is returned.
        /// </summary>
        public static bool ClientCredentialFlowDataIsPresent() {
            var result = !(string.IsNullOrEmpty(AzureClientId) ||
                    string.IsNullOrEmpty(AzureTenantId) ||
                    string.IsNullOrEmpty(AzureClientSecret) ||
                    string.IsNullOrEmpty(AzureEwsEndpoint) ||
                    GetAzureEwsScopesFromConfigstring().Length == 0);
            Logging.ServiceLogger.Trace($"ClientCredentialFlowDataIsPresent: {result}");
            return result;
        }

        /// <summary>
        /// Converts seconds to milliseconds, so "60" gives 60000. Convert.ToInt32(null) returns 0,
        /// so a missing key gives 0. A non-numeric value is caught and also gives 0, leaving only
        /// the fixed 500 ms wait in DoWork.
        /// </summary>
        static int _getSyncPauseFromConfig()
        {
            try
            {
                return Convert.ToInt32(ConfigurationManager.AppSettings["ZeitZwischenSyncdurchlaeufen(Sekunden)"]) * 1000;
            }
            catch (Exception)
            {
                return 0;
            }
        }

        /// <summary>
        /// Convert.ToSingle(null) returns 0, so a missing key means 0 months rather than an error.
        /// Parsing uses the current culture. Each failure type is logged with its own message and
        /// rethrown to the caller.
        /// </summary>
        static float GetVergangenheitFromConfig()
        {
            float syncMonateVergangenheit;
            try
            {
                syncMonateVergangenheit = Convert.ToSingle(ConfigurationManager.AppSettings["SyncMonateVergangenheit"]);
            }
            catch (FormatException ex)
            {
                Logging.ServiceLogger.Error("Falsches Format in exe Config bei SyncMonateVergangenheit");
                throw ex;
            }
            catch (OverflowException ex)
            {
                Logging.ServiceLogger.Error("Wert in exe.config bei SyncMonateVergangenheit zu gross");
                throw ex;
            }
            catch (Exception ex)
            {
                Logging.ServiceLogger.Error("SyncMonateVergangenheit in exe.config konnte nicht ausgelesen werden" +
                                            Environment.NewLine + ex.Message);
                throw ex;
            }

            return syncMonateVergangenheit;
        }

        /// <summary>
        /// Same parsing and logging as the past-months reader, applied to the future-months key.
        /// </summary>
        static float GetZukunftFromConfig()
        {
            float syncMonateZukunft;
            try
            {
                syncMonateZukunft = Convert.ToSingle(ConfigurationManager.AppSettings["SyncMonateZukunft"]);
            }
            catch (FormatException ex)
            {
                Logging.ServiceLogger.Error("Falsches Format in exe Config bei SyncMonateZukunft");
                throw ex;
            }
            catch (OverflowException ex)
            {
                Logging.ServiceLogger.Error("Wert in exe.config bei SyncMonateZukunft zu gross");
                throw ex;
            }
            catch (Exception ex)
            {
                Logging.ServiceLogger.Error("SyncMonateVergangenheit in exe.config konnte nicht ausgelesen werden" +
                                            Environment.NewLine + ex.Message);
                throw ex;
            }

            return syncMonateZukunft;
        }

        /// <summary>
        /// Reads the future setting as well, so an invalid value in either key makes this call
        /// throw. Returns the past months negated for use with DateTime.AddMonths: 3 gives -3.
        /// Convert.ToInt32 rounds halves to even, so 2.5 gives -2 and 3.5 gives -4.
        /// </summary>
        public static int SyncMonateVergangenheit()
        {

            float syncMonateVergangenheit;
            try
            {
                syncMonateVergangenheit = GetVergangenheitFromConfig();
            }
            catch (Exception ex)
            {

                throw ex;
            }

            try
            {
                float syncMonateZukunft = GetZukunftFromConfig();
            }
            catch (Exception ex)
            {
                 throw ex;
            }
            return -Convert.ToInt32(syncMonateVergangenheit);
        }

        /// <summary>
        /// Validates the past setting first, then returns the future months as a positive count
        /// with the same round-half-to-even conversion. For example, 6 gives 6 and 2.5 gives 2.
        /// </summary>
        public static int SyncMonateZukunft()
        {
            float syncMonateVergangenheit;
            float syncMonateZukunft;
            try
            {
                syncMonateVergangenheit = GetVergangenheitFromConfig();
            }
            catch (Exception ex)
            {

                throw ex;
            }

            try
            {
                syncMonateZukunft = GetZukunftFromConfig();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return Convert.ToInt32(syncMonateZukunft);
        }

        /// <summary>
        /// True only for exactly "true". A missing key makes Equals be called on null, which
        /// throws, and the catch turns that into false.
        /// </summary>
        public static bool IgnoreMultipleTerminDBs()
        {
            try
            {
                var ignoreMultipleTerminDBs = ConfigurationManager.AppSettings["IgnoreMultipleTerminDBs"];

                if (ignoreMultipleTerminDBs.Equals("true"))
                    return true;
            }
            catch (Exception)
            {
                return false;
            }

            return false;
        }

        /// <summary>
        /// Same rule as IgnoreMultipleTerminDBs: only an exact "true" enables it, and a missing key
        /// yields false through the catch.
        /// </summary>
        public static bool SendMailChangesOnlyToFutureAppointments()
        {
            try
            {
                var sendMailChangesOnlyToFutureAppointments = ConfigurationManager.AppSettings["SendMailChangesOnlyToFutureAppointments"];

                if (sendMailChangesOnlyToFutureAppointments.Equals("true"))
                    return true;
            }
            catch (Exception)
            {
                return false;
            }

            return false;
        }

        /// <summary>
        /// Returns the later of the two. When they are equal, the second argument is returned.
        /// DateTime comparison uses ticks only and ignores Kind.
        /// </summary>
        public static DateTime GetHighestDateTime(DateTime datetime1, DateTime dateTime2)
        {
            if (datetime1 > dateTime2)
            {
                return datetime1;
            }

            return dateTime2;
        }
    }
}
