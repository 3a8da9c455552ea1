/*
 * Connects to Exchange Web Services (EWS) for one configured User and reads and writes
 * appointments in that mailbox's calendar. CreateExchangeService picks OAuth client-credential
 * login with impersonation when Init supplies Azure data, and basic credentials otherwise. Before
 * returning the service, it checks the connection and that the stored mail address is primary.
 * Appointments are linked to external records through string extended properties: a GUID set by
 * AddGuidToAppointment and an integer id, and the lookups search on these. Batch deletes and
 * change reads page through SyncFolderItems five changes at a time and hand the sync state back to
 * the caller; UpdateExchangeSyncState stores it for the user. OverrideAppointmentProperties copies
 * an AlvedorTermin onto an Appointment and builds its text body before SaveNewAppointment or
 * UpdateAppointment writes it.
 */
using braleNex.Models;
using Microsoft.Exchange.WebServices.Data;
using Microsoft.Identity.Client;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Threading.Tasks;

namespace braleNex.Services
{
    /// <summary>
    /// Keeps no fields. Each public entry point that takes a User opens a new ExchangeService
    /// through CreateExchangeService, so every such call first pays for a folder bind and a name
    /// resolution.
    /// </summary>
    public class ExchangeZugriff
    {
        /// <summary>
        /// Returns a service only after two server round trips succeed: binding the Calendar folder
        /// and resolving the user's SMTP address. Any failure is logged and rethrown to the caller.
        /// If Init holds no client-credential data, basic credentials from the User are used
        /// instead.
        /// </summary>
        public ExchangeService CreateExchangeService(User user)
        {
            ExchangeService service;

            // With client credentials, ExcUsername is passed as the SMTP address to impersonate.
            // The async factory is awaited synchronously through Result, so its failures arrive
            // wrapped in an AggregateException, and they do so outside the try block below.
            if (Init.ClientCredentialFlowDataIsPresent())
            {
                service = CreateExchangeServiceWithClientCredentialFlow(user.ExcUsername, Init.AzureClientId, Init.AzureTenantId, Init.AzureClientSecret, Init.GetAzureEwsScopesFromConfigstring(), new Uri(Init.AzureEwsEndpoint)).Result;
            }
            else
            {
                service = CreateExchangeServiceWithBasicAuthentication(user);
            }

            try
            {
                Logging.ExchangeLogger.Debug("Teste ExchangeVerbindung von " + user);
                // Binding the Calendar is only a connectivity and permission check; the returned
                // folder is discarded.
                Folder.Bind(service, WellKnownFolderName.Calendar);
                Logging.ExchangeLogger.Debug("Exchange Zugriff mit " + user + " funktioniert");

                Logging.ExchangeLogger.Debug("Teste ob die verwendete Mailadresse die primäre ist:" + user);
                // The "smtp:" prefix asks EWS to resolve the address itself. The loop below only
                // accepts an entry whose Mailbox.Address equals ExcMailAddress, compared
                // case-insensitively.
                NameResolutionCollection resolutionsForUserMail = service.ResolveName("smtp:" + user.ExcMailAddress);

                if (resolutionsForUserMail.Count > 0)
                {
                    foreach (NameResolution n in resolutionsForUserMail)
                    {
                        if (n.Mailbox.MailboxType == MailboxType.Mailbox)
                        {
                            if (string.Equals(n.Mailbox.Address, user.ExcMailAddress, StringComparison.CurrentCultureIgnoreCase))
                            {
                                Logging.ExchangeLogger.Debug("Die verwendete E-Mailadress ist die primäre E-Mail Adresse");
                                return service;
                            }
                        }
                    }
                    // This exception is caught by the catch block of this same method, logged
                    // there, and rethrown to the caller.
                    throw new Exception("Der Benutzer hat als E-Mail Adresse nicht die primäre E-Mail Adresse hinterlegt");
                }
                else
                {
                    // An empty resolution result is accepted, and the address is treated as
                    // primary.
                    Logging.ExchangeLogger.Debug("Der Benutzer " + user.Anmeldename + " besitzt nur eine E-Mail Adresse, diese wird als primär verwendet.");
                    return service;
                }
            }
            catch (Exception ex)
            {
                // Logs the user and the message, then rethrows, so callers still receive the
                // failure.
                Logging.ExchangeLogger.Error("Verbindung mit Exchange Server mit Benutzer " + user + " nicht möglich");
                Logging.ExchangeLogger.Error(ex.Message);
                throw ex;
            }
        }
        //https://docs.microsoft.com/de-de/exchange/client-developer/exchange-web-services/how-to-authenticate-an-ews-application-by-using-impersonation
        //https://docs.microsoft.com/de-de/exchange/configure-a-client-access-server-to-use-oauth-authentication-exchange-2013-help
        //https://docs.microsoft.com/de-de/exchange/configure-a-client-access-server-to-use-oauth-authentication-exchange-2013-help#bkmk_2
        private static ExchangeService CreateExchangeServiceWithBasicAuthentication(User user)
        {
            // Pins the request schema to Exchange2013 and takes URL, user name, password and
            // domain from the User. No server call happens here; CreateExchangeService performs
            // the first one.
            ExchangeService service = new ExchangeService(ExchangeVersion.Exchange2013);
            service.Url = user.EwsUrl;
            service.Credentials = new WebCredentials(user.ExcUsername, user.ExcPassword, user.ExcDomain);
            return service;
        }

