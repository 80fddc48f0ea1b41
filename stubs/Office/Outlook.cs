// Stand-in for Microsoft Outlook (Microsoft.Office.Interop.Outlook and CreateObject("Outlook.Application")):
// a host program that is not available here. A plain stand-in that keeps its folders, contacts and
// items in memory for the life of the process (every Application shares one store); text
// properties are "" when unset, as Outlook gives them. Sending a mail (Display) files it in the
// Drafts folder. The sender accounts are the SMTP addresses listed in the environment variable
// OUTLOOK_ACCOUNTS (separated by ';'), as a profile would list them.
// Only the members the program calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Outlook
{
    /// <summary>
    /// Keeps every folder, contact and item in one in-memory store for the process. Save files an
    /// item in its own folder, or in the default folder of its kind, which GetDefaultFolder creates
    /// on first use. Display on a mail does nothing more than save it to Drafts.
    /// </summary>
    public enum OlItemType { olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3, olDistributionListItem = 7 }
    public enum OlDefaultFolders { olFolderDeletedItems = 3, olFolderOutbox = 4, olFolderSentMail = 5, olFolderInbox = 6, olFolderCalendar = 9, olFolderContacts = 10, olFolderTasks = 13, olFolderDrafts = 16 }
    public enum OlMailRecipientType { olOriginator = 0, olTo = 1, olCC = 2, olBCC = 3 }
    public enum OlBodyFormat { olFormatUnspecified = 0, olFormatPlain = 1, olFormatHTML = 2, olFormatRichText = 3 }

    [ComVisible(true)]
    [ProgId("Outlook.Application")]
    public class Application
    {
        internal static readonly NameSpace Store = new NameSpace();

        public NameSpace Session { get { return Store; } }

        /// <summary>
        /// The type argument is ignored here, while Outlook supports only "MAPI".
        /// </summary>
        public NameSpace GetNamespace(string type) { return Store; }

        public object CreateItem(OlItemType itemType)
        {
            switch (itemType)
            {
                case OlItemType.olMailItem: return new MailItem();
                case OlItemType.olAppointmentItem: return new AppointmentItem();
                case OlItemType.olContactItem: return new ContactItem();
                case OlItemType.olTaskItem: return new TaskItem();
                case OlItemType.olDistributionListItem: return new DistListItem();
                // Outlook also creates notes, posts and journal items, but this stub throws for
                // those.
                default: throw new COMException("Item type not supported: " + itemType);
            }
        }
    }

    public class NameSpace
    {
        private readonly Dictionary<OlDefaultFolders, MAPIFolder> defaults = new Dictionary<OlDefaultFolders, MAPIFolder>();
        private Accounts accounts;

        public MAPIFolder GetDefaultFolder(OlDefaultFolders folder)
        {
            lock (defaults)
            {
                MAPIFolder f;
                if (!defaults.TryGetValue(folder, out f))
                {
                    f = new MAPIFolder(folder.ToString().Substring("olFolder".Length));
                    defaults[folder] = f;
                }
                return f;
            }
        }

        public Accounts Accounts
        {
            get
            {
                if (accounts == null)
                {
                    accounts = new Accounts();
                    string list = Environment.GetEnvironmentVariable("OUTLOOK_ACCOUNTS") ?? "";
                    foreach (string a in list.Split(new[] { ';', ',' }, StringSplitOptions.RemoveEmptyEntries))
                        accounts.List.Add(new Account(a.Trim()));
                }
                return accounts;
            }
        }

        /// <summary>
        /// The body is empty here, while Outlook ends the MAPI session.
        /// </summary>
        public void Logoff() { }
    }

    public class Account
    {
        internal Account(string smtp) { SmtpAddress = smtp; DisplayName = smtp; }
        public string SmtpAddress { get; private set; }
        public string DisplayName { get; private set; }
    }

    public class Accounts : IEnumerable
    {
        internal readonly List<Account> List = new List<Account>();
        public int Count { get { return List.Count; } }
        public IEnumerator GetEnumerator() { return List.GetEnumerator(); }
    }

    public class MAPIFolder
    {
        internal MAPIFolder(string name) { Name = name; Folders = new Folders(this); Items = new Items(this); }
        public string Name { get; set; } = "";
        public Folders Folders { get; private set; }
        public Items Items { get; private set; }
    }

    // 1-based, as Outlook's collections are.
    public class Folders : IEnumerable
    {
        private readonly List<MAPIFolder> list = new List<MAPIFolder>();
        private int cursor;
        internal Folders(MAPIFolder parent) { }
        public int Count { get { return list.Count; } }
        public MAPIFolder this[object index]
        {
          get
          {
            if (index is string)
            {
                foreach (var f in list) if (string.Equals(f.Name, (string)index, StringComparison.OrdinalIgnoreCase)) return f;
                throw new COMException("Folder not found: " + index);
            }
            int i = Convert.ToInt32(index);
            if (i < 1 || i > list.Count) throw new COMException("Index out of range: " + i);
            return list[i - 1];
          }
        }
        public MAPIFolder Add(string name)
        {
            foreach (var f in list)
                if (string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase)) throw new COMException("Folder exists: " + name);
            var folder = new MAPIFolder(name);
            list.Add(folder);
            return folder;
        }
        public MAPIFolder GetFirst() { cursor = 0; return list.Count > 0 ? list[0] : null; }
        public MAPIFolder GetNext() { cursor++; return cursor < list.Count ? list[cursor] : null; }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    public class Items : IEnumerable
    {
        private readonly MAPIFolder folder;
        internal readonly List<OutlookItem> List = new List<OutlookItem>();
        internal Items(MAPIFolder folder) { this.folder = folder; }
        public int Count { get { return List.Count; } }
        /// <summary>
        /// Only a 1-based number is accepted here. Outlook's Items also accepts a string, matched
        /// against the default property of its items.
        /// </summary>
        public object this[int index]
        {
            get
            {
                if (index < 1 || index > List.Count) throw new COMException("Index out of range: " + index);
                return List[index - 1];
            }
        }
        /// <summary>A new contact that is filed in this folder when saved.</summary>
        public object Add() { return new ContactItem { Folder = folder }; }

        /// <summary>The first item matching a filter "[Property] = 'value'", or Nothing.</summary>
        public object Find(string filter)
        {
            // Only one equality on one property is understood here, and any other filter throws.
            // Outlook's Find also takes AND, OR and comparison operators.
            Match m = Regex.Match(filter ?? "", @"^\s*\[(\w+)\]\s*=\s*'(.*)'\s*$");
            if (!m.Success) m = Regex.Match(filter ?? "", "^\\s*\\[(\\w+)\\]\\s*=\\s*\"(.*)\"\\s*$");
            if (!m.Success) throw new COMException("Filter not understood: " + filter);
            string property = m.Groups[1].Value, value = m.Groups[2].Value.Replace("''", "'");
            foreach (var item in List)
            {
                var p = item.GetType().GetProperty(property);
                if (p != null && string.Equals(Convert.ToString(p.GetValue(item, null)), value, StringComparison.OrdinalIgnoreCase)) return item;
            }
            return null;
        }
        public IEnumerator GetEnumerator() { return List.GetEnumerator(); }
    }

    public abstract class OutlookItem
    {
        internal MAPIFolder Folder;
        internal abstract OlDefaultFolders DefaultFolder { get; }
        public string Subject { get; set; } = "";
        public string Body { get; set; } = "";
        public string Categories { get; set; } = "";

        /// <summary>Files the item in its folder (once).</summary>
        public void Save()
        {
            MAPIFolder f = Folder ?? Application.Store.GetDefaultFolder(DefaultFolder);
            Folder = f;
            if (!f.Items.List.Contains(this)) f.Items.List.Add(this);
        }
    }

    public class ContactItem : OutlookItem
    {
        internal override OlDefaultFolders DefaultFolder { get { return OlDefaultFolders.olFolderContacts; } }
        public string FileAs { get; set; } = "";
        public string Title { get; set; } = "";
        public string FirstName { get; set; } = "";
        public string LastName { get; set; } = "";
        public string CompanyName { get; set; } = "";
        public string JobTitle { get; set; } = "";
        public string Language { get; set; } = "";
        public DateTime Birthday { get; set; } = new DateTime(4501, 1, 1);
        public string BusinessTelephoneNumber { get; set; } = "";
        public string Business2TelephoneNumber { get; set; } = "";
        public string BusinessFaxNumber { get; set; } = "";
        public string HomeTelephoneNumber { get; set; } = "";
        public string CompanyMainTelephoneNumber { get; set; } = "";
        public string MobileTelephoneNumber { get; set; } = "";
        public string AssistantTelephoneNumber { get; set; } = "";
        public string OtherTelephoneNumber { get; set; } = "";
        public string MailingAddressStreet { get; set; } = "";
        public string MailingAddressPostalCode { get; set; } = "";
        public string MailingAddressCity { get; set; } = "";
        public string BusinessAddressCountry { get; set; } = "";
        public string BusinessAddressPostOfficeBox { get; set; } = "";
        public string BusinessHomePage { get; set; } = "";
        public string WebPage { get; set; } = "";
        public string Email1Address { get; set; } = "";
        public string Email2Address { get; set; } = "";
        public string Email3Address { get; set; } = "";
    }

    public class AppointmentItem : OutlookItem
    {
        internal override OlDefaultFolders DefaultFolder { get { return OlDefaultFolders.olFolderCalendar; } }
        public DateTime Start { get; set; }
        public int Duration { get; set; }
        public bool ReminderSet { get; set; }
        public int ReminderMinutesBeforeStart { get; set; }
        public bool ReminderPlaySound { get; set; }
    }

    public class TaskItem : OutlookItem
    {
        internal override OlDefaultFolders DefaultFolder { get { return OlDefaultFolders.olFolderTasks; } }
        public DateTime StartDate { get; set; }
        public bool ReminderSet { get; set; }
        public DateTime ReminderTime { get; set; }
        public bool ReminderPlaySound { get; set; }
    }

    public class DistListItem : OutlookItem
    {
        internal override OlDefaultFolders DefaultFolder { get { return OlDefaultFolders.olFolderContacts; } }
        public string DLName { get; set; } = "";
        public List<Recipient> Members { get; } = new List<Recipient>();
        public void AddMembers(Recipients recipients)
        {
            foreach (Recipient r in recipients) Members.Add(r);
        }
    }

    public class Recipient
    {
        internal Recipient(string address) { Address = address; Name = address; Type = (int)OlMailRecipientType.olTo; }
        public string Address { get; private set; }
        public string Name { get; private set; }
        public int Type { get; set; }
        /// <summary>
        /// Here an address with an '@' after its first character counts as resolved, with no
        /// lookup. In Outlook, Resolved stays false until Resolve or ResolveAll succeeds against
        /// the address book.
        /// </summary>
        public bool Resolved { get { return Address != null && Address.IndexOf('@') > 0; } }
    }

    public class Recipients : IEnumerable
    {
        private readonly List<Recipient> list = new List<Recipient>();
        public int Count { get { return list.Count; } }
        public Recipient Add(string address)
        {
            var r = new Recipient(address);
            list.Add(r);
            return r;
        }
        /// <summary>True when every recipient is an e-mail address.</summary>
        public bool ResolveAll()
        {
            foreach (var r in list) if (!r.Resolved) return false;
            return true;
        }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    public class Attachments : IEnumerable
    {
        private readonly List<string> list = new List<string>();
        public int Count { get { return list.Count; } }
        public void Add(object source) { list.Add(Convert.ToString(source)); }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    public class MailItem : OutlookItem
    {
        internal override OlDefaultFolders DefaultFolder { get { return OlDefaultFolders.olFolderDrafts; } }
        public Recipients Recipients { get; } = new Recipients();
        public Attachments Attachments { get; } = new Attachments();
        public OlBodyFormat BodyFormat { get; set; } = OlBodyFormat.olFormatPlain;
        public string HTMLBody { get; set; } = "";
        public Account SendUsingAccount { get; set; }

        /// <summary>Shows the mail for sending: here it is filed in the Drafts folder.</summary>
        public void Display() { Display(false); }
        /// <summary>
        /// The modal flag is ignored and no window is shown.
        /// </summary>
        public void Display(bool modal) { Save(); }
    }
}
