/*
 * Lets .NET code subscribe to a COM object's folder add, change and remove events through the
 * standard connection-point protocol. The constructor keeps the object's connection-point
 * container, and the first handler added for any of the three events looks up one shared
 * connection point. Each added handler gets its own sink helper and its own Advise cookie, and the
 * helpers are kept in one list shared by all three events. Removing a handler unadvises its
 * helper, and removing the last one releases the connection point so a later add starts over. All
 * add and remove accessors lock on this instance, so the list and connection point change only
 * under that lock.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;

    internal sealed partial class FoldersEvents_EventProvider :
        FoldersEvents_Event,
        System.IDisposable
    {
        /// <summary>
        /// Set once by the constructor and used only by Init to find the connection point; nothing
        /// here releases it.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// One entry per live subscription across all three events; null before the first add and
        /// again after the last remove, and always non-null while m_ConnectionPoint is non-null.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;

            /// <summary>
            /// Null means not yet looked up or already released; the add accessors use this null
            /// check to decide whether Init must run.
            /// </summary>
            private UCOMIConnectionPoint m_ConnectionPoint;

            /// <summary>
            /// Called only from the add accessors under the instance lock, and only while
            /// m_ConnectionPoint is null, so replacing the list here never discards live helpers.
            /// </summary>
            private void Init()
            {
                UCOMIConnectionPoint tmpConnectionPoint = null;
                // Interface ID of the event interface whose connection point is requested from the
                // container.
                Guid tmpIID = new Guid(0x00063076, 0, 0, 0xc0, 0, 0, 0, 0, 0, 0, 0x46);
                // If this throws, m_ConnectionPoint stays null and the add that called Init fails
                // with nothing recorded.
                m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
                m_ConnectionPoint = tmpConnectionPoint;
                m_aEventSinkHelpers = new ArrayList();
            }

            public event FoldersEvents_FolderRemoveEventHandler FolderRemove
            {
                add
                {
                    // The same lock guards all six accessors, because they share the one
                    // connection point and list.
                    System.Threading.Monitor.Enter(this);
                    try
                    {
                        if(null == m_ConnectionPoint)
                        {
                            Init();
                        }
                        // A new helper per add, even for a handler already added, so adding one
                        // handler twice gives two cookies and two callbacks.
                        FoldersEvents_SinkHelper tmpSinkHelper = new FoldersEvents_SinkHelper();
                        int tmpCookie;
                        // If Advise throws, the helper is never put in the list, so there is no
                        // entry whose cookie was never issued.
                        m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                        // The cookie is the only key Unadvise accepts, so it must be stored with
                        // the helper for the remove accessor to find.
                        tmpSinkHelper.m_dwCookie = tmpCookie;
                        tmpSinkHelper.m_FolderRemoveDelegate = value;
                        // The list also holds a reference to each advised helper for as long as it
                        // is subscribed.
                        m_aEventSinkHelpers.Add(tmpSinkHelper);
                    }
                    finally
                    {
                        System.Threading.Monitor.Exit(this);
                    }
                }
                remove
                {
                    System.Threading.Monitor.Enter(this);
                    try
                    {
                        // Before the first add, or after the last sink was removed, the list is
                        // null and counts as empty.
                        int intCount = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                        int intCounter = 0;
                        if(0<intCount)
                        {
                            do
                            {
                                FoldersEvents_SinkHelper tmpSinkHelper = (FoldersEvents_SinkHelper)m_aEventSinkHelpers[intCounter];
                                // Only the field for this event is checked, so helpers for
                                // FolderChange or FolderAdd are skipped; delegate Equals matches
                                // the same method on the same target.
                                if ((null != tmpSinkHelper.m_FolderRemoveDelegate) && (tmpSinkHelper.m_FolderRemoveDelegate.Equals(value)))
                                {
                                    // Example: list [addHelper, removeHelper], removing the
                                    // FolderRemove handler gives intCount 2, skips index 0,
                                    // matches index 1 and keeps the connection point because
                                    // intCount is above 1.
                                    m_aEventSinkHelpers.RemoveAt(intCounter);
                                    m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                                    // intCount is the count taken before RemoveAt, so 1 here means
                                    // the list is now empty and the connection point is released.
                                    if(intCount <= 1)
                                    {
                                        Marshal.ReleaseComObject(m_ConnectionPoint);
                                        m_ConnectionPoint = null;
                                        m_aEventSinkHelpers = null;
                                    }
                                    // Only the first matching helper is removed per call; removing
                                    // a handler that was never added leaves everything unchanged.
                                    break;
                                }
                                ++intCounter;
                            } while(intCounter < intCount);
                        }
                    }
                    finally
                    {
                        System.Threading.Monitor.Exit(this);
                    }
                }
            }

            /// <summary>
            /// Same scheme as FolderRemove, with the delegate stored in the helper's FolderChange
            /// field.
            /// </summary>
            public event FoldersEvents_FolderChangeEventHandler FolderChange
            {
                add
                {
                    System.Threading.Monitor.Enter(this);
                    try
                    {
                        if(null == m_ConnectionPoint)
                        {
                            Init();
                        }
                        // Each FolderChange subscription gets its own helper and cookie in the
                        // shared list.
                        FoldersEvents_SinkHelper tmpSinkHelper = new FoldersEvents_SinkHelper();
                        int tmpCookie;
                        m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                        tmpSinkHelper.m_dwCookie = tmpCookie;
                        tmpSinkHelper.m_FolderChangeDelegate = value;
                        m_aEventSinkHelpers.Add(tmpSinkHelper);
                    }
                    finally
                    {
                        System.Threading.Monitor.Exit(this);
                    }
                }
                remove
                {
                    System.Threading.Monitor.Enter(this);
                    try
                    {
                        // The count covers helpers of all three events, so a FolderChange remove
                        // keeps the connection point while helpers of other events remain.
                        int intCount = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                        int intCounter = 0;
                        if(0<intCount)
                        {
                            do
                            {
                                FoldersEvents_SinkHelper tmpSinkHelper = (FoldersEvents_SinkHelper)m_aEventSinkHelpers[intCounter];
                                if ((null != tmpSinkHelper.m_FolderChangeDelegate) && (tmpSinkHelper.m_FolderChangeDelegate.Equals(value)))
                                {
                                    m_aEventSinkHelpers.RemoveAt(intCounter);
                                    m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                                    // intCount was read before RemoveAt, so a value of 1 means
                                    // this was the last helper of any event.
                                    if(intCount <= 1)
                                    {
                                        Marshal.ReleaseComObject(m_ConnectionPoint);
                                        m_ConnectionPoint = null;
                                        m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                                ++intCounter;
                            } while(intCounter < intCount);
                        }
                    }
                    finally
                    {
                        System.Threading.Monitor.Exit(this);
                    }
                }
            }

            /// <summary>
            /// Same scheme as FolderRemove, with the delegate stored in the helper's FolderAdd
            /// field.
            /// </summary>
            public event FoldersEvents_FolderAddEventHandler FolderAdd
            {
                add
                {
                    System.Threading.Monitor.Enter(this);
                    try
                    {
                        if(null == m_ConnectionPoint)
                        {
                            Init();
                        }
                        FoldersEvents_SinkHelper tmpSinkHelper = new FoldersEvents_SinkHelper();
                        int tmpCookie;
                        m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                        tmpSinkHelper.m_dwCookie = tmpCookie;
                        tmpSinkHelper.m_FolderAddDelegate = value;
                        m_aEventSinkHelpers.Add(tmpSinkHelper);
                    }
                    finally
                    {
                        System.Threading.Monitor.Exit(this);
                    }
                }
                remove
                {
                    System.Threading.Monitor.Enter(this);
                    try
                    {
                        int intCount = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                        int intCounter = 0;
                        if(0<intCount)
                        {
                            do
                            {
                                FoldersEvents_SinkHelper tmpSinkHelper = (FoldersEvents_SinkHelper)m_aEventSinkHelpers[intCounter];
                                // A null or unknown value matches no helper, so the loop ends
                                // without removing anything.
                                if ((null != tmpSinkHelper.m_FolderAddDelegate) && (tmpSinkHelper.m_FolderAddDelegate.Equals(value)))
                                {
                                    m_aEventSinkHelpers.RemoveAt(intCounter);
                                    m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                                    if(intCount <= 1)
                                    {
                                        Marshal.ReleaseComObject(m_ConnectionPoint);
                                        m_ConnectionPoint = null;
                                        m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                                ++intCounter;
                            } while(intCounter < intCount);
                        }
                    }
                    finally
                    {
                        System.Threading.Monitor.Exit(this);
                    }
                }
            }

        /// <summary>
        /// The argument is cast at once, so an object that doesn't implement the container
        /// interface fails here with InvalidCastException.
        /// </summary>
        public FoldersEvents_EventProvider(object pContainer)
        {
            m_ConnectionPointContainer = (UCOMIConnectionPointContainer)pContainer;
        }

        /// <summary>
        /// Only suppresses finalization; connection teardown happens in the remove accessors when
        /// the last helper goes.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }
}
