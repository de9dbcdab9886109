// A stand-in for Microsoft Outlook, used to run and test this suite's Outlook contact import
// (001_BeldeBex frmVelvidexUserOutlookImport.vb). It is not Outlook: it holds no mail store and
// talks to no MAPI provider. GetNamespace("MAPI") gives a namespace with one root folder,
// "Personal Folders", holding a "Contacts" folder, which is also the default contacts folder. That
// folder holds the contacts read from the file named by the environment variable
// OUTLOOK_CONTACTS_FILE (see ContactsFile.cs); with the variable unset or empty it is empty.
namespace Microsoft.Office.Interop.Outlook
{
    using System;
    using System.Collections;
    using System.Collections.Generic;

    public class ApplicationClass : Application
    {
        private StandInNameSpace mapi;

        public NameSpace GetNamespace(string Type)
        {
            if (!string.Equals(Type, "MAPI", StringComparison.OrdinalIgnoreCase))
            {
                throw new ArgumentException("The Outlook stand-in supports only the \"MAPI\" namespace.", "Type");
            }
            // The contacts file is read once, on the first call.
            return mapi ?? (mapi = new StandInNameSpace(ContactsFile.Load()));
        }
    }

    internal sealed class StandInNameSpace : NameSpace
    {
        private readonly StandInFolder contacts;
        private readonly StandInFolders roots;

        internal StandInNameSpace(IList<object> contactItems)
        {
            contacts = new StandInFolder("Contacts", contactItems, new MAPIFolder[0]);
            roots = new StandInFolders(new MAPIFolder[] { new StandInFolder("Personal Folders", new object[0], new MAPIFolder[] { contacts }) });
        }

        public Folders Folders { get { return roots; } }

        public MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType)
        {
            if (FolderType != OlDefaultFolders.olFolderContacts)
            {
                throw new ArgumentException("The Outlook stand-in has only the Contacts default folder.", "FolderType");
            }
            return contacts;
        }

        // The stand-in never raises namespace events.
        public event NameSpaceEvents_AutoDiscoverCompleteEventHandler AutoDiscoverComplete { add { } remove { } }
        public event NameSpaceEvents_OptionsPagesAddEventHandler OptionsPagesAdd { add { } remove { } }
    }

    internal sealed class StandInFolder : MAPIFolder
    {
        private readonly string name;
        private readonly StandInItems items;
        private readonly StandInFolders folders;

        internal StandInFolder(string name, IList<object> items, IList<MAPIFolder> subFolders)
        {
            this.name = name;
            this.items = new StandInItems(items);
            this.folders = new StandInFolders(subFolders);
        }

        public string Name { get { return name; } }
        public Items Items { get { return items; } }
        public Folders Folders { get { return folders; } }
    }

    internal sealed class StandInFolders : Folders
    {
        private readonly IList<MAPIFolder> folders;

        internal StandInFolders(IList<MAPIFolder> folders) { this.folders = folders; }

        public IEnumerator GetEnumerator() { return folders.GetEnumerator(); }

        // The stand-in's folders never change, so these events never fire.
        public event FoldersEvents_FolderAddEventHandler FolderAdd { add { } remove { } }
        public event FoldersEvents_FolderChangeEventHandler FolderChange { add { } remove { } }
        public event FoldersEvents_FolderRemoveEventHandler FolderRemove { add { } remove { } }
    }

    internal sealed class StandInItems : Items
    {
        private readonly IList<object> items;

        internal StandInItems(IList<object> items) { this.items = items; }

        public int Count { get { return items.Count; } }

        /// <summary>
        /// Index is one-based, as in Outlook.
        /// </summary>
        public object Item(object Index)
        {
            int index = Convert.ToInt32(Index);
            if (index < 1 || index > items.Count)
            {
                throw new ArgumentOutOfRangeException("Index", Index, "There is no item with this index.");
            }
            return items[index - 1];
        }
    }
}
