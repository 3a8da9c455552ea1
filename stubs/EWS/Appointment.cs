// Stand-in for Microsoft.Exchange.WebServices.Data Item/Appointment (EWS Managed API): binds, saves,
// updates, deletes and accepts calendar items in the file-backed mailbox of MailboxStore.cs.
using System;
using System.Linq;

namespace Microsoft.Exchange.WebServices.Data
{
    public class Item
    {
        internal StoredItem Stored;

        internal Item(ExchangeService service) { Service = service; }

        public ItemId Id { get; internal set; }
        public ExchangeService Service { get; }
        public ExtendedPropertyCollection ExtendedProperties { get; } = new ExtendedPropertyCollection();

        public void SetExtendedProperty(ExtendedPropertyDefinition extendedPropertyDefinition, object value)
        {
            var existing = ExtendedProperties.Find(extendedPropertyDefinition.Key);
            if (existing != null) existing.Value = value;
            else ExtendedProperties.Items.Add(new ExtendedProperty(extendedPropertyDefinition, value));
        }

        public bool TryGetProperty<T>(PropertyDefinitionBase propertyDefinition, out T propertyValue)
        {
            // This stub handles only extended property definitions, and any other definition
            // throws InvalidCastException, while EWS TryGetProperty also reads first-class
            // properties.
            var found = ExtendedProperties.Find(((ExtendedPropertyDefinition)propertyDefinition).Key);
            propertyValue = found == null ? default(T) : (T)found.Value;
            return found != null;
        }
    }

    public class Appointment : Item
    {
        public Appointment(ExchangeService service) : base(service)
        {
            IsReminderSet = true;
            ReminderMinutesBeforeStart = 15;
            Body = new MessageBody(BodyType.Text, null);
        }

        internal Appointment(ExchangeService service, StoredItem stored, PropertySet propertySet) : base(service)
        {
            Load(stored, propertySet);
        }

        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public string Subject { get; set; }
        public MessageBody Body { get; set; }
        public Sensitivity Sensitivity { get; set; }
        public bool IsReminderSet { get; set; }
        public int ReminderMinutesBeforeStart { get; set; }
        public string Location { get; set; }
        public EnhancedLocation EnhancedLocation { get; set; }
        public bool IsResponseRequested { get; set; }
        public DateTime LastModifiedTime { get; private set; }
        public DateTime DateTimeCreated { get; private set; }
        public string ICalUid { get; private set; }
        public EmailAddress Organizer { get; private set; }
        public AttendeeCollection RequiredAttendees { get; } = new AttendeeCollection();
        public MeetingResponseType? MyResponseType { get; private set; }
        public bool IsMeeting { get; private set; }
        public bool IsRecurring { get; private set; }

        public static Appointment Bind(ExchangeService service, ItemId id, PropertySet propertySet)
        {
            var stored = service.Mailbox().Load(id.UniqueId);
            if (stored == null) throw new ServiceResponseException("The specified object was not found in the store.");
            return new Appointment(service, stored, propertySet);
        }

        public void Save(SendInvitationsMode sendInvitationsMode)
        {
            if (Stored != null) throw new ServiceResponseException("This operation can't be performed because this service object already has an ID.");
            var mailbox = Service.Mailbox();
            var stored = new StoredItem
            {
                Id = Guid.NewGuid().ToString("N"),
                ICalUid = Guid.NewGuid().ToString("N").ToUpperInvariant(),
                Created = StoredItem.Now(),
                OrganizerName = mailbox.Address,
                OrganizerAddress = mailbox.Address,
                MyResponseType = MeetingResponseType.Organizer,
                Attendees = RequiredAttendees.Select(a => a.Address).ToList()
            };
            stored.Properties[new ExtendedPropertyDefinition(DefaultExtendedPropertySet.Meeting, 0x23, MapiPropertyType.Binary).Key] =
                new StoredProperty(MapiPropertyType.Binary, Convert.ToBase64String(Guid.NewGuid().ToByteArray()));
            Store(stored, mailbox);
        }

        public void Update(ConflictResolutionMode conflictResolutionMode, SendInvitationsOrCancellationsMode sendInvitationsOrCancellationsMode = SendInvitationsOrCancellationsMode.SendToNone)
        {
            var mailbox = Service.Mailbox();
            var current = Stored == null ? null : mailbox.Load(Stored.Id);
            if (current == null) throw new ServiceResponseException("The specified object was not found in the store.");
            if (conflictResolutionMode == ConflictResolutionMode.NeverOverwrite && current.ChangeKey != Stored.ChangeKey)
                throw new ServiceResponseException("The change key passed in the request does not match the current change key for the item.");
            Store(current, mailbox);
        }

