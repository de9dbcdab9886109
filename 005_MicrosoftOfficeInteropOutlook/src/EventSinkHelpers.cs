// The sink helpers that the explorer, folders and shortcut providers create but no file declared,
// written like the other *_SinkHelper classes: one public delegate field per event, set by the
// provider after Advise, and a cookie for Unadvise.
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// No class interface is generated, so a COM source holding this sink can call it only through
    /// the ExplorerEvents dispinterface. The delegate fields are public so the provider can fill
    /// one of them after Advise.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ExplorerEvents_SinkHelper : ExplorerEvents
    {
        public ExplorerEvents_CloseEventHandler m_CloseDelegate;
        public ExplorerEvents_SelectionChangeEventHandler m_SelectionChangeDelegate;
        public ExplorerEvents_DeactivateEventHandler m_DeactivateDelegate;
        public ExplorerEvents_BeforeViewSwitchEventHandler m_BeforeViewSwitchDelegate;
        public ExplorerEvents_ViewSwitchEventHandler m_ViewSwitchDelegate;
        public ExplorerEvents_BeforeFolderSwitchEventHandler m_BeforeFolderSwitchDelegate;
        public ExplorerEvents_FolderSwitchEventHandler m_FolderSwitchDelegate;
        public ExplorerEvents_ActivateEventHandler m_ActivateDelegate;
        /// <summary>
        /// The provider stores the cookie from Advise here and passes it to Unadvise when the
        /// matching handler is removed.
        /// </summary>
        public int m_dwCookie;

        public void Close()
        {
            // Advise subscribes the sink to every ExplorerEvents member, but the provider fills
            // only one field. Calls to the other seven methods find null and return. The check
            // also covers an event that arrives between Advise and the field assignment.
            if (m_CloseDelegate != null)
            {
                m_CloseDelegate();
            }
        }

        public void SelectionChange()
        {
            if (m_SelectionChangeDelegate != null)
            {
                m_SelectionChangeDelegate();
            }
        }

        public void Deactivate()
        {
            if (m_DeactivateDelegate != null)
            {
                m_DeactivateDelegate();
            }
        }

        /// <summary>
        /// Cancel reaches the handler by reference, so whatever the handler assigns is what the
        /// source reads back. With no handler, the incoming value returns untouched.
        /// </summary>
        public void BeforeViewSwitch(object NewView, ref bool Cancel)
        {
            if (m_BeforeViewSwitchDelegate != null)
            {
                m_BeforeViewSwitchDelegate(NewView, ref Cancel);
            }
        }

        public void ViewSwitch()
        {
            if (m_ViewSwitchDelegate != null)
            {
                m_ViewSwitchDelegate();
            }
        }

        public void BeforeFolderSwitch(object NewFolder, ref bool Cancel)
        {
            if (m_BeforeFolderSwitchDelegate != null)
            {
                m_BeforeFolderSwitchDelegate(NewFolder, ref Cancel);
            }
        }

        public void FolderSwitch()
        {
            if (m_FolderSwitchDelegate != null)
            {
                m_FolderSwitchDelegate();
            }
        }

        public void Activate()
        {
            if (m_ActivateDelegate != null)
            {
                m_ActivateDelegate();
            }
        }

        /// <summary>
        /// Only code in this assembly can create a sink. The assignments restate the defaults:
        /// cookie 0 and every delegate null.
        /// </summary>
        internal ExplorerEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_CloseDelegate = null;
            m_SelectionChangeDelegate = null;
            m_DeactivateDelegate = null;
            m_BeforeViewSwitchDelegate = null;
            m_ViewSwitchDelegate = null;
            m_BeforeFolderSwitchDelegate = null;
            m_FolderSwitchDelegate = null;
            m_ActivateDelegate = null;
        }
    }

    /// <summary>
    /// Same pattern for the folders source. Each method forwards only when its field is set, so a
    /// sink with one field filled passes on just that event.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class FoldersEvents_SinkHelper : FoldersEvents
    {
        public FoldersEvents_FolderRemoveEventHandler m_FolderRemoveDelegate;
        public FoldersEvents_FolderChangeEventHandler m_FolderChangeDelegate;
        public FoldersEvents_FolderAddEventHandler m_FolderAddDelegate;
        public int m_dwCookie;

        public void FolderRemove()
        {
            if (m_FolderRemoveDelegate != null)
            {
                m_FolderRemoveDelegate();
            }
        }

        public void FolderChange(MAPIFolder Folder)
        {
            if (m_FolderChangeDelegate != null)
            {
                // Folder is forwarded as received. The sink neither checks it for null nor
                // releases it.
                m_FolderChangeDelegate(Folder);
            }
        }

        public void FolderAdd(MAPIFolder Folder)
        {
            if (m_FolderAddDelegate != null)
            {
                m_FolderAddDelegate(Folder);
            }
        }

        internal FoldersEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_FolderRemoveDelegate = null;
            m_FolderChangeDelegate = null;
            m_FolderAddDelegate = null;
        }
    }

    /// <summary>
    /// Same pattern for shortcut events. Both Before methods hand Cancel to the handler by
    /// reference.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class OutlookBarShortcutsEvents_SinkHelper : OutlookBarShortcutsEvents
    {
        public OutlookBarShortcutsEvents_BeforeShortcutRemoveEventHandler m_BeforeShortcutRemoveDelegate;
        public OutlookBarShortcutsEvents_BeforeShortcutAddEventHandler m_BeforeShortcutAddDelegate;
        public OutlookBarShortcutsEvents_ShortcutAddEventHandler m_ShortcutAddDelegate;
        public int m_dwCookie;

        public void BeforeShortcutRemove(OutlookBarShortcut Shortcut, ref bool Cancel)
        {
            if (m_BeforeShortcutRemoveDelegate != null)
            {
                m_BeforeShortcutRemoveDelegate(Shortcut, ref Cancel);
            }
        }

        public void BeforeShortcutAdd(ref bool Cancel)
        {
            if (m_BeforeShortcutAddDelegate != null)
            {
                // With no handler, Cancel keeps the value the source passed in.
                m_BeforeShortcutAddDelegate(ref Cancel);
            }
        }

        public void ShortcutAdd(OutlookBarShortcut NewShortcut)
        {
            if (m_ShortcutAddDelegate != null)
            {
                m_ShortcutAddDelegate(NewShortcut);
            }
        }

        /// <summary>
        /// Starts unadvised, with all three delegates null, until its creator sets a field and the
        /// cookie.
        /// </summary>
        internal OutlookBarShortcutsEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_BeforeShortcutRemoveDelegate = null;
            m_BeforeShortcutAddDelegate = null;
            m_ShortcutAddDelegate = null;
        }
    }
}
