/*
 * Keeps scheduling appointments (AlvedorTermin) and Exchange calendar items in step in both
 * directions, using SyncTermine rows as the link between them. TestIfSyncIsNeeded picks
 * appointments edited after their recorded sync date, five at a time, and SyncToExchange creates
 * or overwrites the organizer's Exchange item and then brings attendees' copies along.
 * SyncToAlvedor turns one user's Exchange deletes, updates and creates into scheduling changes,
 * with UpdateAppointment and CreateAlvedorAppointment handing items to each other depending on
 * whether they already carry an appointment id. FindAppointmentsToDeleteInExchange returns
 * Exchange items whose sync rows have lost their user assignment. Linked Exchange items carry a
 * GUID and the appointment id as extended properties, and SyncDate usually holds the later of both
 * sides' edit times so the next pass can tell which side changed.
 */
using static braleNex.Logging;
using braleNex.Models;
using Microsoft.Exchange.WebServices.Data;
using System;
using System.Collections.Generic;
using System.Linq;

namespace braleNex.Services
{
    /// <summary>
    /// Holds no state of its own; every method builds its own access objects, so calls can come in
    /// any order.
    /// </summary>
    public class SyncManager
    {
        /// <summary>
        /// Returns at most five appointments whose scheduling data changed after their last
        /// recorded sync, plus a flag telling the caller that more are waiting for a later round.
        /// </summary>
        public (List<AlvedorTermin> toSync, bool moreWaiting) TestIfSyncIsNeeded(List<AlvedorTermin> appointments)
        {
            List<AlvedorTermin> toUpdate = new List<AlvedorTermin>();
            SyncTermineZugriff syncTermineZugriff = new SyncTermineZugriff();
            foreach (AlvedorTermin appointment in appointments)
            {
                // Doubles as the search probe and as the fallback: when Find returns nothing, this
                // unsaved object's own SyncDate is the one compared below.
                SyncTermine syncTermin = new SyncTermine()
                {
                    Anmeldename = appointment.User.Anmeldename,
                    AlvedorTerminId = appointment._id,
                    Deleted = false
                };
                // Looks for the user's live sync row for this appointment; if several match, the
                // first one is used.
                List<SyncTermine> syncAppointments = syncTermineZugriff.Find(syncTermin, true);
                if (syncAppointments.Count > 0)
                    syncTermin = syncAppointments.First();
                if (syncTermin != null)
                {
                    // Only a strictly newer edit counts, e.g. EditDate 10:05 against SyncDate
                    // 10:00 is queued, while equal times are not.
                    if (appointment.EditDate > syncTermin.SyncDate)
                    {
                        toUpdate.Add(appointment);
                    }
                }
                else
                {
                    toUpdate.Add(appointment);
                }
            }
            // With seven candidates the first five are returned and the flag is true; with exactly
            // five the flag is false.
            int takeLimit = 5;
            return (toUpdate.Take(takeLimit).ToList(), toUpdate.Count > takeLimit);
        }