        /// <summary>
        /// Diese Methode erstellt einen ExchangeService-Client mit Hilfe des Client-Credential-Flows (machine-to-machine),
        /// d.h.: es erfolgt keine interaktive Anmeldung.
        /// Applikation greift auf die Mailbox eines beliebigen Mailboxusers zu.
        /// </summary>
        /// <param name="user"> email adress des users dessen Postfach geöffnet wird, Format: a.b@xxx.yy </param>
        /// <param name="clientId"> Applicaton-ID (Client-ID) der zuvor registrierten App in Azure </param>
        /// <param name="tenantId"> Directory-ID (Tenant-ID), in der die App hinterlegt wurde </param>
        /// <param name="clientSecret"> Client-Geheimnis (kein Zertifikat!), das in Azure erstellt wurde </param>
        /// <param name="scopes"> Scope "https://outlook.office365.com/.default" ist vorgegeben für EWS; * bedeutet damit alle EWS-Berechtigungen,
        ///                       die in Azure registriert wurden.Modernauth, die MS als zwingenden Parameter haben will, muss auch angegeben werden.
        ///                       Format der Scopes als String-Array: new string[] { "https://outlook.office365.com/EWS.AccessAsUser.All", //* " https://outlook.office365.com/.default" };</param>
        public async Task<ExchangeService> CreateExchangeServiceWithClientCredentialFlow(string user, string clientId, string tenantId, string clientSecret, string[] scopes, Uri azureEwsUrl)
        {
            // Client ID, tenant ID and secret are logged as TextConstants.SensitiveDataBlocked;
            // only the mailbox, the scopes and the endpoint appear in the log.
            Logging.ExchangeLogger.Debug("CreateExchangeServiceWithClientCredentialFlow ({user}, {clientId}, {tenantId}, {clientSecret}, {scopes}, {azureEwsUrl})", user, TextConstants.SensitiveDataBlocked, TextConstants.SensitiveDataBlocked, TextConstants.SensitiveDataBlocked, scopes, azureEwsUrl.ToString());
            // A new confidential client application is built on every call, so a token is
            // requested each time a service is created this way.
            IConfidentialClientApplication cca = ConfidentialClientApplicationBuilder
                .Create(clientId)
                .WithClientSecret(clientSecret)
                .WithTenantId(tenantId)
                .Build();

            ExchangeService service;

            try
            {
                Logging.ExchangeLogger.Debug("Hole Token");
                // AcquireTokenForClient gets an app-only token for the given scopes, with no
                // signed-in user. Mailbox access therefore depends on the impersonation set below.
                AuthenticationResult authResult = await cca.AcquireTokenForClient(scopes)
                    .ExecuteAsync();

                // The service is created without an explicit ExchangeVersion and is authenticated
                // only by the bearer token in OAuthCredentials.
                service = new ExchangeService
                {
                    Url = azureEwsUrl,
                    Credentials = new OAuthCredentials(authResult.AccessToken)
                };
            }
            catch (MsalServiceException ex)
            {
                // MsalServiceException is a subclass of MsalException and has to be caught before
                // it. Only this branch logs the server's ResponseBody; every branch rethrows the
                // original exception.
                Logging.ExchangeLogger.Error("Token Fehler");
                Logging.ExchangeLogger.Error(ex.Message, ex.StackTrace);
                Logging.ExchangeLogger.Error(ex.ResponseBody);
                throw;
            }
            catch (MsalException ex)
            {
                Logging.ExchangeLogger.Error("Abruf des Token fehlgeschlagen");
                Logging.ExchangeLogger.Error(ex.Message, ex.StackTrace);
                throw;
            }
            catch (Exception ex)
            {
                Logging.ExchangeLogger.Error("Verbindung mit Exchange Server nicht möglich (ClientCredentialFLow)");
                Logging.ExchangeLogger.Error(ex.Message, ex.StackTrace);
                throw;
            }

            try
            {
                Logging.ExchangeLogger.Debug("Immitiere Benutzer: " + user);
                // Impersonation by SMTP address makes every later EWS call on this service act on
                // that user's mailbox, including the Calendar bind in CreateExchangeService.
                service.ImpersonatedUserId = new ImpersonatedUserId(ConnectingIdType.SmtpAddress, user);
            }
            catch (Exception ex)
            {
                Logging.ExchangeLogger.Error("Immitieren des Benutzers " + user + " fehlgeschlagen");
                Logging.ExchangeLogger.Error(ex.Message, ex.StackTrace);
                throw;
            }

            return service;
        }

        /// <summary>
        /// Diese Methode speichert einen neuen Termin in Exchange.
        /// </summary>
        /// <param name="appointment"></param>
        /// <returns></returns>
        public Appointment SaveNewAppointment(Appointment appointment)
        {
            // GetExtendedPropertyId returns a Guid.Empty string when the appointment carries no
            // GUID property. That sentinel is what the check below rejects, before anything is
            // written.
            string extendedProperty = GetExtendedPropertyId(appointment);
            if (extendedProperty != Guid.Empty.ToString())
            {
                Logging.ExchangeLogger.Debug("Extended Property ID vorhanden, Termin kann gespeichert werden");
                // SendToNone saves the item without mailing invitations to attendees.
                appointment.Save(SendInvitationsMode.SendToNone);
                Logging.ExchangeLogger.Debug("Waiting two seconds after creating " + appointment.Subject + " " + appointment.Start.ToString() + ".");
                // Blocks the calling thread for two seconds before the search, which looks the new
                // item up by its GUID.
                Thread.Sleep(2000);
                // Replaces the local object with the server copy found by GUID in the same
                // mailbox. If the search finds nothing, null is logged around and returned to the
                // caller.
                appointment = GetAppointmentByExtendedProperty(new Guid(GetExtendedPropertyId(appointment)), appointment.Service);
                if (appointment != null)
                {
                    Logging.ExchangeLogger.Debug("Der Termin mit der extended Property Id " + GetExtendedPropertyId(appointment) + " wurde am " + appointment.LastModifiedTime.ToString() + " durch die alvedor Synchronisation erstellt.");
                }
            }
            else
            {
                throw new Exception("Dem Termin " + appointment.Subject + " wurde keine extended Property ID hinzugefügt, er wird nicht gespeichert");
            }
            return appointment;
        }