        public void Delete(DeleteMode deleteMode, SendCancellationsMode sendCancellationsMode)
        {
            Service.Mailbox().Remove(Stored.Id, deleteMode == DeleteMode.MoveToDeletedItems ? "Deleted Items" : "Recoverable Items");
        }

        public void Accept(bool sendResponse)
        {
            var mailbox = Service.Mailbox();
            var current = mailbox.Load(Stored.Id);
            current.MyResponseType = MeetingResponseType.Accept;
            mailbox.Touch(current);
            // The response is recorded on the organizer's copy of the meeting (same global object id).
            var goid = new ExtendedPropertyDefinition(DefaultExtendedPropertySet.Meeting, 0x23, MapiPropertyType.Binary).Key;
            if (sendResponse && MailboxStore.Exists(current.OrganizerAddress) && current.Properties.TryGetValue(goid, out var id))
            {
                var organizerMailbox = MailboxStore.Open(current.OrganizerAddress);
                foreach (var meeting in organizerMailbox.All().Where(i => i.Properties.TryGetValue(goid, out var other) && other.Value == id.Value && i.Id != current.Id))
                    organizerMailbox.Touch(meeting);
            }
        }

        /// <summary>Writes this object's values onto the stored item; properties it did not load stay.</summary>
        private void Store(StoredItem stored, MailboxStore mailbox)
        {
            stored.Start = Start;
            stored.End = End;
            stored.Subject = Subject;
            stored.Body = Body?.Text;
            stored.Sensitivity = Sensitivity;
            stored.IsReminderSet = IsReminderSet;
            stored.ReminderMinutes = ReminderMinutesBeforeStart;
            stored.Location = Location;
            stored.LocationStreet = EnhancedLocation?.PersonaPostalAddress.Street;
            stored.LocationPostalCode = EnhancedLocation?.PersonaPostalAddress.PostalCode;
            stored.LocationCity = EnhancedLocation?.PersonaPostalAddress.City;
            stored.IsResponseRequested = IsResponseRequested;
            foreach (var p in ExtendedProperties)
                stored.Properties[p.PropertyDefinition.Key] = new StoredProperty(p.PropertyDefinition.MapiType,
                    p.Value is byte[] bytes ? Convert.ToBase64String(bytes) : Convert.ToString(p.Value));
            mailbox.Touch(stored);
            Load(stored, null);
        }

        private void Load(StoredItem stored, PropertySet propertySet)
        {
            Stored = stored;
            Id = new ItemId(stored.Id);
            Start = stored.Start;
            End = stored.End;
            Subject = stored.Subject;
            Body = new MessageBody(BodyType.Text, stored.Body);
            Sensitivity = stored.Sensitivity;
            IsReminderSet = stored.IsReminderSet;
            ReminderMinutesBeforeStart = stored.ReminderMinutes;
            Location = stored.Location;
            EnhancedLocation = new EnhancedLocation(stored.Location)
            {
                PersonaPostalAddress = { Street = stored.LocationStreet, PostalCode = stored.LocationPostalCode, City = stored.LocationCity }
            };
            IsResponseRequested = stored.IsResponseRequested;
            LastModifiedTime = stored.LastModified;
            DateTimeCreated = stored.Created;
            ICalUid = stored.ICalUid;
            Organizer = new EmailAddress { Name = stored.OrganizerName, Address = stored.OrganizerAddress, RoutingType = "SMTP" };
            RequiredAttendees.Clear();
            foreach (var address in stored.Attendees)
                RequiredAttendees.Add(new Attendee { Address = address, RoutingType = "SMTP" });
            MyResponseType = stored.MyResponseType;
            IsMeeting = stored.Attendees.Count > 0;
            IsRecurring = stored.IsRecurring;
            // Only the extended properties the property set asks for come back, as on the server.
            if (propertySet == null) return;
            ExtendedProperties.Items.Clear();
            foreach (var definition in propertySet.Definitions.OfType<ExtendedPropertyDefinition>())
                if (stored.Properties.TryGetValue(definition.Key, out var value))
                    ExtendedProperties.Items.Add(new ExtendedProperty(definition,
                        value.Type == MapiPropertyType.Binary ? (object)Convert.FromBase64String(value.Value) : value.Value));
        }
    }
}