        /// <summary>
        /// Pushes each given appointment to its user's Exchange calendar, either creating a new
        /// organizer item or overwriting the existing one; each appointment runs in its own try
        /// block so one failure is logged and the rest continue.
        /// </summary>
        public void SyncToExchange(List<AlvedorTermin> alvedorTermins)
        {
            foreach (AlvedorTermin alvedorTermin in alvedorTermins)
            {
                try
                {
                    ExchangeZugriff exchangeZugriff = new ExchangeZugriff();
                    SyncTermineZugriff syncTermineZugriff = new SyncTermineZugriff();
                    AlvedorZugriff alvedorZugriff = new AlvedorZugriff();
                    ExchangeService organizerExchangeService = exchangeZugriff.CreateExchangeService(alvedorTermin.User);
                    // Searches the appointment user's calendar for an item whose extended property
                    // holds this appointment id.
                    Appointment organizerAppointment = exchangeZugriff.GetAppointmentByAlvedorTerminId(alvedorTermin._id, organizerExchangeService);

                    // No linked item yet: the appointment is reloaded from the scheduling data and
                    // a new Exchange item is built from it, with the GUID and appointment id
                    // attached before SaveNewAppointment so the item is created with its link
                    // properties.
                    if (organizerAppointment == null)
                    {
                        AlvedorLogger.Debug("Nachladen des Termins bei " + alvedorTermin.User.Anmeldename);
                        AlvedorTermin calendar = alvedorZugriff.LoadCalendar(alvedorTermin._id, alvedorTermin.User);
                        organizerAppointment = exchangeZugriff.OverrideAppointmentProperties(new Appointment(organizerExchangeService), calendar, false);
                        organizerAppointment = exchangeZugriff.AddGuidToAppointment(organizerAppointment);
                        organizerAppointment = exchangeZugriff.AddAlvedorTerminIdToAppointment(organizerAppointment, calendar._id);
                        organizerAppointment = exchangeZugriff.SaveNewAppointment(organizerAppointment);

                        // The new row records this user as organizer and stores all three Exchange
                        // identifiers. SyncDate is the later of Exchange's LastModifiedTime and
                        // EditDate, e.g. 10:02 and 10:00 give 10:02, so TestIfSyncIsNeeded only
                        // picks it up again after an edit later than 10:02.
                        SyncTermine organizerSyncTermin = new SyncTermine()
                        {
                            Anmeldename = calendar.User.Anmeldename,
                            Deleted = false,
                            AlvedorTerminId = calendar._id,
                            Role = Role.Organizer,
                            SyncDate = Init.GetHighestDateTime(organizerAppointment.LastModifiedTime, calendar.EditDate),
                            SyncExtendedId = exchangeZugriff.GetExtendedPropertyId(organizerAppointment),
                            SyncItemId = organizerAppointment.Id.UniqueId,
                            SyncTerminId = organizerAppointment.ICalUid
                        };

                        syncTermineZugriff.Save(organizerSyncTermin);


                    }
                    else
                    {
                        // An item already exists, so the overwrite path decides whose copy, this
                        // user's or the organizer's, gets the scheduling data.
                        OverwriteExistingExchangeAppointment(alvedorTermin, organizerAppointment, syncTermineZugriff, exchangeZugriff, alvedorZugriff);
                    }
                }
                catch (Exception e)
                {
                    // The log keeps the appointment id, the user, the exception message and the
                    // stack trace.
                    SyncLogger.Error($"Termin {alvedorTermin._id} konnte bei {alvedorTermin.User.Anmeldename} nicht synchronisiert werden." + Environment.NewLine + e.Message + Environment.NewLine + e.StackTrace);
                }
            }
        }

        /// <summary>
        /// Writes scheduling data onto the organizer's Exchange item. If this user's mail address
        /// equals the item's organizer address (case-insensitive), their own item is updated.
        /// Otherwise the organizer is found through the sync rows and that user's copy is updated,
        /// which in turn visits the attendees. force is handed on to skip the SyncDate check in
        /// UpdateExchangeAppointment.
        /// </summary>
        private void OverwriteExistingExchangeAppointment(AlvedorTermin alvedorTermin, Appointment appointment, SyncTermineZugriff syncTermineZugriff, ExchangeZugriff exchangeZugriff, AlvedorZugriff alvedorZugriff, bool force = false)
        {
            if (string.Equals(alvedorTermin.User.ExcMailAddress, appointment.Organizer.Address, StringComparison.CurrentCultureIgnoreCase))
            {
                UpdateExchangeAppointment(syncTermineZugriff, alvedorTermin, appointment, exchangeZugriff, force);
            }
            else
            {
                // The probe has no Anmeldename, so it matches the live organizer row of any user
                // for this appointment.
                SyncTermine syncTermine = new SyncTermine() { Deleted = false, AlvedorTerminId = alvedorTermin._id, Role = Role.Organizer };
                List<SyncTermine> organizerSyncTermineList = syncTermineZugriff.Find(syncTermine, true);
                // Exactly one organizer row is required; none or several fall through to the else
                // branch.
                if (organizerSyncTermineList.Count == 1)
                {
                    // The organizer is looked up among the sync users by login name, and the
                    // appointment is reloaded for that user so the organizer's view of it is
                    // written to the organizer's item.
                    User organizerUser = Init.SyncUsers.Find(u => string.Equals(u.Anmeldename, organizerSyncTermineList.First().Anmeldename, StringComparison.CurrentCultureIgnoreCase));
                    ExchangeService organizerExchangeService = exchangeZugriff.CreateExchangeService(organizerUser);
                    Appointment organizerAppointment = exchangeZugriff.GetAppointmentByAlvedorTerminId(alvedorTermin._id, organizerExchangeService);
                    AlvedorTermin organizerAlvedorTermin = alvedorZugriff.LoadCalendar(alvedorTermin._id, organizerUser);

                    UpdateExchangeAppointment(syncTermineZugriff, organizerAlvedorTermin, organizerAppointment, exchangeZugriff, force);
                }
                else
                {
                    // Without a unique organizer the direction reverses: the Exchange item's
                    // properties are copied into the scheduling appointment and saved, and this
                    // user's sync row is refreshed only if exactly one exists.
                    SyncLogger.Warn("Für den ALVEDOR Termin " + alvedorTermin._id.ToString() + " gibt es keinen Organizer in Exchange, Synchronisation wird nicht durchgeführt");
                    AlvedorTermin calendar = alvedorZugriff.OverrideAppointmentProperties(alvedorTermin, appointment);
                    calendar = alvedorZugriff.UpdateAppointment(calendar);
                    List<SyncTermine> syncTermines = syncTermineZugriff.Find(new SyncTermine() { AlvedorTerminId = alvedorTermin._id, Deleted = false, Anmeldename = alvedorTermin.User.Anmeldename }, true);
                    if (syncTermines.Count == 1)
                    {
                        SyncTermine syncTermin = syncTermines.First();
                        syncTermin = syncTermineZugriff.UpdateSyncTermine(alvedorTermin.User, exchangeZugriff, syncTermin, appointment, alvedorTermin);
                    }
                }
            }
        }