        /// <summary>
        /// Diese Methode löscht alle Termine, die mit dem ALVEDOR Synchronisationsservice synchronisiert wurden.
        /// <param name="user"> Benutzer, dessen Termine gelöscht werden. </param>
        /// <returns> neuer SyncState der itemchanges </returns>
        public (string, bool) DeleteAppointmentsSyncedWithOldService(User user, string syncState)
        {
            // Removes calendar items that carry the property from the set
            // Init.OldSyncServiceExtendedPropertySetId. Each call handles one SyncFolderItems page
            // only.
            Logging.ExchangeLogger.Debug("Termine, die durch die alte Synchronisation erstellt wurden werden gelöscht. Benutzer: " + user.Anmeldename);
            int terminToDeleteCount = 0;
            ExchangeService service = CreateExchangeService(user);
            // Only this old definition is requested besides the first-class properties.
            // ExtendedProperties.Count > 0 after a bind therefore means exactly that this old
            // property is set.
            ExtendedPropertyDefinition OldExtendedPropertyDefinitionAlvedorTerminId = new ExtendedPropertyDefinition(Init.OldSyncServiceExtendedPropertySetId, Init.OldSyncExtendedPropertyDefinitionNameAlvedorTerminId, MapiPropertyType.String);
            var propertySet = new PropertySet(BasePropertySet.FirstClassProperties, new[] { OldExtendedPropertyDefinitionAlvedorTerminId });
            propertySet.Add(ItemSchema.DateTimeCreated);
            propertySet.Add(ItemSchema.LastModifiedTime); //LastModifiedTime not supported for Appointment, use LastModifiedTime for Item
            propertySet.RequestedBodyType = BodyType.Text;
            // Arguments in order: the Calendar folder, no ignored item ids, at most 5 changes,
            // normal items only, continuing from syncState. A full pass over the calendar takes
            // repeated calls with the returned state while the returned flag is true.
            var itemChanges = service.SyncFolderItems(new FolderId(WellKnownFolderName.Calendar), propertySet, null, 5, SyncFolderItemsScope.NormalItems, syncState);

            foreach (var itemChange in itemChanges)
            {
                try
                {
                    // delete newly created appointments (skip any deleted)
                    if (itemChange.ChangeType != ChangeType.Delete)
                    {
                        // Each non-delete change is bound again with the same property set, so the
                        // extended property count below is reliable.
                        Appointment appointment = Appointment.Bind(service, itemChange.ItemId, propertySet);
                        // MoveToDeletedItems keeps the item recoverable from Deleted Items.
                        // SendToNone sends no cancellations to attendees.
                        if (appointment.ExtendedProperties.Count > 0)
                        {
                            appointment.Delete(DeleteMode.MoveToDeletedItems, SendCancellationsMode.SendToNone);
                            terminToDeleteCount++;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // A failing item is logged and skipped; the loop and the returned sync state
                    // are unaffected.
                    Logging.ExchangeLogger.Error("Fehler beim Laden des Termins " + Environment.NewLine + ex.Message + ex.StackTrace);
                }
            }
            Logging.ExchangeLogger.Debug(string.Format("Beim Benutzer {0} wurden {1} Termine geladen, davon {2} gelöscht.", user.Anmeldename, itemChanges.Count, terminToDeleteCount));
            // itemChanges.Count includes the skipped Delete changes, so the logged load count can
            // exceed the delete count.
            return (itemChanges.SyncState, itemChanges.MoreChangesAvailable);
        }
        /// <summary>
        /// Diese Methode löscht alle Termine, die mit dem aktuellen ALVEDOR Synchronisationsservice synchronisiert wurden.
        /// <param name="user"> Benutzer, dessen Termine gelöscht werden. </param>
        /// <returns> neuer SyncState der itemchanges </returns>
        public (string, bool) DeleteAppointmentsSyncedWithNewService(User user, string syncState)
        {
            Logging.ExchangeLogger.Debug("Termine, die durch die neue Synchronisation erstellt wurden werden gelöscht. Benutzer: " + user.Anmeldename);
            int terminToDeleteCount = 0;
            ExchangeService service = CreateExchangeService(user);
            // Same flow as the old-service cleanup, but the only extended property requested is
            // the current GUID definition. Items are deleted only if that GUID is set on them.
            var propertySet = new PropertySet(BasePropertySet.FirstClassProperties, new[] { GetExtendedPropertyDefinition() });
            propertySet.Add(ItemSchema.DateTimeCreated);
            propertySet.Add(ItemSchema.LastModifiedTime); //LastModifiedTime not supported for Appointment, use LastModifiedTime for Item
            propertySet.RequestedBodyType = BodyType.Text;
            // Five changes per call from the passed syncState; the caller keeps going while the
            // returned flag is true.
            var itemChanges = service.SyncFolderItems(new FolderId(WellKnownFolderName.Calendar), propertySet, null, 5, SyncFolderItemsScope.NormalItems, syncState);

            foreach (var itemChange in itemChanges)
            {
                try
                {
                    // delete newly created appointments (skip any deleted)
                    if (itemChange.ChangeType != ChangeType.Delete)
                    {
                        Appointment appointment = Appointment.Bind(service, itemChange.ItemId, propertySet);
                        // Only the GUID property was requested, so Count > 0 means this mailbox
                        // item was created or tagged by AddGuidToAppointment.
                        if (appointment.ExtendedProperties.Count > 0)
                        {
                            appointment.Delete(DeleteMode.MoveToDeletedItems, SendCancellationsMode.SendToNone);
                            terminToDeleteCount++;
                        }
                    }
                }
                catch (Exception ex)
                {
                    Logging.ExchangeLogger.Error(ex, "Fehler beim Laden des Termins beim Benutzer " + user.Anmeldename);
                }
            }
            Logging.ExchangeLogger.Debug(string.Format("Beim Benutzer {0} wurden {1} Termine geladen, davon {2} gelöscht.", user.Anmeldename, itemChanges.Count, terminToDeleteCount));
            return (itemChanges.SyncState, itemChanges.MoreChangesAvailable);
        }

        /// <summary>
        /// Pages through the calendar like the two methods above, but deletes every non-deleted
        /// item in the page no matter which extended properties it has. Items go to Deleted Items,
        /// and no cancellations are sent.
        /// </summary>
        public (string, bool) DeleteAllAppointments(User user, string syncState)
        {
            Logging.ExchangeLogger.Trace("ExchangeZugriff.DeleteAllAppointments(" + user.Anmeldename + ", " + syncState + ")");
            int terminToDeleteCount = 0;
            ExchangeService service = CreateExchangeService(user);
            var propertySet = new PropertySet(BasePropertySet.FirstClassProperties, new[] { GetExtendedPropertyDefinition() });
            propertySet.Add(ItemSchema.DateTimeCreated);
            propertySet.Add(ItemSchema.LastModifiedTime); //LastModifiedTime not supported for Appointment, use LastModifiedTime for Item
            propertySet.RequestedBodyType = BodyType.Text;
            // The extended property in this property set is only loaded; it plays no part in which
            // items get deleted here.
            var itemChanges = service.SyncFolderItems(new FolderId(WellKnownFolderName.Calendar), propertySet, null, 5, SyncFolderItemsScope.NormalItems, syncState);

            foreach (var itemChange in itemChanges)
            {
                try
                {
                    // delete newly created appointments (skip any deleted)
                    if (itemChange.ChangeType != ChangeType.Delete)
                    {
                        // Bind and Delete errors are caught per item, so one failing appointment
                        // does not stop the rest of the page.
                        Appointment appointment = Appointment.Bind(service, itemChange.ItemId, propertySet);
                        appointment.Delete(DeleteMode.MoveToDeletedItems, SendCancellationsMode.SendToNone);
                        terminToDeleteCount++;
                    }
                }
                catch (Exception ex)
                {
                    Logging.ExchangeLogger.Error(ex, "Fehler beim Laden des Termins beim Benutzer " + user.Anmeldename);
                }
            }
            Logging.ExchangeLogger.Debug(string.Format("Beim Benutzer {0} wurden {1} Termine geladen, davon {2} gelöscht.", user.Anmeldename, itemChanges.Count, terminToDeleteCount));
            return (itemChanges.SyncState, itemChanges.MoreChangesAvailable);
        }

        /// <summary>
        /// Reads at most five calendar changes since user.ExchangeSyncState, using the full
        /// property set. The user's state is not advanced here. Until UpdateExchangeSyncState runs,
        /// calling this again returns the same batch.
        /// </summary>
        public (ChangeCollection<ItemChange>, bool) GetItemChanges(User user)
        {
            ExchangeService service = CreateExchangeService(user);
            ChangeCollection<ItemChange> itemChanges = service.SyncFolderItems(new FolderId(WellKnownFolderName.Calendar), GetPropertySet(), null, 5, SyncFolderItemsScope.NormalItems, user.ExchangeSyncState);
            if (itemChanges.MoreChangesAvailable)
            {
                Logging.SyncLogger.Debug("Es sind noch weitere Aenderungen bei Benutzer " + user.ExcMailAddress + " in Exchange vorhanden, diese werden beim nächsten Durchlauf synchronisiert.");
            }
            return (itemChanges, itemChanges.MoreChangesAvailable);
        }
        /// <summary>
        /// Diese Methode aktualisiert den Exchange SyncState eines Benutzers in der Datenbank.
        /// </summary>
        /// <param name="user"></param>
        /// <param name="itemChangeCollection"></param>
        /// <returns></returns>
        public ChangeCollection<ItemChange> UpdateExchangeSyncState(User user, ChangeCollection<ItemChange> itemChangeCollection)
        {
            // Copies the collection's new SyncState onto the in-memory user, then persists it by
            // Anmeldename. The next GetItemChanges starts after this batch.
            user.ExchangeSyncState = itemChangeCollection.SyncState;
            UserZugriff uZ = new UserZugriff();
            // A new UserZugriff is created per call. The collection is returned unchanged so the
            // call can be chained.
            uZ.UpdateUser(user.Anmeldename, user.ExchangeSyncState);
            return itemChangeCollection;
        }
        /// <summary>
        /// For organizer-owned or unknown-role items, updates are written with a chosen send mode,
        /// and synced attendees are queued in Init.AttendeesToAccept. For items where the user is
        /// an attendee, only a conflict-checked update is done.
        /// </summary>
        public Appointment UpdateAppointment(Appointment appointment)
        {
            if (appointment.MyResponseType == MeetingResponseType.Organizer || appointment.MyResponseType == MeetingResponseType.Unknown)
            {
                // Set before Update so the change does not ask attendees for a response.
                appointment.IsResponseRequested = false;

                if (appointment.IsMeeting == true && appointment.MyResponseType == MeetingResponseType.Organizer)
                {
                    // With Init.SendMailChangesOnlyToFutureAppointments on, a meeting that has
                    // already ended is saved silently. Example: End yesterday, so SendToNone; End
                    // tomorrow, so SendToAllAndSaveCopy.
                    if (Init.SendMailChangesOnlyToFutureAppointments() && appointment.End < DateTime.Now)
                    {
                        appointment.Update(ConflictResolutionMode.AutoResolve, SendInvitationsOrCancellationsMode.SendToNone);
                        Logging.ExchangeLogger.Debug(string.Format("Terminaktualisierung {0} {1} wird nicht versendet, da Termin in der Vergangenheit ist", appointment.Start, appointment.Subject));
                    }
                    else
                    {
                        // Sends the update to all attendees and keeps a copy in Sent Items.
                        appointment.Update(ConflictResolutionMode.AutoResolve, SendInvitationsOrCancellationsMode.SendToAllAndSaveCopy);
                    }
                }
                else if (appointment.IsMeeting == false)
                {
                    appointment.Update(ConflictResolutionMode.AutoResolve, SendInvitationsOrCancellationsMode.SendToNone);
                }

                // GetAttendees binds the item again and keeps only required attendees that appear
                // in Init.SyncUsers. Each of them is queued with this appointment in the shared
                // Init.AttendeesToAccept list.
                List<User> users = GetAttendees(appointment);
                foreach (User u in users)
                {
                    Init.AttendeesToAccept.Add(new Tuple<User, Appointment>(u, appointment));
                }

                // Rebinds by Id to get the server state after the update. BindAppointment returns
                // null if the bind fails.
                appointment = BindAppointment(appointment.Service, appointment.Id.ToString());

                Logging.ExchangeLogger.Debug("Der Termin mit der Extended Property Id " + GetExtendedPropertyId(appointment) + " wurde durch die ALVEDOR Synchronisation am " + appointment.LastModifiedTime.ToString() + " geändert.");

                Logging.ExchangeLogger.Debug("Waiting two seconds after updating appointment " + appointment.Subject);

                // The thread waits two seconds before attendees are read from the refreshed item
                // again.
                Thread.Sleep(2000);

                // !!! have to select Appointment from Exchange again, because of an error with the change key

                users = GetAttendees(appointment);
                foreach (User u in users)
                {
                    Init.AttendeesToAccept.Add(new Tuple<User, Appointment>(u, appointment));
                }
            }
            else  // not organizer
            {
                // NeverOverwrite makes EWS reject the update if the item changed on the server
                // since it was loaded, instead of overwriting that change.
                appointment.Update(ConflictResolutionMode.NeverOverwrite);
            }
            return appointment;
        }
        /// <summary>
        /// Sucht einen Termin in Exchange, der die übergebene Fremdschlüssel-GUID besitzt.
        /// </summary>
        /// <param name="extendedPropertyValue"></param>
        /// <param name="user"></param>
        /// <returns></returns>
        public Appointment GetAppointmentByExtendedProperty(Guid extendedPropertyValue, User user)
        {
            // Opens a full service for the user first, including the connection and primary
            // address checks, then searches that user's calendar.
            ExchangeService service = CreateExchangeService(user);
            Logging.ExchangeLogger.Debug("Find appointment with extendedn Property ID " + extendedPropertyValue.ToString() + " in " + user.Anmeldename + "'s calendar");
            return GetAppointmentByExtendedProperty(extendedPropertyValue, service);
        }
        /// <summary>
        /// Sucht einen Termin in Exchange, der die übergebene Fremdschlüssel-GUID besitzt.
        /// </summary>
        /// <param name="extendedPropertyValue"></param>
        /// <param name="service"></param>
        /// <returns></returns>
        public Appointment GetAppointmentByExtendedProperty(Guid extendedPropertyValue, ExchangeService service)
        {
            // The filter compares the property's stored string with Guid.ToString(). This is the
            // same format AddGuidToAppointment writes, so both have to stay in the default format.
            var filter = new SearchFilter.IsEqualTo(GetExtendedPropertyDefinition(), extendedPropertyValue.ToString());
            // The view asks for at most one item. Last() therefore returns the single first match,
            // even if several items share the GUID.
            ItemView view = new ItemView(1)
            {
                PropertySet = GetPropertySet()
            };

            var items = service.FindItems(WellKnownFolderName.Calendar, filter, view);

            // FindItems does not return every property, so the hit is bound again by Id with the
            // full property set. The result is null if nothing matches or if that bind fails.
            if (items.Items.Count > 0)
            {
                return BindAppointment(service, items.Last().Id.ToString());
            }
            else
            {
                return null;
            }
        }
        /// <summary>
        /// Sucht einen Termin in Exchange, der die ALVEDOR Termin Id besitzt.
        /// </summary>
        /// <param name="alvedorTerminId"></param>
        /// <param name="service"></param>
        /// <returns></returns>
        public Appointment GetAppointmentByAlvedorTerminId(int alvedorTerminId, ExchangeService service)
        {
            // The integer id is compared as its decimal string, the form
            // AddAlvedorTerminIdToAppointment stores. Example: id 42 is searched as "42".
            var filter = new SearchFilter.IsEqualTo(GetExtendedPropertyDefinitionAlvedorTerminId(), alvedorTerminId.ToString());
            ItemView view = new ItemView(1)
            {
                PropertySet = GetPropertySet()
            };

            var items = service.FindItems(WellKnownFolderName.Calendar, filter, view);

            if (items.Items.Count > 0)
            {
                return BindAppointment(service, items.Last().Id.ToString());
            }
            else
            {
                return null;
            }
        }
        /// <summary>
        /// Löscht eine Liste von Terminen.
        /// </summary>
        /// <param name="appointmentsToDelete"></param>
        public void DeleteAppointments(List<ExchangeTermin> appointmentsToDelete)
        {
            foreach (ExchangeTermin e in appointmentsToDelete)
            {
                // If no item has this GUID, the result is null and the entry is skipped without
                // being marked as deleted. Items after that one in the list are still processed.
                Appointment a = GetAppointmentByExtendedProperty(e.ExtendedId, e.User);
                if (a == null)
                {
                    continue;
                }
                Logging.ExchangeLogger.Debug("Delete appointment " + e.Betreff + " in " + e.User.Anmeldename + "'s calendar");
                // SoftDelete removes the item without putting it in Deleted Items; no
                // cancellations are sent. An exception here or in the lookup ends the loop for the
                // remaining entries.
                a.Delete(DeleteMode.SoftDelete, SendCancellationsMode.SendToNone);
                SyncTermineZugriff sTZ = new SyncTermineZugriff();
                // The entry is marked deleted through SyncTermineZugriff only after the Exchange
                // delete succeeded.
                sTZ.SetTerminSyncToDeleted(e);
            }
        }

        /// <summary>
        /// Erstellt eine neue GUID und fügt sie dem Termin als Extended Property am Exchange Server hinzu.
        /// </summary>
        /// <param name="app"></param>
        /// <returns></returns>
        public Appointment AddGuidToAppointment(Appointment app)
        {
            // A new random GUID is created on every call, so calling this twice replaces the first
            // value. The value reaches the server only on the next Save or Update.
            Guid guid = Guid.NewGuid();
            ExtendedPropertyDefinition extendedPropertyDefinition = GetExtendedPropertyDefinition();
            app.SetExtendedProperty(extendedPropertyDefinition, guid.ToString());

            return app;
        }

        /// <summary>
        /// Stores the integer id as a string extended property on the local object; it is written
        /// by the next Save or Update.
        /// </summary>
        public Appointment AddAlvedorTerminIdToAppointment(Appointment app, int alvedorTerminId)
        {
            ExtendedPropertyDefinition extendedPropertyDefinitionAlvedorTerminId = GetExtendedPropertyDefinitionAlvedorTerminId();
            app.SetExtendedProperty(extendedPropertyDefinitionAlvedorTerminId, alvedorTerminId.ToString());

            return app;
        }

        /// <summary>
        /// Built from Init values on each call. Property set id, name and String type have to match
        /// those used when the property was written, or searches by GUID find nothing.
        /// </summary>
        public ExtendedPropertyDefinition GetExtendedPropertyDefinition()
        {
            return new ExtendedPropertyDefinition(Init.ExtendedPropertySetId, Init.ExtendedPropertyDefinitionName, MapiPropertyType.String);
        }

        /// <summary>
        /// Definition of the string property holding the integer id, used by
        /// AddAlvedorTerminIdToAppointment, GetAppointmentByAlvedorTerminId and GetPropertySet.
        /// </summary>
        public ExtendedPropertyDefinition GetExtendedPropertyDefinitionAlvedorTerminId()
        {
            Guid guid = Init.ExtendedPropertySetIdAlvedorTerminId;
            return new ExtendedPropertyDefinition(guid, Init.ExtendedPropertyDefinitionNameAlvedorTerminId, MapiPropertyType.String);
        }

        /// <summary>
        /// Binary property 0x23 in the Meeting property set. GetPropertySet includes it, so every
        /// bind through that set loads it.
        /// </summary>
        public ExtendedPropertyDefinition GetExtendedPropertyDefinitionCleanGlobalObjectId()
        {
            return new ExtendedPropertyDefinition(DefaultExtendedPropertySet.Meeting, 0x23, MapiPropertyType.Binary);
        }

        /// <summary>
        /// Looks up Init.SyncUsers for an entry whose ExcUsername equals the organizer's display
        /// name, with case-sensitive string.Equals. Returns null when no entry matches or when the
        /// lookup throws.
        /// </summary>
        public User GetOrganizer(Appointment appointment)
        {
            User organizer = new User();
            try
            {
                // List.Find returns null when nothing matches, so the User allocated above is
                // never returned.
                organizer = Init.SyncUsers.Find(x => x.ExcUsername.Equals(appointment.Organizer.Name));

            }
            catch (Exception)
            {
                return null;
            }

            return organizer;
        }

        /// <summary>
        /// Rebinds the appointment with the full property set so RequiredAttendees are loaded.
        /// Optional attendees are not considered.
        /// </summary>
        public List<User> GetAttendees(Appointment appointment)
        {
            appointment = BindAppointment(appointment.Service, appointment.Id.ToString());
            List<User> attendees = appointment.RequiredAttendees.Select(attendee => new User
            {
                ExcMailAddress = attendee.Address
            }).ToList();
            // Keeps the Init.SyncUsers entries whose ExcMailAddress matches any required attendee
            // address, ignoring case. The result follows the SyncUsers order, and addresses
            // without a synced user are dropped.
            attendees = Init.SyncUsers.Where(s => attendees.Any(a => a.ExcMailAddress.Equals(s.ExcMailAddress, StringComparison.CurrentCultureIgnoreCase))).ToList();

            return attendees;
        }

        /// <summary>
        /// Maps an Exchange appointment to an ExchangeTermin for the given user. Id holds the iCal
        /// UID; ItemId holds the EWS item id.
        /// </summary>
        public ExchangeTermin Convert(Appointment appointment, User user)
        {
            string body = "";

            // A missing text body becomes an empty string, so Zusatzinfo is never null here.
            if (appointment.Body.Text != null)
            {
                body = appointment.Body.Text;
            }

            // ExtendedId is parsed from the GUID property. An item without it yields the
            // Guid.Empty sentinel; a property value that is not a GUID makes the Guid constructor
            // throw.
            ExchangeTermin exchangeTermin = new ExchangeTermin
            {
                User = user,
                Beginn = appointment.Start,
                Ende = appointment.End,
                Betreff = appointment.Subject,
                Zusatzinfo = body,
                IsPrivate = appointment.Sensitivity == Sensitivity.Private,
                EditDate = appointment.LastModifiedTime,
                CreateDate = appointment.DateTimeCreated,
                ExtendedId = new Guid(GetExtendedPropertyId(appointment)),
                Id = appointment.ICalUid,
                ItemId = appointment.Id.ToString(), 
                IsReminderSet = appointment.IsReminderSet, 
                ReminderMinutesBeforeStart = appointment.ReminderMinutesBeforeStart
            };

            // Every response type other than Organizer, including Unknown, is mapped to
            // Role.Attendee.
            if (appointment.MyResponseType == MeetingResponseType.Organizer)
            {
                exchangeTermin.Role = Role.Organizer;
            }
            else
            {
                exchangeTermin.Role = Role.Attendee;
            }

            return exchangeTermin;
        }

        /// <summary>
        /// Überschreibt die Eigenschaften des Exchange Termins mit den Eigenschaften des übergebenen ALVEDOR-Termins.
        /// </summary>
        /// <param name="appointment"></param>
        /// <param name="alvedorTermin"></param>
        /// <param name="force"></param>
        /// <returns></returns>
        public Appointment OverrideAppointmentProperties(Appointment appointment, AlvedorTermin alvedorTermin, bool force = false)
        {
            Logging.ExchangeLogger.Trace("ExchangeZugriff.OverrideAppointmentProperties()");

            // Both arguments are checked first, and NullReferenceException is thrown with a
            // message, before any property of the appointment is touched.
            if (appointment == null)
            {
                Logging.ExchangeLogger.Error("Exchange appointment is null");
                throw new NullReferenceException("Exchange appointment is null");
            }
            if (alvedorTermin == null)
            {
                Logging.ExchangeLogger.Error("ALVEDOR appointment is null");
                throw new NullReferenceException("ALVEDOR appointment is null");
            }

            // Beginn
            Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Beginn) + ": " + alvedorTermin.Beginn);
            appointment.Start = alvedorTermin.Beginn;
            // Ende
            Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Ende) + ": " + alvedorTermin.Ende);
            appointment.End = alvedorTermin.Ende;
            // Betreff
            Logging.ExchangeLogger.Trace("Betreff: " + alvedorTermin.Betreff);
            appointment.Subject = alvedorTermin.Betreff;
            // Zusatzinfo
            Logging.ExchangeLogger.Trace("Zusatzinfo: " + alvedorTermin.Zusatzinfo);
            // The body starts from the trimmed Zusatzinfo. All later sections are appended to it,
            // and the whole text replaces the appointment body at the end.
            StringBuilder body = new StringBuilder(alvedorTermin.Zusatzinfo.Trim());
            // IsPrivate
            Logging.ExchangeLogger.Trace(nameof(alvedorTermin.IsPrivate) + ": " + alvedorTermin.IsPrivate);
            appointment.Sensitivity = alvedorTermin.IsPrivate ? Sensitivity.Private : Sensitivity.Normal;

