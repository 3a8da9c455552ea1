// Stand-in for the Exchange server's mailbox store behind Microsoft.Exchange.WebServices.Data: each
// mailbox is a folder <EwsMailboxFolder, default Mailboxes>/<smtp address>/ (it must exist), its calendar items are XML
// files in Calendar/, deleted ones move to "Deleted Items"/"Recoverable Items". SyncFolderItems
// compares the calendar with the item versions its sync state has already reported.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Linq;

namespace Microsoft.Exchange.WebServices.Data
{
    internal class StoredProperty
    {
        public StoredProperty(MapiPropertyType type, string value) { Type = type; Value = value; }
        public MapiPropertyType Type { get; }
        public string Value { get; }
    }

    internal class StoredItem
    {
        public string Id, ICalUid, Subject, Body, Location, LocationStreet, LocationPostalCode, LocationCity, OrganizerName, OrganizerAddress;
        public DateTime Start, End, Created, LastModified;
        public Sensitivity Sensitivity;
        public bool IsReminderSet, IsResponseRequested, IsRecurring;
        public int ReminderMinutes, ChangeKey;
        public MeetingResponseType MyResponseType;
        public List<string> Attendees = new List<string>();
        public Dictionary<string, StoredProperty> Properties = new Dictionary<string, StoredProperty>();

        /// <summary>The server keeps times to the second.</summary>
        public static DateTime Now()
        {
            var now = DateTime.Now;
            return new DateTime(now.Ticks - now.Ticks % TimeSpan.TicksPerSecond);
        }

        private const string TimeFormat = "yyyy-MM-ddTHH:mm:ss";

        public XElement ToXml() => new XElement("Appointment",
            new XAttribute("Id", Id), new XAttribute("ChangeKey", ChangeKey),
            new XElement("ICalUid", ICalUid), new XElement("Subject", Subject ?? ""), new XElement("Body", Body ?? ""),
            new XElement("Start", Start.ToString(TimeFormat)), new XElement("End", End.ToString(TimeFormat)),
            new XElement("Created", Created.ToString(TimeFormat)), new XElement("LastModified", LastModified.ToString(TimeFormat)),
            new XElement("Sensitivity", Sensitivity), new XElement("IsReminderSet", IsReminderSet), new XElement("ReminderMinutes", ReminderMinutes),
            new XElement("Location", Location ?? ""), new XElement("Street", LocationStreet ?? ""),
            new XElement("PostalCode", LocationPostalCode ?? ""), new XElement("City", LocationCity ?? ""),
            new XElement("IsResponseRequested", IsResponseRequested), new XElement("IsRecurring", IsRecurring),
            new XElement("MyResponseType", MyResponseType),
            new XElement("Organizer", new XAttribute("Name", OrganizerName ?? ""), new XAttribute("Address", OrganizerAddress ?? "")),
            Attendees.Select(a => new XElement("RequiredAttendee", a)),
            Properties.Select(p => new XElement("ExtendedProperty", new XAttribute("Key", p.Key), new XAttribute("Type", p.Value.Type), p.Value.Value)));

        public static StoredItem FromXml(XElement x)
        {
            DateTime Time(string name) => DateTime.ParseExact((string)x.Element(name), TimeFormat, CultureInfo.InvariantCulture);
            return new StoredItem
            {
                Id = (string)x.Attribute("Id"),
                ChangeKey = (int)x.Attribute("ChangeKey"),
                ICalUid = (string)x.Element("ICalUid"),
                Subject = (string)x.Element("Subject"),
                Body = (string)x.Element("Body"),
                Start = Time("Start"),
                End = Time("End"),
                Created = Time("Created"),
                LastModified = Time("LastModified"),
                Sensitivity = (Sensitivity)Enum.Parse(typeof(Sensitivity), (string)x.Element("Sensitivity")),
                IsReminderSet = (bool)x.Element("IsReminderSet"),
                ReminderMinutes = (int)x.Element("ReminderMinutes"),
                Location = (string)x.Element("Location"),
                LocationStreet = (string)x.Element("Street"),
                LocationPostalCode = (string)x.Element("PostalCode"),
                LocationCity = (string)x.Element("City"),
                IsResponseRequested = (bool)x.Element("IsResponseRequested"),
                IsRecurring = (bool)x.Element("IsRecurring"),
                MyResponseType = (MeetingResponseType)Enum.Parse(typeof(MeetingResponseType), (string)x.Element("MyResponseType")),
                OrganizerName = (string)x.Element("Organizer").Attribute("Name"),
                OrganizerAddress = (string)x.Element("Organizer").Attribute("Address"),
                Attendees = x.Elements("RequiredAttendee").Select(a => a.Value).ToList(),
                Properties = x.Elements("ExtendedProperty").ToDictionary(p => (string)p.Attribute("Key"),
                    p => new StoredProperty((MapiPropertyType)Enum.Parse(typeof(MapiPropertyType), (string)p.Attribute("Type")), p.Value))
            };
        }
    }