        /// <summary>
        /// Overwrites the organizer's Exchange item from the scheduling data and updates the
        /// organizer sync row. It then visits every required attendee who is also a sync user,
        /// finds their copy of the meeting, links and accepts it, and records sync rows for
        /// attendee and organizer.
        /// </summary>
        private void UpdateExchangeAppointment(SyncTermineZugriff syncTermineZugriff, AlvedorTermin alvedorTermin, Appointment organizerAppointment, ExchangeZugriff exchangeZugriff, bool force = false)
        {
            List<SyncTermine> syncTermines = syncTermineZugriff.Find(new SyncTermine() { Anmeldename = alvedorTermin.User.Anmeldename, Deleted = false, AlvedorTerminId = alvedorTermin._id, Role = Role.Organizer }, true);
            // Skips when not forced, exactly one organizer row exists and its SyncDate is strictly
            // later than EditDate; e.g. SyncDate 10:02 with EditDate 10:00 returns here, while
            // EditDate 10:05 goes on. With force the update always runs.
            if ((!force) && syncTermines.Count == 1 && syncTermines.First().SyncDate > alvedorTermin.EditDate)
            {
                return;
            }
            organizerAppointment = exchangeZugriff.OverrideAppointmentProperties(organizerAppointment, alvedorTermin, force);
            organizerAppointment = exchangeZugriff.UpdateAppointment(organizerAppointment);
            // Only the first row is updated if several match; with none, no organizer row is
            // written here.
            if (syncTermines.Count > 0)
            {
                SyncTermine syncTermin = syncTermines.First();
                // SyncDate takes the later of EditDate and the LastModifiedTime returned after the
                // update.
                syncTermin.SyncDate = Init.GetHighestDateTime(alvedorTermin.EditDate, organizerAppointment.LastModifiedTime);
                syncTermineZugriff.Update(syncTermin);
            }
            // Only required attendees are visited; optional attendees and resources get no copy
            // handling here.
            foreach (Microsoft.Exchange.WebServices.Data.Attendee appointmentRequiredAttendee in organizerAppointment.RequiredAttendees)
            {
                if (Init.SyncUsers.Any(su => string.Equals(su.ExcMailAddress, appointmentRequiredAttendee.Address, StringComparison.CurrentCultureIgnoreCase)))
                {
                    // The organizer can appear among the attendees and is skipped, since their
                    // item was already written above.
                    if (string.Equals(appointmentRequiredAttendee.Address, organizerAppointment.Organizer.Address, StringComparison.CurrentCultureIgnoreCase))
                        continue;
                    User appointmentUser = Init.SyncUsers.Find(u => string.Equals(u.ExcMailAddress, appointmentRequiredAttendee.Address, StringComparison.CurrentCultureIgnoreCase));
                    ExchangeService attendeeExchangeService = exchangeZugriff.CreateExchangeService(appointmentUser);
                    // The clean global object id is the same on the organizer's item and on each
                    // attendee's copy of a meeting, so it is read here and used, base64-encoded,
                    // to find the copy in the attendee's calendar folder.
                    organizerAppointment.TryGetProperty(exchangeZugriff.GetExtendedPropertyDefinitionCleanGlobalObjectId(), out object uniqueId);
                    Folder folder = Folder.Bind(attendeeExchangeService, WellKnownFolderName.Calendar);
                    SearchFilter searchFilter = new SearchFilter.IsEqualTo(exchangeZugriff.GetExtendedPropertyDefinitionCleanGlobalObjectId(), Convert.ToBase64String((byte[])uniqueId));
                    // Only the first match is fetched.
                    ItemView view = new ItemView(1);
                    FindItemsResults<Item> items = folder.FindItems(searchFilter, view);
                    if (items.Items.Count > 0)
                    {
                        Appointment attendeeAppointment = exchangeZugriff.BindAppointment(attendeeExchangeService, items.Items.First().Id.UniqueId);
                        // An attendee copy without a parsable appointment id gets the GUID and id
                        // written before it is accepted, so later passes recognise it as linked.
                        bool alvedorTerminIdSucceeded = Int32.TryParse(exchangeZugriff.GetExtendedPropertyAlvedorTerminId(attendeeAppointment), out int resultAlvedorTerminId);
                        if (!alvedorTerminIdSucceeded)
                        {
                            attendeeAppointment = exchangeZugriff.AddGuidToAppointment(attendeeAppointment);
                            attendeeAppointment = exchangeZugriff.AddAlvedorTerminIdToAppointment(attendeeAppointment, alvedorTermin._id);
                            attendeeAppointment = exchangeZugriff.UpdateAppointment(attendeeAppointment);
                        }
                        // Accepts with a response to the organizer, waits two seconds and binds
                        // the item again, so the sync row is written from the item as it stands
                        // after the acceptance.
                        attendeeAppointment.Accept(true);
                        System.Threading.Thread.Sleep(2000);
                        attendeeAppointment = exchangeZugriff.BindAppointment(attendeeExchangeService, items.Items.First().Id.UniqueId);
                        // Records the attendee's side, passing a fresh SyncTermine object together
                        // with the rebound attendee item.
                        syncTermineZugriff.UpdateSyncTermine(appointmentUser, exchangeZugriff, new SyncTermine(), attendeeAppointment, alvedorTermin);

                        // The organizer row is looked up by the meeting's iCal UID and role,
                        // regardless of user.
                        SyncTermine organizerSyncTermin = new SyncTermine()
                        {
                            SyncTerminId = organizerAppointment.ICalUid,
                            Role = Role.Organizer,
                            Deleted = false
                        };
                        var organizerSyncTermine = syncTermineZugriff.Find(organizerSyncTermin, true);
                        if (organizerSyncTermine.Count == 1)
                        {
                            organizerSyncTermin = organizerSyncTermine.First();
                        }

                        // The organizer item is bound again to read its current LastModifiedTime;
                        // the row is saved only if exactly one organizer row matched, otherwise
                        // the value set on the probe is dropped.
                        organizerAppointment = exchangeZugriff.BindAppointment(organizerAppointment.Service, organizerAppointment.Id.UniqueId);
                        organizerSyncTermin.SyncDate = organizerAppointment.LastModifiedTime;

                        if (organizerSyncTermine.Count == 1) syncTermineZugriff.Update(organizerSyncTermin);
                    }
                }
            }


        }