            // Reminders are copied only for appointments that start in the future; for past or
            // current ones the reminder is switched off.
            if (alvedorTermin.Beginn > DateTime.Now)
            {
                // IsReminderSet
                Logging.ExchangeLogger.Trace(nameof(alvedorTermin.IsReminderSet) + ": " + alvedorTermin.IsReminderSet);
                appointment.IsReminderSet = alvedorTermin.IsReminderSet;
                // ReminderMinutesBeforeStart
                Logging.ExchangeLogger.Trace(nameof(alvedorTermin.ReminderMinutesBeforeStart) + ": " + alvedorTermin.ReminderMinutesBeforeStart);
                appointment.ReminderMinutesBeforeStart = alvedorTermin.ReminderMinutesBeforeStart;
            }
            else
            {
                appointment.IsReminderSet = false;
            }

            // An Adresskuerzel adds the delimiter block with job numbers, address and contacts. It
            // also sets Location from either the company address or the appointment address.
            if (!string.IsNullOrEmpty(alvedorTermin.Adresskuerzel))
            {
                Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresskuerzel) + " is not empty");
                if (!string.IsNullOrEmpty(alvedorTermin.Zusatzinfo.Trim()))
                {
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Zusatzinfo) + " is not empty");
                    // This ends the Zusatzinfo line instead of adding a blank line. Example:
                    // Zusatzinfo " Bitte klingeln " gives "Bitte klingeln", a line break, then
                    // Init.BodyDelimiter on its own line.
                    body.AppendLine("");
                }

                body.AppendLine(Init.BodyDelimiter);
                if (force)
                {
                    body.AppendLine("Die Änderung wurde durch den Termin aus ALVEDOR überschrieben, da der Termin aktuell an den Mobilen Monteur ausgegeben ist.");
                }
                // Vorgangsnummer
                if (!string.IsNullOrEmpty(alvedorTermin.Vorgangsnummer))
                {
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Vorgangsnummer) + " is not empty");
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Vorgangsnummer) + " is " + alvedorTermin.Vorgangsnummer);
                    body.AppendLine("Vorgangsnummer: " + alvedorTermin.Vorgangsnummer);
                }

                // Wartungsauftragsnummer
                if (!string.IsNullOrEmpty(alvedorTermin.WartungsAuftragsnummer))
                {
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.WartungsAuftragsnummer) + " is not empty");
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.WartungsAuftragsnummer) + " is " + alvedorTermin.WartungsAuftragsnummer);
                    body.AppendLine("Wartungsauftragsnummer: " + alvedorTermin.WartungsAuftragsnummer);
                }

                // Adresse
                Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresskuerzel) + ": " + alvedorTermin.Adresskuerzel);
                body.AppendLine("Adresskürzel: " + alvedorTermin.Adresskuerzel);

                Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Name) + ": " + alvedorTermin.Adresse.Name);
                body.AppendLine("Name: " + alvedorTermin.Adresse.Name);

                Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Strasse) + ": " + alvedorTermin.Adresse.Strasse);
                Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Postleitzahl) + ": " + alvedorTermin.Adresse.Postleitzahl);
                Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Ort) + ": " + alvedorTermin.Adresse.Ort);
                body.AppendLine("Adresse: " + alvedorTermin.Adresse.Strasse + ", " + alvedorTermin.Adresse.Postleitzahl + " " + alvedorTermin.Adresse.Ort);

                // A contact is written only if it exists, has a value, and the value is not the
                // string "-1". The same check applies to Kontakt2 and Kontakt3.
                if (alvedorTermin.Adresse.Kontakt1 != null && !string.IsNullOrEmpty(alvedorTermin.Adresse.Kontakt1.Kontaktwert) && !alvedorTermin.Adresse.Kontakt1.Kontaktwert.Equals("-1"))
                {
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt1) + " is not empty");
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt1.Kontaktwert) + " is " + alvedorTermin.Adresse.Kontakt1.Kontaktwert);
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt1.Kontaktbezeichnung) + " is " + alvedorTermin.Adresse.Kontakt1.Kontaktbezeichnung);
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt1.Kontaktart) + " is " + alvedorTermin.Adresse.Kontakt1.Kontaktart);
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt1.Kontaktwert) + " is " + alvedorTermin.Adresse.Kontakt1.Kontaktwert);
                    body.AppendLine("Kontakt1: " + alvedorTermin.Adresse.Kontakt1.Kontaktbezeichnung + " " + alvedorTermin.Adresse.Kontakt1.Kontaktart + ": " + alvedorTermin.Adresse.Kontakt1.Kontaktwert);
                }
                if (alvedorTermin.Adresse.Kontakt2 != null && !string.IsNullOrEmpty(alvedorTermin.Adresse.Kontakt2.Kontaktwert) && !alvedorTermin.Adresse.Kontakt2.Kontaktwert.Equals("-1"))
                {
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt2) + " is not empty");
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt2.Kontaktwert) + " is " + alvedorTermin.Adresse.Kontakt2.Kontaktwert);
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt2.Kontaktbezeichnung) + " is " + alvedorTermin.Adresse.Kontakt2.Kontaktbezeichnung);
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt2.Kontaktart) + " is " + alvedorTermin.Adresse.Kontakt2.Kontaktart);
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt2.Kontaktwert) + " is " + alvedorTermin.Adresse.Kontakt2.Kontaktwert);
                    body.AppendLine("Kontakt2: " + alvedorTermin.Adresse.Kontakt2.Kontaktbezeichnung + " " + alvedorTermin.Adresse.Kontakt2.Kontaktart + ": " + alvedorTermin.Adresse.Kontakt2.Kontaktwert);
                }
                if (alvedorTermin.Adresse.Kontakt3 != null && !string.IsNullOrEmpty(alvedorTermin.Adresse.Kontakt3.Kontaktwert) && !alvedorTermin.Adresse.Kontakt3.Kontaktwert.Equals("-1"))
                {
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt3) + " is not empty");
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt3.Kontaktwert) + " is " + alvedorTermin.Adresse.Kontakt3.Kontaktwert);
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt3.Kontaktbezeichnung) + " is " + alvedorTermin.Adresse.Kontakt3.Kontaktbezeichnung);
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt3.Kontaktart) + " is " + alvedorTermin.Adresse.Kontakt3.Kontaktart);
                    Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresse.Kontakt3.Kontaktwert) + " is " + alvedorTermin.Adresse.Kontakt3.Kontaktwert);
                    body.AppendLine("Kontakt3: " + alvedorTermin.Adresse.Kontakt3.Kontaktbezeichnung + " " + alvedorTermin.Adresse.Kontakt3.Kontaktart + ": " + alvedorTermin.Adresse.Kontakt3.Kontaktwert);
                }

                Adresse terminAdresse = null;
                Logging.ExchangeLogger.Trace(nameof(alvedorTermin.IsIntern) + ": " + alvedorTermin.IsIntern);
                // Internal appointments use Init.FirmenAdresse and get no location if it is null.
                // External ones use the appointment's own Adresse.
                if (alvedorTermin.IsIntern)
                {
                    if (Init.FirmenAdresse != null)
                    {
                        Logging.ExchangeLogger.Trace("Firmenadresse als Terminadresse");
                        terminAdresse = Init.FirmenAdresse;
                    }
                }
                else
                {
                    Logging.ExchangeLogger.Trace("ALVEDOR Terminadresse als Terminadresse");
                    terminAdresse = alvedorTermin.Adresse;
                }

                // Location and EnhancedLocation get the same "Strasse, Postleitzahl Ort" text.
                // EnhancedLocation also carries the parts as a postal address.
                if (terminAdresse != null)
                {
                    Logging.ExchangeLogger.Trace("ALVEDOR Terminadresse als Terminadresse");
                    appointment.Location = terminAdresse.Strasse + ", " + terminAdresse.Postleitzahl + " " + terminAdresse.Ort;
                    appointment.EnhancedLocation = new EnhancedLocation(terminAdresse.Strasse + ", " + terminAdresse.Postleitzahl + " " + terminAdresse.Ort)
                    {
                        PersonaPostalAddress =
                        {
                            Street = terminAdresse.Strasse,
                            PostalCode = terminAdresse.Postleitzahl,
                            City = terminAdresse.Ort
                        }
                    };
                }
            }
            else
            {
                Logging.ExchangeLogger.Trace(nameof(alvedorTermin.Adresskuerzel) + " is empty");
                Adresse terminAdresse = null;
                Logging.ExchangeLogger.Trace(nameof(alvedorTermin.IsIntern)+": " + alvedorTermin.IsIntern);
                // Without an Adresskuerzel, only internal appointments with a company address get
                // a location. In every other case Location keeps its previous value.
                if (alvedorTermin.IsIntern)
                {
                    if (Init.FirmenAdresse != null)
                    {
                        Logging.ExchangeLogger.Trace("Firmenadresse als Terminadresse");
                        terminAdresse = Init.FirmenAdresse;
                    }
                }

                if (terminAdresse != null)
                {
                    Logging.ExchangeLogger.Trace("ALVEDOR Terminadresse als Terminadresse");
                    appointment.Location = terminAdresse.Strasse + ", " + terminAdresse.Postleitzahl + " " + terminAdresse.Ort;
                    appointment.EnhancedLocation = new EnhancedLocation(terminAdresse.Strasse + ", " + terminAdresse.Postleitzahl + " " + terminAdresse.Ort)
                    {
                        PersonaPostalAddress =
                        {
                            Street = terminAdresse.Strasse,
                            PostalCode = terminAdresse.Postleitzahl,
                            City = terminAdresse.Ort
                        }
                    };
                }
            }

            AlvedorZugriff alvedorZ = new AlvedorZugriff();
            User organizer = GetOrganizer(appointment);
            if (organizer == null)
            {
                // Fallback when the Exchange organizer is not a synced user: the creator's User,
                // matched by Anmeldename, is passed to GetUsersOfAppointment.
                organizer = Init.SyncUsers.Find(x => x.Anmeldename.Equals(alvedorTermin.User.Anmeldename));
            }
            var users = alvedorZ.GetUsersOfAppointment(alvedorTermin._id, organizer);
            // The participant section is written only if at least one returned user differs from
            // the creator, ignoring case.
            if (users.Count > 0 && users.Any(x => !string.Equals(x.Anmeldename, alvedorTermin.User.Anmeldename, StringComparison.CurrentCultureIgnoreCase)))
            {
                // Without an Adresskuerzel the delimiter block was not written yet, so it is
                // started here, with the same line-ending rule for Zusatzinfo.
                if (string.IsNullOrEmpty(alvedorTermin.Adresskuerzel))
                {
                    if (!string.IsNullOrEmpty(alvedorTermin.Zusatzinfo.Trim()))
                    {
                        body.AppendLine("");
                    }

                    body.AppendLine(Init.BodyDelimiter);
                    if (force)
                    {
                        body.AppendLine("Die Änderung wurde durch den Termin aus ALVEDOR überschrieben, da der Termin aktuell an den Mobilen Monteur ausgegeben ist.");
                    }
                    // In this case a non-internal appointment gets an empty Location.
                    if (!alvedorTermin.IsIntern)
                    {
                        appointment.Location = "";
                    }
                }
                else
                {
                    // After the address block the last line already ends with a line break, so
                    // this adds an empty line before the participant list.
                    body.AppendLine("");
                }
                body.AppendLine("Sonstige Terminteilnehmer:");
                // Participants are listed sorted by Name, one line each, such as "mmu: Max
                // Muster", or "4711: Max Muster" when Anmeldename is empty.
                var attendees = users.OrderBy(u => u.Name);
                foreach (User user in attendees)
                {
                    // The creator is skipped by a case-sensitive comparison of Anmeldename.
                    if (string.Equals(user.Anmeldename, alvedorTermin.User.Anmeldename))
                    {
                        // skip creator of appointment
                    }
                    else
                    {
                        if (!string.IsNullOrEmpty(user.Anmeldename))
                        {
                            body.Append(user.Anmeldename);
                            body.Append(": ");
                        }
                        else
                        {
                            body.Append(user.Personalnummer);
                            body.Append(": ");
                        }

                        body.Append(user.Name);
                        body.AppendLine("");
                    }
                }
            }

            string bodyText = RemoveUnvalidCharacters(body.ToString());
            appointment.Body = new MessageBody(BodyType.Text, bodyText);

            return appointment;
        }

        /// <summary>
        /// XML-Zeichen müssen entfernt werden, da der Aufruf EWS mit der Exception "Termin nicht gefunden" fehlschlagen kann.
        /// </summary>
        /// <param name="text"></param>
        /// <returns></returns>
        string RemoveUnvalidCharacters(string text)
        {
            // replace all chars that are not space.nl.cr.tab
            // replace "noncharacters" FFFE, FFFF, https://en.wikipedia.org/wiki/Unicode_noncharacters
            return Regex.Replace(text, @"(?![\n\r\t])(\p{C}+)", string.Empty);
        }

        /// <summary>
        /// Scans only the extended properties loaded on the object and matches on Name alone. If
        /// the GUID property was not requested, the sentinel comes back even when the server has a
        /// value.
        /// </summary>
        public string GetExtendedPropertyId(Appointment app)
        {
            foreach (var extendedProperty in app.ExtendedProperties)
            {
                // Returns the stored value's string form; AddGuidToAppointment writes it as a GUID
                // string.
                if (extendedProperty.PropertyDefinition.Name == Init.ExtendedPropertyDefinitionName)
                {
                    return extendedProperty.Value.ToString();
                }
            }

            // This sentinel is checked by SaveNewAppointment and parsed by Convert into
            // ExtendedId.
            return Guid.Empty.ToString();
        }

        /// <summary>
        /// Same name-based scan for the integer id property, but returns null when the property is
        /// absent or not loaded.
        /// </summary>
        public string GetExtendedPropertyAlvedorTerminId(Appointment app)
        {
            foreach (var extendedProperty in app.ExtendedProperties)
            {
                if (extendedProperty.PropertyDefinition.Name == Init.ExtendedPropertyDefinitionNameAlvedorTerminId)
                {
                    return extendedProperty.Value.ToString();
                }
            }

            return null;
        }

        /// <summary>
        /// Loads an appointment by its EWS unique id with the full property set. Any failure is
        /// logged and turned into null, so callers have to handle a null result.
        /// </summary>
        public Appointment BindAppointment(ExchangeService service, string uniqueId)
        {
            Appointment a = null;
            try
            {
                a = Appointment.Bind(service, uniqueId, GetPropertySet());
            }
            catch (Exception ex)
            {
                Logging.ExchangeLogger.Error("Der Termin mit der ID " + uniqueId + " konnte nicht geladen werden" + Environment.NewLine + ex.Message + Environment.NewLine + ex.StackTrace);
            }
            return a;
        }

        /// <summary>
        /// Returns a new PropertySet on each call: first-class properties, the GUID, id and binary
        /// meeting properties, creation and modification times, and the body as plain text.
        /// </summary>
        public PropertySet GetPropertySet()
        {
            // Requesting all three extended properties here is what makes GetExtendedPropertyId
            // and GetExtendedPropertyAlvedorTerminId see values after a BindAppointment.
            PropertySet propertyset = new PropertySet(BasePropertySet.FirstClassProperties, new[] { GetExtendedPropertyDefinition(), GetExtendedPropertyDefinitionAlvedorTerminId(), GetExtendedPropertyDefinitionCleanGlobalObjectId() });
            propertyset.Add(ItemSchema.DateTimeCreated);
            propertyset.Add(ItemSchema.LastModifiedTime); //LastModifiedTime not supported for Appointment, use LastModifiedTime for Item
            propertyset.RequestedBodyType = BodyType.Text;

            return propertyset;
        }
    }
}
