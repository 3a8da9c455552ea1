// Stand-in for Microsoft.Exchange.WebServices.Data (EWS Managed API and the Exchange server behind it):
// the types and members braleNex calls. Each mailbox's calendar is kept as files in a local folder
// (appSetting "EwsMailboxFolder", relative to the program folder, default "Mailboxes"; see MailboxStore.cs), so a sync's result can be read there.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace Microsoft.Exchange.WebServices.Data
{
    public enum ExchangeVersion { Exchange2013 }
    public enum WellKnownFolderName { Calendar }
    public enum Sensitivity { Normal, Personal, Private, Confidential }
    public enum BodyType { HTML, Text }
    public enum MapiPropertyType { Binary, String }
    public enum DefaultExtendedPropertySet { Meeting }
    public enum BasePropertySet { IdOnly, FirstClassProperties }
    public enum SyncFolderItemsScope { NormalItems }
    public enum ChangeType { Create, Update, Delete, ReadFlagChange }
    public enum SendInvitationsMode { SendToNone }
    public enum SendCancellationsMode { SendToNone }
    public enum SendInvitationsOrCancellationsMode { SendToNone, SendToAllAndSaveCopy }
    public enum ConflictResolutionMode { NeverOverwrite, AutoResolve }
    public enum DeleteMode { SoftDelete, MoveToDeletedItems }
    public enum MeetingResponseType { Unknown, Organizer, Accept, NoResponseReceived }
    public enum MailboxType { Mailbox }
    public enum ConnectingIdType { SmtpAddress }

    public class ServiceResponseException : Exception
    {
        public ServiceResponseException(string message) : base(message) { }
    }

    public abstract class ExchangeCredentials { }

    public class WebCredentials : ExchangeCredentials
    {
        internal readonly string User;
        /// <summary>
        /// Password and domain are dropped in this stub, which keeps only the user name as the
        /// mailbox address, unlike the EWS Managed API, which sends all three to the server to sign
        /// in.
        /// </summary>
        public WebCredentials(string username, string password, string domain) { User = username; }
    }

    public class OAuthCredentials : ExchangeCredentials
    {
        internal readonly string Token;
        public OAuthCredentials(string token) { Token = token; }
    }

    public class ImpersonatedUserId
    {
        internal readonly string Id;
        /// <summary>
        /// The id type is ignored in this stub, unlike the EWS Managed API, which puts it into the
        /// ExchangeImpersonation header of each request.
        /// </summary>
        public ImpersonatedUserId(ConnectingIdType idType, string id) { Id = id; }
    }

    public class ExchangeService
    {
        public ExchangeService() { }
        /// <summary>
        /// The requested version is dropped in this stub, unlike the EWS Managed API, which keeps
        /// it as RequestedServerVersion and sends it with each request.
        /// </summary>
        public ExchangeService(ExchangeVersion requestedServerVersion) { }

        public Uri Url { get; set; }
        public ExchangeCredentials Credentials { get; set; }
        public ImpersonatedUserId ImpersonatedUserId { get; set; }

        /// <summary>The mailbox this service works on: the impersonated one, else the signed-in user's.</summary>
        internal MailboxStore Mailbox()
        {
            if (Url == null) throw new ServiceResponseException("The Url property on the ExchangeService object must be set.");
            string address;
            if (Credentials is OAuthCredentials oauth)
            {
                if (string.IsNullOrEmpty(oauth.Token)) throw new ServiceResponseException("The request failed. The remote server returned an error: (401) Unauthorized.");
                if (ImpersonatedUserId == null) throw new ServiceResponseException("ExchangeImpersonation SOAP header must be present for this type of OAuth token.");
                address = ImpersonatedUserId.Id;
            }
            else if (Credentials is WebCredentials web)
                address = ImpersonatedUserId?.Id ?? web.User;
            else
                throw new ServiceResponseException("The request failed. The remote server returned an error: (401) Unauthorized.");
            return MailboxStore.Open(address);
        }

        public NameResolutionCollection ResolveName(string nameToResolve)
        {
            Mailbox();
            // Only an exact mailbox address resolves here, with or without the smtp: prefix, while
            // Exchange also resolves partial names and directory entries and can return several
            // candidates.
            string name = nameToResolve.StartsWith("smtp:", StringComparison.OrdinalIgnoreCase) ? nameToResolve.Substring(5) : nameToResolve;
            var result = new NameResolutionCollection();
            if (MailboxStore.Exists(name))
                result.Add(new NameResolution { Mailbox = new EmailAddress { Name = name, Address = MailboxStore.Open(name).Address, RoutingType = "SMTP", MailboxType = Data.MailboxType.Mailbox } });
            return result;
        }

        public ChangeCollection<ItemChange> SyncFolderItems(FolderId syncFolderId, PropertySet propertySet, IEnumerable<ItemId> ignoredItemIds, int maxChangesReturned, SyncFolderItemsScope syncScope, string syncState)
        {
            // The folder, property set, ignored item ids and scope go unused in this stub, unlike
            // Exchange, which leaves out changes to the ignored items.
            return Mailbox().Sync(syncState, maxChangesReturned);
        }

        public FindItemsResults<Item> FindItems(WellKnownFolderName parentFolderName, SearchFilter searchFilter, ItemView view)
        {
            var results = new FindItemsResults<Item>();
            // The folder name and the view's property set are ignored, so every search runs over
            // this mailbox's calendar, while Exchange searches the folder that is named.
            foreach (var stored in Mailbox().All().Where(i => searchFilter == null || searchFilter.Matches(i)).Take(view.PageSize))
                results.Items.Add(new Appointment(this, stored, null));
            return results;
        }
    }

    public class NameResolution
    {
        public EmailAddress Mailbox { get; internal set; }
    }

    public class NameResolutionCollection : IEnumerable<NameResolution>
    {
        private readonly List<NameResolution> _items = new List<NameResolution>();
        internal void Add(NameResolution n) => _items.Add(n);
        public int Count => _items.Count;
        public IEnumerator<NameResolution> GetEnumerator() => _items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class EmailAddress
    {
        public string Name { get; set; }
        public string Address { get; set; }
        public string RoutingType { get; set; }
        public MailboxType? MailboxType { get; set; }
    }

    public class Attendee : EmailAddress { }

    public class AttendeeCollection : Collection<Attendee> { }

    public class FolderId
    {
        public FolderId(WellKnownFolderName folderName) { }
    }

    public class Folder
    {
        private readonly ExchangeService _service;
        private Folder(ExchangeService service) { _service = service; }

        public static Folder Bind(ExchangeService service, WellKnownFolderName name)
        {
            service.Mailbox();
            return new Folder(service);
        }

        public FindItemsResults<Item> FindItems(SearchFilter searchFilter, ItemView view) => _service.FindItems(WellKnownFolderName.Calendar, searchFilter, view);
    }

    public class ItemId
    {
        public ItemId(string uniqueId) { UniqueId = uniqueId; }
        public string UniqueId { get; }
        public override string ToString() => UniqueId;
        public static implicit operator ItemId(string uniqueId) => new ItemId(uniqueId);
    }

    public class ItemChange
    {
        public ChangeType ChangeType { get; internal set; }
        public ItemId ItemId { get; internal set; }
    }

    public class ChangeCollection<TChange> : IEnumerable<TChange>
    {
        internal readonly List<TChange> Changes = new List<TChange>();
        public int Count => Changes.Count;
        public string SyncState { get; internal set; }
        public bool MoreChangesAvailable { get; internal set; }
        public IEnumerator<TChange> GetEnumerator() => Changes.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class FindItemsResults<TItem> : IEnumerable<TItem>
    {
        public Collection<TItem> Items { get; } = new Collection<TItem>();
        public IEnumerator<TItem> GetEnumerator() => Items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public abstract class PropertyDefinitionBase { }

    public class PropertyDefinition : PropertyDefinitionBase
    {
        internal PropertyDefinition() { }
    }

    public static class ItemSchema
    {
        public static readonly PropertyDefinition DateTimeCreated = new PropertyDefinition();
        public static readonly PropertyDefinition LastModifiedTime = new PropertyDefinition();
    }

    public class ExtendedPropertyDefinition : PropertyDefinitionBase
    {
        public ExtendedPropertyDefinition(Guid propertySetId, string name, MapiPropertyType mapiType)
        {
            Key = propertySetId.ToString("D") + "/" + name;
            Name = name;
            MapiType = mapiType;
        }

        public ExtendedPropertyDefinition(DefaultExtendedPropertySet propertySet, int id, MapiPropertyType mapiType)
        {
            Key = propertySet + "/0x" + id.ToString("x");
            MapiType = mapiType;
        }

        public string Name { get; }
        internal string Key { get; }
        internal MapiPropertyType MapiType { get; }
    }

    public class ExtendedProperty
    {
        internal ExtendedProperty(ExtendedPropertyDefinition definition, object value) { PropertyDefinition = definition; Value = value; }
        public ExtendedPropertyDefinition PropertyDefinition { get; }
        public object Value { get; internal set; }
    }

    public class ExtendedPropertyCollection : IEnumerable<ExtendedProperty>
    {
        internal readonly List<ExtendedProperty> Items = new List<ExtendedProperty>();
        public int Count => Items.Count;
        public IEnumerator<ExtendedProperty> GetEnumerator() => Items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
        internal ExtendedProperty Find(string key) => Items.FirstOrDefault(p => p.PropertyDefinition.Key == key);
    }

    public class PropertySet
    {
        internal readonly List<PropertyDefinitionBase> Definitions;
        public PropertySet(BasePropertySet basePropertySet, params PropertyDefinitionBase[] additionalProperties)
        {
            Definitions = additionalProperties.ToList();
        }
        public void Add(PropertyDefinitionBase property) => Definitions.Add(property);
        public BodyType? RequestedBodyType { get; set; }
    }

    public class ItemView
    {
        private readonly int _pageSize;
        public ItemView(int pageSize) { _pageSize = pageSize; }
        public PropertySet PropertySet { get; set; }
        internal int PageSize => _pageSize;
    }

    public abstract class SearchFilter
    {
        internal abstract bool Matches(StoredItem item);

        public class IsEqualTo : SearchFilter
        {
            private readonly ExtendedPropertyDefinition _property;
            private readonly string _value;
            public IsEqualTo(PropertyDefinitionBase propertyDefinition, object value)
            {
                // Only extended property definitions work in this stub: any other definition, such
                // as one from ItemSchema, throws InvalidCastException here, while the EWS Managed
                // API also filters on schema properties.
                _property = (ExtendedPropertyDefinition)propertyDefinition;
                _value = Convert.ToString(value);
            }
            internal override bool Matches(StoredItem item) =>
                item.Properties.TryGetValue(_property.Key, out var stored) && stored.Value == _value;
        }
    }

    public class MessageBody
    {
        public MessageBody(BodyType bodyType, string text) { BodyType = bodyType; Text = text; }
        public BodyType BodyType { get; }
        public string Text { get; }
    }

    public class PersonaPostalAddress
    {
        public string Street { get; set; }
        public string PostalCode { get; set; }
        public string City { get; set; }
    }

    public class EnhancedLocation
    {
        public EnhancedLocation(string displayName) { DisplayName = displayName; }
        public string DisplayName { get; }
        public PersonaPostalAddress PersonaPostalAddress { get; } = new PersonaPostalAddress();
    }
}