        /// <summary>
        /// Applies one user's Exchange calendar changes to the scheduling data. Read-flag changes
        /// are ignored, and each change runs in its own try block; failures log a message without
        /// exception details and the loop goes on.
        /// </summary>
        public void SyncToAlvedor(ChangeCollection<ItemChange> itemChangeCollection, User user)
        {
            foreach (ItemChange itemChange in itemChangeCollection)
            {
                try
                {
                    AlvedorZugriff alvedorZugriff = new AlvedorZugriff();
                    ExchangeZugriff exchangeZugriff = new ExchangeZugriff();
                    SyncTermineZugriff syncTermineZugriff = new SyncTermineZugriff();
                    // The service is built before the change type is checked, so it is also
                    // created for read-flag changes that are then skipped.
                    ExchangeService service = exchangeZugriff.CreateExchangeService(user);
                    if (itemChange.ChangeType == ChangeType.ReadFlagChange)
                    {
                        continue;
                    }
                    else if (itemChange.ChangeType == ChangeType.Delete)
                    {
                        // The deleted item is traced back to the user's live sync row through its
                        // Exchange item id.
                        List<SyncTermine> syncTerminList = syncTermineZugriff.Find(new SyncTermine() { Anmeldename = user.Anmeldename, Deleted = false, SyncItemId = itemChange.ItemId.UniqueId }, true);
                        // No row means the item was never linked and is ignored; several rows are
                        // logged as fatal and also ignored.
                        if (syncTerminList.Count != 1)
                        {
                            if (syncTerminList.Count > 0)
                                SyncLogger.Fatal("Es existieren mehrere Termine mit :" + Environment.NewLine + "Anmeldename: " + user.Anmeldename + Environment.NewLine + "Deleted: false" + Environment.NewLine + "SyncItemId: " + itemChange.ItemId.UniqueId);
                            continue;
                        }
                        SyncTermine syncTermin = syncTerminList.First();
                        // An appointment handed to the mobile technician must not be removed: the
                        // Exchange item is rebuilt from the scheduling data with force, and the
                        // existing sync row object is refilled with the new item's identifiers and
                        // saved.
                        if (alvedorZugriff.IsTerminAtMobilerMonteur(syncTermin.AlvedorTerminId, user))
                        {
                            SyncLogger.Warn($"Der Termin {syncTermin.AlvedorTerminId} ist an den Mobilen Monteur ausgegeben und kann nicht synchronisiert werden. " +
                                $"Die Änderungen werden in Exchange wieder rückgängig gemacht.");
                            AlvedorTermin alvedorTermin = alvedorZugriff.LoadCalendar(syncTermin.AlvedorTerminId, user);
                            Appointment appointment = exchangeZugriff.OverrideAppointmentProperties(new Appointment(service), alvedorTermin, true);
                            appointment = exchangeZugriff.AddGuidToAppointment(appointment);
                            appointment = exchangeZugriff.AddAlvedorTerminIdToAppointment(appointment, alvedorTermin._id);
                            appointment = exchangeZugriff.SaveNewAppointment(appointment);
                            syncTermin.Anmeldename = alvedorTermin.User.Anmeldename;
                            syncTermin.Deleted = false;
                            syncTermin.AlvedorTerminId = alvedorTermin._id;
                            syncTermin.Role = Role.Organizer;
                            syncTermin.SyncDate = Init.GetHighestDateTime(appointment.LastModifiedTime, alvedorTermin.EditDate);
                            syncTermin.SyncExtendedId = exchangeZugriff.GetExtendedPropertyId(appointment);
                            syncTermin.SyncItemId = appointment.Id.UniqueId;
                            syncTermin.SyncTerminId = appointment.ICalUid;
                            syncTermineZugriff.Save(syncTermin);
                            continue;
                        }
                        // Takes the user off the scheduling appointment and marks the user's sync
                        // rows deleted.
                        alvedorZugriff.DeleteAppointmentUser(syncTermin.AlvedorTerminId, user);
                        continue;
                    }
                    else if (itemChange.ChangeType == ChangeType.Update)
                    {
                        // True means UpdateAppointment stopped early; both outcomes end this
                        // iteration, since nothing follows in the loop body.
                        if (UpdateAppointment(user, exchangeZugriff, service, itemChange.ItemId.UniqueId, alvedorZugriff, syncTermineZugriff))
                            continue;
                    }
                    else if (itemChange.ChangeType == ChangeType.Create)
                    {
                        // New items are handled in CreateAlvedorAppointment, which binds the item
                        // itself.
                        CreateAlvedorAppointment(itemChange.ItemId.UniqueId, user, service, alvedorZugriff, syncTermineZugriff);
                    }
                }
                catch (Exception)
                {
                    SyncLogger.Error($"Termin konnte nicht synchronisiert werden.");
                    continue;
                }
            }
        }

