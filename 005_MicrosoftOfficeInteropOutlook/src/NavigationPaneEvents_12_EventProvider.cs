namespace Microsoft.Office.Interop.Outlook
{
    using System;
    using System.Runtime.InteropServices;
    using System.Collections;

    ///<summary>
    ///Helper class which implements the INavigationPaneEvents_12 connection point interface.
    ///A client implements the events to be sunk as a separate interface.  This implementation
    ///then calls the implementation provided by the client.  This single unmanaged port thus
    ///serves the same purpose as inheriting all the delegates.
    ///</summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class NavigationPaneEvents_12_SinkHelper : NavigationPaneEvents_12
    {
        /// <summary>
        /// Null until the provider sets it after Advise; ModuleSwitch ignores events while it is
        /// null.
        /// </summary>
        public NavigationPaneEvents_12_ModuleSwitchEventHandler m_ModuleSwitchDelegate = null;
        /// <summary>
        /// The cookie from Advise, needed later for Unadvise.
        /// </summary>
        public int m_dwCookie = 0;
        /// <summary>
        /// Called through the event interface when the module changes; it forwards NewModule to the
        /// handler if one is set.
        /// </summary>
        public void ModuleSwitch(Microsoft.Office.Interop.Outlook.NavigationModule NewModule)
        {
            if( null != m_ModuleSwitchDelegate )
                m_ModuleSwitchDelegate(NewModule);
        }
        internal NavigationPaneEvents_12_SinkHelper() 
        { 
            m_ModuleSwitchDelegate = null;
            m_dwCookie = 0;
        }
    }

    internal sealed partial class NavigationPaneEvents_12_EventProvider : NavigationPaneEvents_12_Event, IDisposable
    {
        UCOMIConnectionPointContainer m_ConnectionPointContainer = null;
        ArrayList m_aEventSinkHelpers = null;
        UCOMIConnectionPoint m_ConnectionPoint = null;

        /// <summary>
        /// Finds the connection point the first time a handler is added, and again after the last
        /// handler was removed.
        /// </summary>
        private void Init()
        {
            UCOMIConnectionPoint tmpConnectionPoint = null;
			// The interface id of the event interface; a wrong value makes FindConnectionPoint
			// fail.
			Guid tmpIID  = new Guid(new Byte[] {243,48,6,0,0,0,0,0,192,0,0,0,0,0,0,70});
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = tmpConnectionPoint;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        public void add_ModuleSwitch(NavigationPaneEvents_12_ModuleSwitchEventHandler value)
        {
            // One lock on this instance covers Init, Advise and the list, so the lazy setup and
            // the release never overlap.
            lock (this)
            {
                if (null == m_ConnectionPoint)
                    Init();
                Microsoft.Office.Interop.Outlook.NavigationPaneEvents_12_SinkHelper sinkHelper = new Microsoft.Office.Interop.Outlook.NavigationPaneEvents_12_SinkHelper();
                int cookie = 0;
                // Advise comes before the delegate is set, so an early callback reaches a null
                // delegate and is dropped.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ModuleSwitchDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }
        public void remove_ModuleSwitch(NavigationPaneEvents_12_ModuleSwitchEventHandler value)
        {
            lock (this)
            {
                // Count is taken before the removal; it is 1 only when this handler was the last
                // sink. A list still null (nothing added) counts as empty.
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; ++index)
                {
                    Microsoft.Office.Interop.Outlook.NavigationPaneEvents_12_SinkHelper sinkHelper = (Microsoft.Office.Interop.Outlook.NavigationPaneEvents_12_SinkHelper)m_aEventSinkHelpers[index];
                    if (sinkHelper.m_ModuleSwitchDelegate != null && sinkHelper.m_ModuleSwitchDelegate.Equals(value))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        // Releasing the COM object and nulling both fields makes the next add call
                        // Init again.
                        if (count == 1)
                        {
                            // The last sink is gone: release the connection point so the
                            // unmanaged object is freed.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        // Stops after the first match; the loop bound no longer fits the shorter
                        // list.
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// The cast throws if the object does not implement UCOMIConnectionPointContainer.
        /// </summary>
        public NavigationPaneEvents_12_EventProvider(Object ConnectionPointContainer)
        {
            m_ConnectionPointContainer = (UCOMIConnectionPointContainer)ConnectionPointContainer;
        }

        public void Dispose() 
        {
            System.GC.SuppressFinalize(this);
        }
    }
}
