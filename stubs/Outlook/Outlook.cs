// Stand-in for Microsoft.Office.Interop.Outlook (the Outlook primary interop assembly and the Outlook program
// behind it), with only the types and members DraveVel and RalnoTor use. Outlook itself can't be had, so:
// - the mail folders are plain folders of .eml files under one root: the appSettings key "OutlookMailFolder"
//   of the program's .config, else "Mail" beside the program; the inbox is <root>\Inbox, sent mail goes to
//   <root>\Outbox;
// - a mail item is composed and read through MimeKit; Send writes it as .eml into the outbox, SaveAs writes
//   the item as MIME, CreateItemFromTemplate reads a MIME file (the binary .msg format of real Outlook is not read);
// - Display shows a small compose form; a PST store is a plain, empty store (no PST is read).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olMailItem = 0 }

    public enum OlDefaultFolders { olFolderInbox = 6 }

    public enum OlMailRecipientType { olOriginator = 0, olTo = 1, olCC = 2, olBCC = 3 }

    public enum OlInspectorClose { olSave = 0, olDiscard = 1, olPromptForSave = 2 }

    public delegate void ItemEvents_10_SendEventHandler(ref bool Cancel);

    public delegate void ItemEvents_10_CloseEventHandler(ref bool Cancel);

    [ComVisible(true)]
    [ProgId("Outlook.Application")]
    public class Application
    {
        private readonly NameSpace session = new NameSpace();

        public NameSpace Session => session;

        public object CreateItem(OlItemType ItemType) => new MailItemClass();

        public object CreateItemFromTemplate(string TemplatePath, object InFolder = null) => MailItemClass.Load(TemplatePath);

        public NameSpace GetNamespace(string Type) => session;

        public Explorer ActiveExplorer() => new Explorer();
    }

    public class ApplicationClass : Application
    {
    }

    internal static class MailStore
    {
        internal static string Root
        {
            get
            {
                string root = ConfigurationManager.AppSettings["OutlookMailFolder"];
                if (string.IsNullOrEmpty(root))
                    root = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Mail");
                return root;
            }
        }

        internal static string Folder(string name)
        {
            string path = Path.Combine(Root, name);
            Directory.CreateDirectory(path);
            return path;
        }
    }

    public class _NameSpace
    {
        private readonly Folders stores = new Folders();

        internal _NameSpace()
        {
            var mail = new MAPIFolder("Mail", null);
            mail.Folders.Add(new MAPIFolder("Inbox", "Inbox"));
            mail.Folders.Add(new MAPIFolder("Outbox", "Outbox"));
            stores.Add(mail);
        }

        public Recipient CurrentUser => new Recipient(Environment.UserName, MailItemClass.DefaultSenderAddress, OlMailRecipientType.olOriginator);

        public Folders Folders => stores;

        public MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType)
        {
            return stores[0].Folders[0];
        }

        // A PST file can't be read here: the store is added empty, named after the file, with an Inbox.
        public void AddStore(object Store)
        {
            var store = new MAPIFolder(Path.GetFileNameWithoutExtension(Convert.ToString(Store)), null);
            store.Folders.Add(new MAPIFolder("Inbox", null));
            stores.Add(store);
        }

        public void RemoveStore(MAPIFolder Folder)
        {
            stores.RemoveAll(store => store == Folder || store.Folders.Contains(Folder));
        }
    }

    public class NameSpace : _NameSpace
    {
    }

    public class Folders : List<MAPIFolder>
    {
    }

    public class MAPIFolder
    {
        private readonly string folderName;

        internal MAPIFolder(string name, string folderName)
        {
            Name = name;
            this.folderName = folderName;
        }

        public string Name { get; set; }

        public Folders Folders { get; } = new Folders();

        // The .eml files of the folder, oldest first.
        public Items Items
        {
            get
            {
                var items = new Items();
                if (folderName != null)
                {
                    foreach (var file in new DirectoryInfo(MailStore.Folder(folderName)).GetFiles("*.eml").OrderBy(f => f.LastWriteTime))
                        items.Add(MailItemClass.Load(file.FullName, true));
                }
                return items;
            }
        }
    }

    public class Items
    {
        private readonly List<object> list = new List<object>();

        internal void Add(object item) => list.Add(item);

        public int Count => list.Count;

        [IndexerName("Item")]
        public object this[object Index] => list[Convert.ToInt32(Index) - 1];
    }

    public class Explorer
    {
        // No Outlook window exists here, so nothing is ever selected.
        public Selection Selection { get; } = new Selection();
    }

    public class Selection
    {
        private readonly List<object> list = new List<object>();

        [IndexerName("Item")]
        public object this[object Index] => list[Convert.ToInt32(Index) - 1];
    }

    public class Recipient
    {
        internal Recipient(string name, string address, OlMailRecipientType type)
        {
            Name = name;
            Address = address;
            Type = (int)type;
        }

        public string Name { get; }
        public string Address { get; }
        public int Type { get; }
    }

    public class Recipients : IEnumerable
    {
        internal readonly List<Recipient> List = new List<Recipient>();

        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public class Attachment
    {
        internal Attachment(string fileName, byte[] data)
        {
            FileName = fileName;
            Data = data;
        }

        internal byte[] Data { get; }

        public string FileName { get; }

        public void SaveAsFile(string Path) => File.WriteAllBytes(Path, Data);
    }

    public class Attachments : IEnumerable
    {
        internal readonly List<Attachment> List = new List<Attachment>();

        public int Count => List.Count;

        // The file is read when added, as Outlook copies it into the item.
        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            string path = Convert.ToString(Source);
            var attachment = new Attachment(DisplayName as string ?? System.IO.Path.GetFileName(path), File.ReadAllBytes(path));
            List.Add(attachment);
            return attachment;
        }

        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public interface _MailItem
    {
        string Subject { get; set; }
        string To { get; set; }
        string CC { get; set; }
        string Body { get; set; }
        string HTMLBody { get; set; }
        string SenderName { get; }
        string SenderEmailAddress { get; }
        string EntryID { get; }
        bool UnRead { get; set; }
        DateTime ReceivedTime { get; }
        DateTime SentOn { get; }
        string MessageClass { get; set; }
        Attachments Attachments { get; }
        Recipients Recipients { get; }
        void Display(object Modal = null);
        void Send();
        void SaveAs(string Path, object Type = null);
        void Close(OlInspectorClose SaveMode);
    }

    public interface ItemEvents_10_Event
    {
        event ItemEvents_10_SendEventHandler Send;
        event ItemEvents_10_CloseEventHandler Close;
    }

    // As in the interop assembly, the CoClass makes VB look up Send and Close as methods in calls and as
    // events in Handles clauses.
    [CoClass(typeof(MailItemClass))]
    public interface MailItem : _MailItem, ItemEvents_10_Event
    {
    }
}