        /// <summary>
        /// Copies an updated Exchange item into the scheduling appointment. Returns true when it
        /// stops early (no item, unanswered invitation, non-SMTP organizer, unlinked item,
        /// scheduling side newer, series, already synced, or mobile technician) and false after a
        /// full update. force skips the missing-appointment and newer-edit checks.
        /// </summary>
        private bool UpdateAppointment(User user, ExchangeZugriff exchangeZugriff, ExchangeService service, string itemChangeUniqueId, AlvedorZugriff alvedorZugriff, SyncTermineZugriff syncTermineZugriff, bool force = false)
        {
            Appointment appointment = exchangeZugriff.BindAppointment(service, itemChangeUniqueId);
            if (appointment == null)
            {
                return true;
            }
            // Invitations the user has not answered are left out until accepted.
            if (appointment.MyResponseType == MeetingResponseType.NoResponseReceived)
            {
                SyncLogger.Debug($"{user.Anmeldename}: Der Termin {appointment.Start} {appointment.Subject} wird nicht nach ALVEDOR synchronisiert, da er noch nicht zugesagt wurde.");
                return true;
            }
            // Organizer addresses are compared with mail addresses elsewhere, so only SMTP-routed
            // organizers are handled.
            if (!string.Equals(appointment.Organizer.RoutingType, "SMTP", StringComparison.CurrentCultureIgnoreCase))
            {
                SyncLogger.Fatal(user.Anmeldename + " Organizer.RoutingType != SMTP");
                return true;
            }
            // An item without a parsable appointment id is treated as new.
            // CreateAlvedorAppointment calls back here only when the id does parse, so the two
            // calls do not loop on the same item.
            bool alvedorTerminIdSucceeded = Int32.TryParse(exchangeZugriff.GetExtendedPropertyAlvedorTerminId(appointment), out int resultAlvedorTerminId);
            if (!alvedorTerminIdSucceeded)
            {
                CreateAlvedorAppointment(itemChangeUniqueId, user, service, alvedorZugriff, syncTermineZugriff);
                return true;
            }
            // A missing appointment or an EditDate later than the Exchange time leaves the
            // scheduling side as it is, e.g. EditDate 10:05 against LastModifiedTime 10:03 returns
            // true.
            AlvedorTermin calendar = alvedorZugriff.LoadCalendar(resultAlvedorTerminId, user);
            if (!force)
            {
                if (calendar == null)
                    return true;
                if (calendar.EditDate > appointment.LastModifiedTime) //Ausgehend von der Voraussetzung, dass beim Verschieben eines Termins in Exchange ein neues LastModifedTime vergeben wird 
                    return true;
            }
            if (appointment.IsRecurring)
                return true; //unnötigen Aufruf vermeiden. Kalendersync überspringt Serien, da es prinzipiell vor Update aller erkennt
            // The user's live sync rows for this appointment decide whether the change is new,
            // unknown or duplicated.
            List<SyncTermine> syncAppointments = syncTermineZugriff.Find(new SyncTermine() { AlvedorTerminId = calendar._id, Anmeldename = user.Anmeldename, Deleted = false }, true);
            SyncTermine syncTermin = new SyncTermine();

            // With one row, a SyncDate at or after the Exchange time means this change was already
            // recorded, e.g. 10:02 against 10:02 returns.
            if (syncAppointments.Count == 1)
            {
                syncTermin = syncAppointments.First();
                if (syncTermin.SyncDate >= appointment.LastModifiedTime)
                {
                    return true;
                }
            }
            else if (syncAppointments.Count < 1)
            {
                // With no row, syncTermin stays the new, empty object, and UpdateSyncTermine below
                // fills it.
                SyncLogger.Fatal("Einem ExchangeTermin ist bereits eine ALVEDOR Termin Id zugewisen, es existiert jedoch kein zugehöriger Eintrag in syncTermine, dieser wird nun angelegt" + Environment.NewLine +
                    "ALVEDOR TerminId = " + calendar._id.ToString());
            }
            else
            {
                SyncLogger.Fatal(
                    "Zur einer Kombination aus ALVEDOR Termin Id und Benutzer gibt es mehrere nicht gelöscht Einträge in der syncTermine Tabelle" +
                    " Diese werden nun gelöscht und ein neuer Eintrag wird angelegt:" + Environment.NewLine +
                    "Alvedor Termin Id = " + calendar._id.ToString() + Environment.NewLine +
                    "Anmeldename: " + user.Anmeldename);
                // With several rows, all of this user's rows for the appointment are marked
                // deleted and the empty object is used as the replacement.
                syncTermineZugriff.SetTerminSyncToDeleted(calendar._id, user.Anmeldename);
            }
            // Checked after the row bookkeeping, so duplicate rows are already cleaned up when the
            // Exchange change is rejected.
            if (alvedorZugriff.IsTerminAtMobilerMonteur(resultAlvedorTerminId, user))
            {
                SyncLogger.Warn($"Der Termin {resultAlvedorTerminId} ist an den Mobilen Monteur ausgegeben und kann nicht synchronisiert werden. " +
                    $"Die Änderungen werden in Exchange wieder rückgängig gemacht.");
                // The appointment is already with the mobile technician, so the scheduling data is
                // forced back onto the organizer's Exchange item and the Exchange change is not
                // taken over.
                OverwriteExistingExchangeAppointment(calendar, appointment, syncTermineZugriff, exchangeZugriff, alvedorZugriff, true); // Update ExchangeAppointment
                return true;
            }
            // Exchange properties go onto the scheduling appointment, are saved, and the sync row
            // is refreshed with the saved result.
            calendar = alvedorZugriff.OverrideAppointmentProperties(calendar, appointment);
            calendar = alvedorZugriff.UpdateAppointment(calendar);
            syncTermin = syncTermineZugriff.UpdateSyncTermine(user, exchangeZugriff, syncTermin, appointment, calendar);

            return false;
        }

