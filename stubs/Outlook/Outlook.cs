// Stand-in for the Outlook program (Microsoft.Office.Interop.Outlook, a mail client reached over COM, not
// to be had): the default contacts folder is kept in a local XML file, named by the appSetting
// "OutlookContactsFile" (else Outlook/contacts.xml in the user's local application data). Items can be
// found by a "[Property] = 'value'" filter, added, changed and saved.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlDefaultFolders { olFolderContacts = 10 }
    public enum OlUserPropertyType { olText = 1 }

    public class Application
    {
        /// <summary>
        /// The type argument is ignored here; Outlook accepts only "MAPI".
        /// </summary>
        public NameSpace GetNamespace(string type) { return new NameSpace(); }
    }

    public class NameSpace
    {
        public void Logon() { }
        public void Logoff() { }
        /// <summary>
        /// Any folder constant gives the contacts file here, and each call reloads it into a new
        /// item list that no other folder object shares, whereas Outlook returns the requested
        /// default folder of one store.
        /// </summary>
        public MAPIFolder GetDefaultFolder(OlDefaultFolders folder) { return new MAPIFolder(); }
    }

    public class MAPIFolder
    {
        internal readonly string File;
        internal MAPIFolder()
        {
            File = ConfigurationManager.AppSettings["OutlookContactsFile"]
                   ?? Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Outlook", "contacts.xml");
            Items = new Items(this);
            if (System.IO.File.Exists(File))
                foreach (XElement e in XDocument.Load(File).Root.Elements("Contact"))
                    Items.list.Add(new ContactItem(this, e.Elements().ToDictionary(p => p.Name.LocalName, p => p.Value)));
        }
        public Items Items { get; private set; }

        internal void Store()
        {
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(File)));
            new XDocument(new XElement("Contacts", Items.list.Where(c => c.saved).Select(c =>
                new XElement("Contact", c.values.Select(v => new XElement(v.Key, v.Value)))))).Save(File);
        }
    }

    public class Items
    {
        readonly MAPIFolder folder;
        internal readonly List<ContactItem> list = new List<ContactItem>();
        internal Items(MAPIFolder f) { folder = f; }

        public int Count { get { return list.Count; } }
        /// <summary>
        /// The new item joins the list at once but stays unsaved, so Count includes it while Find
        /// skips it and Store omits it until Save; Outlook puts a new item into the folder only
        /// when it is saved.
        /// </summary>
        public object Add() { var c = new ContactItem(folder, new Dictionary<string, string>()); list.Add(c); return c; }

        /// <summary>Sorts by "[Property]".</summary>
        public void Sort(string property)
        {
            string p = property.Trim('[', ']');
            list.Sort((a, b) => string.CompareOrdinal(a.Get(p), b.Get(p)));
        }

        /// <summary>First item matching "[Property] = 'value'", else null.</summary>
        public object Find(string filter)
        {
            int eq = filter.IndexOf('=');
            string p = filter.Substring(0, eq).Trim().Trim('[', ']');
            string v = filter.Substring(eq + 1).Trim().Trim('\'').Replace("''", "'");
            return list.FirstOrDefault(c => c.saved && c.Get(p) == v);
        }
    }

    public class ContactItem
    {
        readonly MAPIFolder folder;
        internal readonly Dictionary<string, string> values;
        internal bool saved;
        internal ContactItem(MAPIFolder f, Dictionary<string, string> v) { folder = f; values = v; saved = v.Count > 0; UserProperties = new UserProperties(this); }

        internal string Get(string name) { string v; return values.TryGetValue(name, out v) ? v : ""; }
        internal void Set(string name, string value) { values[name] = value ?? ""; }

        public UserProperties UserProperties { get; private set; }
        public string Title { get { return Get("Title"); } set { Set("Title", value); } }
        public string FirstName { get { return Get("FirstName"); } set { Set("FirstName", value); } }
        public string LastName { get { return Get("LastName"); } set { Set("LastName", value); } }
        public string CompanyName { get { return Get("CompanyName"); } set { Set("CompanyName", value); } }
        public string BusinessAddressStreet { get { return Get("BusinessAddressStreet"); } set { Set("BusinessAddressStreet", value); } }
        public string BusinessAddressPostalCode { get { return Get("BusinessAddressPostalCode"); } set { Set("BusinessAddressPostalCode", value); } }
        public string BusinessAddressCity { get { return Get("BusinessAddressCity"); } set { Set("BusinessAddressCity", value); } }
        public string BusinessTelephoneNumber { get { return Get("BusinessTelephoneNumber"); } set { Set("BusinessTelephoneNumber", value); } }
        public string BusinessFaxNumber { get { return Get("BusinessFaxNumber"); } set { Set("BusinessFaxNumber", value); } }
        public string BusinessHomePage { get { return Get("BusinessHomePage"); } set { Set("BusinessHomePage", value); } }
        public string MobileTelephoneNumber { get { return Get("MobileTelephoneNumber"); } set { Set("MobileTelephoneNumber", value); } }
        public string Email1Address { get { return Get("Email1Address"); } set { Set("Email1Address", value); } }
        public string Email1DisplayName { get { return Get("Email1DisplayName"); } set { Set("Email1DisplayName", value); } }
        public string Body { get { return Get("Body"); } set { Set("Body", value); } }
        public string User4 { get { return Get("User4"); } set { Set("User4", value); } }

        public void Save() { saved = true; folder.Store(); }
    }

    public class UserProperties
    {
        readonly ContactItem item;
        internal UserProperties(ContactItem i) { item = i; }
        public UserProperty Find(string name) { return item.values.ContainsKey("User." + name) ? new UserProperty(item, name) : null; }
        public UserProperty Add(string name, OlUserPropertyType type) { item.Set("User." + name, ""); return new UserProperty(item, name); }
    }

    public class UserProperty
    {
        readonly ContactItem item; readonly string name;
        internal UserProperty(ContactItem i, string n) { item = i; name = n; }
        public string Name { get { return name; } }
        public object Value { get { return item.Get("User." + name); } set { item.Set("User." + name, Convert.ToString(value)); } }
    }
}