    internal class MailboxStore
    {
        private static string Root => Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
            ConfigurationManager.AppSettings["EwsMailboxFolder"] ?? "Mailboxes");

        private readonly string _calendar;

        private MailboxStore(string address)
        {
            Address = address.ToLowerInvariant();
            _calendar = Path.Combine(Root, Address, "Calendar");
            Directory.CreateDirectory(_calendar);
        }

        public string Address { get; }

        public static bool Exists(string address) => Directory.Exists(Path.Combine(Root, address.ToLowerInvariant()));

        public static MailboxStore Open(string address)
        {
            if (string.IsNullOrEmpty(address) || !Exists(address))
                throw new ServiceResponseException("The SMTP address has no mailbox associated with it.");
            return new MailboxStore(address);
        }

        private string FileOf(string id) => Path.Combine(_calendar, id + ".xml");

        public IEnumerable<StoredItem> All() =>
            Directory.GetFiles(_calendar, "*.xml").OrderBy(f => f, StringComparer.Ordinal).Select(f => StoredItem.FromXml(XElement.Load(f)));

        public StoredItem Load(string id) => id != null && File.Exists(FileOf(id)) ? StoredItem.FromXml(XElement.Load(FileOf(id))) : null;

        /// <summary>Stores the item as changed now.</summary>
        public void Touch(StoredItem item)
        {
            item.ChangeKey++;
            item.LastModified = StoredItem.Now();
            item.ToXml().Save(FileOf(item.Id));
        }

        public void Remove(string id, string folder)
        {
            if (!File.Exists(FileOf(id))) throw new ServiceResponseException("The specified object was not found in the store.");
            var target = Path.Combine(Root, Address, folder);
            Directory.CreateDirectory(target);
            File.Copy(FileOf(id), Path.Combine(target, id + ".xml"), true);
            File.Delete(FileOf(id));
        }

        /// <summary>
        /// Changes since the given state (item id -> change key already reported), oldest first,
        /// at most max of them; the returned state includes the reported ones.
        /// </summary>
        public ChangeCollection<ItemChange> Sync(string syncState, int max)
        {
            var known = Decode(syncState);
            var current = All().ToList();
            var changes = current.Where(i => !known.ContainsKey(i.Id) || known[i.Id] != i.ChangeKey)
                .OrderBy(i => i.LastModified).ThenBy(i => i.Id, StringComparer.Ordinal)
                .Select(i => new { i.Id, i.ChangeKey, Type = known.ContainsKey(i.Id) ? ChangeType.Update : ChangeType.Create })
                .Concat(known.Keys.Where(id => current.All(i => i.Id != id)).OrderBy(id => id, StringComparer.Ordinal)
                    .Select(id => new { Id = id, ChangeKey = 0, Type = ChangeType.Delete }))
                .ToList();
            var result = new ChangeCollection<ItemChange> { MoreChangesAvailable = changes.Count > max };
            // A max of zero or less reports nothing and, if any change is pending, sets
            // MoreChangesAvailable, while the EWS Managed API rejects values outside 1 to 512.
            foreach (var change in changes.Take(max))
            {
                result.Changes.Add(new ItemChange { ChangeType = change.Type, ItemId = new ItemId(change.Id) });
                if (change.Type == ChangeType.Delete) known.Remove(change.Id);
                else known[change.Id] = change.ChangeKey;
            }
            result.SyncState = "S1:" + Convert.ToBase64String(Encoding.UTF8.GetBytes(string.Join(";", known.Select(k => k.Key + "=" + k.Value))));
            return result;
        }

        private static Dictionary<string, int> Decode(string syncState)
        {
            var known = new Dictionary<string, int>();
            if (string.IsNullOrEmpty(syncState)) return known;
            if (!syncState.StartsWith("S1:")) throw new ServiceResponseException("The synchronization state data is corrupt or otherwise invalid.");
            foreach (var entry in Encoding.UTF8.GetString(Convert.FromBase64String(syncState.Substring(3))).Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
            {
                var parts = entry.Split('=');
                known[parts[0]] = int.Parse(parts[1], CultureInfo.InvariantCulture);
            }
            return known;
        }
    }
}