        /// <summary>
        /// Links a newly created Exchange item to the scheduling data. Unanswered invitations,
        /// series and non-SMTP organizers are ignored. Items that already carry an id are either
        /// forced through UpdateAppointment (attendee copies) or left alone (the user's own
        /// organizer item). Other items join an existing appointment found by iCal UID, or a new
        /// appointment is created.
        /// </summary>
        private void CreateAlvedorAppointment(string itemUniqueId, User user, ExchangeService service, AlvedorZugriff alvedorZugriff, SyncTermineZugriff syncTermineZugriff)
        {
            ExchangeZugriff exchangeZugriff = new ExchangeZugriff();
            Appointment appointment = exchangeZugriff.BindAppointment(service, itemUniqueId);
            if (appointment == null)
                return;
            if (appointment.MyResponseType == MeetingResponseType.NoResponseReceived)
            {
                return;
            }
            if (appointment.IsRecurring)
                return;
            if (!string.Equals(appointment.Organizer.RoutingType, "SMTP", StringComparison.CurrentCultureIgnoreCase))
            {
                SyncLogger.Fatal(user.Anmeldename + " Organizer.RoutingType != SMTP");
                return;
            }
            bool alvedorTerminIdSucceeded = Int32.TryParse(exchangeZugriff.GetExtendedPropertyAlvedorTerminId(appointment), out int resultAlvedorTerminId);
            if (alvedorTerminIdSucceeded)
            {
                // An attendee's copy carries the organizer's appointment id, so it is passed on as
                // a forced update.
                if (!string.Equals(appointment.Organizer.Address, user.ExcMailAddress, StringComparison.CurrentCultureIgnoreCase))
                    UpdateAppointment(user, exchangeZugriff, service, itemUniqueId, alvedorZugriff, syncTermineZugriff, true); // Update Organizer

                return;
            }

            // Another participant's live sync row with the same iCal UID means the meeting already
            // exists; the user is then added to that appointment instead of a duplicate being
            // created.
            List<SyncTermine> syncAppointments = syncTermineZugriff.Find(new SyncTermine() { SyncTerminId = appointment.ICalUid, Deleted = false }, true);
            AlvedorTermin calendar;
            if (syncAppointments.Count > 0)
            {
                alvedorZugriff.AddUserToAppointment(syncAppointments.First().AlvedorTerminId, user);
                calendar = alvedorZugriff.LoadCalendar(syncAppointments.First().AlvedorTerminId, user);
            }
            else
            {
                // Otherwise a new appointment is built from the Exchange item and saved, which
                // gives it its id.
                calendar = new AlvedorTermin(appointment, user);
                calendar = alvedorZugriff.SaveAppointment(calendar);
            }
            // The link properties are written back to the Exchange item before the sync row is
            // recorded from the saved item.
            appointment = exchangeZugriff.AddGuidToAppointment(appointment);
            appointment = exchangeZugriff.AddAlvedorTerminIdToAppointment(appointment, calendar._id);
            appointment = exchangeZugriff.UpdateAppointment(appointment);
            syncTermineZugriff.UpdateSyncTermine(user, exchangeZugriff, new SyncTermine(), appointment, calendar);
        }

