/*
 * Lets managed code subscribe to three OutlookBarShortcutsEvents events by turning each added
 * handler into its own advised COM sink. All three events share one connection point and one list
 * of sink helpers. Both are created lazily by Init on the first add and dropped when the last sink
 * of any kind is removed, after which the next add looks the connection point up again. Every add
 * and remove locks the provider, so list changes, Advise and Unadvise never overlap. The
 * constructor only stores the container; no COM call happens until a handler is added.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System;
    using System.Runtime.InteropServices;
    using System.Collections;

    ///<summary>
    ///Helper class which implements the IOutlookBarShortcutsEvents connection point interface.
    ///A client implements the events to be sunk as a separate interface.  This implementation
    ///then calls the implementation provided by the client.  This single unmanaged port thus
    ///serves the same purpose as inheriting all the delegates.
    ///</summary>
	internal sealed partial class OutlookBarShortcutsEvents_EventProvider : OutlookBarShortcutsEvents_Event, IDisposable
    {
        /// <summary>
        /// Set by the constructor cast and used only by Init to find the connection point.
        /// </summary>
        UCOMIConnectionPointContainer m_ConnectionPointContainer = null;
        /// <summary>
        /// Holds sinks for all three events together; null before the first add and after the last
        /// remove.
        /// </summary>
        ArrayList m_aEventSinkHelpers = null;
        /// <summary>
        /// Non-null exactly while the list is non-null; the add methods use null here as the signal
        /// to run Init.
        /// </summary>
        UCOMIConnectionPoint m_ConnectionPoint = null;

        /// <summary>
        /// Looks up the connection point for the interface named by the IID below and starts an
        /// empty list; if FindConnectionPoint throws, both fields stay null and the next add tries
        /// again.
        /// </summary>
        private void Init()
        {
            UCOMIConnectionPoint tmpConnectionPoint = null;
			Guid tmpIID  = new Guid(new Byte[] {124,48,6,0,0,0,0,0,192,0,0,0,0,0,0,70});
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = tmpConnectionPoint;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        public void add_BeforeShortcutRemove(OutlookBarShortcutsEvents_BeforeShortcutRemoveEventHandler value)
        {
            lock (this)
            {
                if (null == m_ConnectionPoint)
                    Init();
                // Each handler gets a fresh sink with only this event's delegate set, so adding
                // the same handler twice creates two separate connections.
                OutlookBarShortcutsEvents_SinkHelper sinkHelper = new OutlookBarShortcutsEvents_SinkHelper();
                int cookie = 0;
                // The sink is advised before it goes into the list; if Advise throws, nothing is
                // recorded.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                // The cookie is kept on the sink so the matching remove can pass it to Unadvise.
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_BeforeShortcutRemoveDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }
        public void remove_BeforeShortcutRemove(OutlookBarShortcutsEvents_BeforeShortcutRemoveEventHandler value)
        {
            lock (this)
            {
                // count is read before any removal, so it still includes the sink being removed; a
                // null list gives 0 and the loop is skipped.
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; ++index)
                {
                    OutlookBarShortcutsEvents_SinkHelper sinkHelper = (OutlookBarShortcutsEvents_SinkHelper)m_aEventSinkHelpers[index];
                    // The add methods for the other two events never set this field, so only sinks
                    // of this event match; Equals compares delegates by target and method, so a
                    // separately created but equal delegate also matches.
                    if (sinkHelper.m_BeforeShortcutRemoveDelegate != null && sinkHelper.m_BeforeShortcutRemoveDelegate.Equals(value))
                    {
                        // The sink leaves the list before Unadvise, so if Unadvise throws it is
                        // already forgotten.
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        // Example: with sinks [A, B], removing A sees count 2, leaves [B] and
                        // keeps the connection point; removing B then sees count 1 and releases
                        // it.
                        if (count == 1)
                        {
                            // The last sink is gone: release the connection point so the
                            // unmanaged object is freed.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        // Stops at the first match, so a handler added twice needs two removes; a
                        // handler never added falls through with no effect.
                        break;
                    }
                }
            }
        }

        public void add_BeforeShortcutAdd(OutlookBarShortcutsEvents_BeforeShortcutAddEventHandler value)
        {
            lock (this)
            {
                if (null == m_ConnectionPoint)
                    Init();
                OutlookBarShortcutsEvents_SinkHelper sinkHelper = new OutlookBarShortcutsEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_BeforeShortcutAddDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }
        public void remove_BeforeShortcutAdd(OutlookBarShortcutsEvents_BeforeShortcutAddEventHandler value)
        {
            lock (this)
            {
                // With no handler ever added, or after the last one is gone, the list is null and
                // counts as empty, so the remove does nothing.
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; ++index)
                {
                    OutlookBarShortcutsEvents_SinkHelper sinkHelper = (OutlookBarShortcutsEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sinkHelper.m_BeforeShortcutAddDelegate != null && sinkHelper.m_BeforeShortcutAddDelegate.Equals(value))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        if (count == 1)
                        {
                            // The last sink is gone: release the connection point so the
                            // unmanaged object is freed.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        public void add_ShortcutAdd(OutlookBarShortcutsEvents_ShortcutAddEventHandler value)
        {
            lock (this)
            {
                if (null == m_ConnectionPoint)
                    Init();
                OutlookBarShortcutsEvents_SinkHelper sinkHelper = new OutlookBarShortcutsEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ShortcutAddDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }
        public void remove_ShortcutAdd(OutlookBarShortcutsEvents_ShortcutAddEventHandler value)
        {
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; ++index)
                {
                    OutlookBarShortcutsEvents_SinkHelper sinkHelper = (OutlookBarShortcutsEvents_SinkHelper)m_aEventSinkHelpers[index];
                    // Matches on the ShortcutAdd field only; sinks for the other events are
                    // skipped.
                    if (sinkHelper.m_ShortcutAddDelegate != null && sinkHelper.m_ShortcutAddDelegate.Equals(value))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        if (count == 1)
                        {
                            // The last sink is gone: release the connection point so the
                            // unmanaged object is freed.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// The cast throws InvalidCastException if the object does not implement
        /// UCOMIConnectionPointContainer.
        /// </summary>
        public OutlookBarShortcutsEvents_EventProvider(Object ConnectionPointContainer)
        {
            m_ConnectionPointContainer = (UCOMIConnectionPointContainer)ConnectionPointContainer;
        }

        /// <summary>
        /// Only suppresses finalization; sinks stay advised until they are removed through the
        /// remove_ methods.
        /// </summary>
        public void Dispose() 
        {
            System.GC.SuppressFinalize(this);
        }
    }
}