        /// <summary>
        /// Collects the user's Exchange items whose appointment no longer lists this user. It
        /// deletes nothing in Exchange; the caller gets ExchangeTermin objects, and rows whose item
        /// is already gone are marked deleted.
        /// </summary>
        public List<ExchangeTermin> FindAppointmentsToDeleteInExchange(User user)
        {

            List<ExchangeTermin> appointmentsToDelete = new List<ExchangeTermin>();
            AlvedorZugriff alvedorZugriff = new AlvedorZugriff();
            List<SyncTermine> list = new List<SyncTermine>();
            AlvedorDatenbankzugriff alvedorDb = new AlvedorDatenbankzugriff("ADMIN");
            using (ALVEDOR.Basics.bnNETDbConn.clsConnDB dbConnAlvedor = alvedorDb.CreateDbConnection(ALVEDOR.Basics.bnNETDBConnect.DBArten.SQL_NATIVE_CLIENT))
            using (ALVEDOR.Basics.bnNETDbConn.clsConnRS rsAlvedor = new ALVEDOR.Basics.bnNETDbConn.clsConnRS())
            {
                short err = 0;
                rsAlvedor.Database = dbConnAlvedor;
                // A null login becomes empty, and single quotes are doubled for the SQL string
                // literals below, e.g. a'b becomes a''b.
                string anmeldename = (user.Anmeldename ?? string.Empty).Replace("'", "''");
                // The inner query lists appointments the user is assigned to, either as PersArt 1
                // through the personnel number from Personal, or as PersArt 0 through the login
                // name. The left join with the IS NULL filter keeps only the user's live sync rows
                // that have no such assignment.
                string query = $@"SELECT Id ,AlvedorTerminId ,Benutzer ,SyncTerminId ,SyncItemId ,SyncExtendedId ,SyncDate ,Role ,Deleted FROM syncTermine LEFT JOIN
       (
       select
             fkTerminId
       from
             Montstrgpers
       where
             (PersArt = 1 and PersNr = (select cast(PersonalNr as nvarchar) as Benutzer from Personal where BenutzerID = '{anmeldename}')) or(PersArt = 0 and PersNr = '{anmeldename}'))
             AS table1 ON syncTermine.AlvedorTerminId = table1.fkTerminID
where
       Benutzer = '{anmeldename}' and
       deleted = 'false' and
       table1.fkTerminID IS NULL;";
                rsAlvedor.SQL(query, Guid.NewGuid().ToString(), ref err, 0);

                if (rsAlvedor.RecordCount > 0)
                {
                    // Rows are read one by one until EOF; no exception handling surrounds this, so
                    // a bad value propagates to the caller.
                    while (!rsAlvedor.EOF())
                    {
                        SyncTermine syncTermin = new SyncTermine()
                        {
                            AlvedorTerminId = Convert.ToInt32(rsAlvedor.get_Field("AlvedorTerminId")),
                            Anmeldename = rsAlvedor.get_Field("Benutzer").ToString(),
                            SyncTerminId = rsAlvedor.get_Field("SyncTerminId").ToString(),
                            SyncItemId = rsAlvedor.get_Field("SyncItemId").ToString(),
                            SyncExtendedId = rsAlvedor.get_Field("SyncExtendedId").ToString(),
                            SyncDate = Convert.ToDateTime(rsAlvedor.get_Field("SyncDate")),
                            Role = (Role)Enum.Parse(typeof(Role), rsAlvedor.get_Field("Role").ToString()),
                            Deleted = Convert.ToBoolean(rsAlvedor.get_Field("Deleted"))
                        };
                        list.Add(syncTermin);
                        rsAlvedor.MoveNext();
                    }
                }
            }
            foreach (SyncTermine appointment in list)
            {
                ExchangeZugriff exchangeZugriff = new ExchangeZugriff();
                // The Exchange item is found through the stored GUID extended property; the Guid
                // constructor throws if the column does not hold a valid GUID.
                Appointment exchangeAppointment = exchangeZugriff.GetAppointmentByExtendedProperty(new Guid(appointment.SyncExtendedId), user);
                // If the item is already gone, the row is marked deleted by its GUID and nothing
                // is returned for it.
                if (exchangeAppointment == null)
                {
                    SyncLogger.Debug($"Der Termin mit der ID {appointment.AlvedorTerminId} sollte in Exchange gelöscht werden, existiert aber bereits nicht mehr. Der Termin wird nicht gelöscht und in der syncTermine Tabelle als gelöscht markiert.");
                    ExchangeTermin exchangeTermin = new ExchangeTermin() { ExtendedId = new Guid(appointment.SyncExtendedId) };
                    SyncTermineZugriff syncTermineZugriff = new SyncTermineZugriff();
                    syncTermineZugriff.SetTerminSyncToDeleted(exchangeTermin);
                    continue;
                }
                // Existing items are converted for the caller, which does the actual deletion.
                appointmentsToDelete.Add(exchangeZugriff.Convert(exchangeAppointment, user));
            }
            return appointmentsToDelete;
        }
    }
}
