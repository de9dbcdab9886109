/*
 * Connects COM connection-point events from Outlook objects to .NET delegates. Each event provider
 * wraps the connection-point container given to its constructor. It looks up one connection point
 * by a fixed interface ID only when a handler is first added. Every add then creates a new sink
 * helper, advises it on that point, and keeps the returned cookie beside the delegate. A remove
 * finds the first helper holding an equal delegate and unadvises its cookie, releasing the
 * connection point when that helper was the last one; sink helpers take the incoming COM calls and
 * pass each to its delegate when one is set.
 */
namespace Microsoft.Office.Interop.Outlook
{
	using System;
	using System.Collections;
	using System.Runtime.InteropServices;
	using Microsoft.Office.Interop.Outlook;
	using System.Runtime.CompilerServices;
	using Microsoft.Win32;
	internal sealed partial class ExplorerEvents_EventProvider : ExplorerEvents_Event, System.IDisposable
	{
		// Variables
		private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// Holds one sink helper per added handler, in the order they were added. Init creates it,
		/// and the last remove sets it to null, so null means nothing is subscribed.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null until the first add, and null again after the last remove. Every add checks it to
		/// decide whether Init must run.
		/// </summary>
		private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

		// Methods
		private void Init ()
		{
			// Interface ID of the event interface whose connection point is wanted. The
			// Guid(byte[]) constructor requires exactly 16 bytes.
			System.Guid v_IID;
			v_IID =  new System.Guid (new byte[] {0x4f, 0x30, 0x6, 0x0, 0x0, 0x0, 0x0, 0x0, 0xc0, 0x0, 0x0, 0x0, 0x0, 0x0, 0x0, 0x46});
			UCOMIConnectionPoint v_ConnectionPoint = null;
			// Asks the container for the connection point matching that ID and stores the result.
			// A new empty helper list replaces any earlier one, so Init always starts from no
			// subscriptions.
			m_ConnectionPointContainer.FindConnectionPoint (ref v_IID, out v_ConnectionPoint);
			m_ConnectionPoint = v_ConnectionPoint;
			m_aEventSinkHelpers =  new System.Collections.ArrayList ();
		}
		/// <summary>
		/// Each call gets its own sink helper and its own Advise cookie, even for a delegate that
		/// is already added. Adding the same delegate twice therefore makes two separate
		/// advisements, and each needs its own remove.
		/// </summary>
		public void add_Close (Microsoft.Office.Interop.Outlook.ExplorerEvents_CloseEventHandler  value)
		{
			// Locks on the provider instance, as every add and remove in this class does. The
			// connection point, the list and the Init check are therefore changed together.
			System.Threading.Monitor.Enter (this);
			try{
				// Lazy setup: runs on the first add, and again on the next add after the last
				// handler was removed.
				if (m_ConnectionPoint == null)
				{
					this.Init ();
				}
				Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper =  new ExplorerEvents_SinkHelper ();
				int cookie = 0;
				// Advise registers the helper with the COM source and returns the cookie that
				// Unadvise later needs. If Advise throws, nothing is added to the list, and the
				// finally block still releases the lock.
				m_ConnectionPoint.Advise (SinkHelper, out cookie);
				SinkHelper.m_dwCookie = cookie;
				// Only this event's slot is filled on the new helper; its other delegate slots
				// stay empty.
				SinkHelper.m_CloseDelegate = value;
				m_aEventSinkHelpers.Add (SinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		/// <summary>
		/// Scans the helpers in the order they were added and removes only the first whose Close
		/// delegate equals value. If the value was never added, or no handlers remain, nothing
		/// changes.
		/// </summary>
		public void remove_Close (Microsoft.Office.Interop.Outlook.ExplorerEvents_CloseEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try
			{
				// A null list, meaning nothing is subscribed, gives a count of 0, and the loop is
				// skipped.
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper = (Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper) m_aEventSinkHelpers[index];
					// Helpers added for other events hold a null Close delegate, so the null test
					// skips them and only Close subscriptions can match.
					if ((SinkHelper.m_CloseDelegate != null) && SinkHelper.m_CloseDelegate.Equals (value))
					{
						// The helper leaves the list before Unadvise is called. If Unadvise
						// throws, the helper is already gone from the list while the lock is
						// released.
						m_aEventSinkHelpers.RemoveAt (index);
						m_ConnectionPoint.Unadvise (SinkHelper.m_dwCookie);
						// count is the list size taken before removal, so this branch runs only
						// when the removed helper was the only one. Example: after adding a Close
						// handler and a SelectionChange handler, removing Close sees count 2, and
						// removing SelectionChange then sees count 1 and releases the point.
						if (count == 1)
						{
							// Releases the runtime callable wrapper of the connection point. Both
							// fields are then nulled so the next add runs Init and starts a new
							// list.
							System.Runtime.InteropServices.Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						// Stops at the first match, so one remove undoes exactly one add, even
						// when the same delegate was added several times.
						break;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		/// <summary>
		/// Same subscribe steps as Close, with the handler stored in the SelectionChange slot.
		/// Helpers for all events share one list and one connection point.
		/// </summary>
		public void add_SelectionChange (Microsoft.Office.Interop.Outlook.ExplorerEvents_SelectionChangeEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try{
				if (m_ConnectionPoint == null)
				{
					this.Init ();
				}
				Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper =  new ExplorerEvents_SinkHelper ();
				int cookie = 0;
				m_ConnectionPoint.Advise (SinkHelper, out cookie);
				SinkHelper.m_dwCookie = cookie;
				SinkHelper.m_SelectionChangeDelegate = value;
				m_aEventSinkHelpers.Add (SinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		public void remove_SelectionChange (Microsoft.Office.Interop.Outlook.ExplorerEvents_SelectionChangeEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try
			{
				// Uses the same null-list guard as the other removes, so removing before any add
				// does nothing.
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper = (Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper) m_aEventSinkHelpers[index];
					// Matches only on the SelectionChange slot, so a delegate equal to one added
					// for another event is never removed here.
					if ((SinkHelper.m_SelectionChangeDelegate != null) && SinkHelper.m_SelectionChangeDelegate.Equals (value))
					{
						m_aEventSinkHelpers.RemoveAt (index);
						m_ConnectionPoint.Unadvise (SinkHelper.m_dwCookie);
						// The release depends on the total helper count across all events, not
						// just this one. A remaining Activate helper, for example, keeps the
						// connection point alive.
						if (count == 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		/// <summary>
		/// Subscribes a Deactivate handler with its own helper and cookie; the steps match the
		/// other adds.
		/// </summary>
		public void add_Deactivate (Microsoft.Office.Interop.Outlook.ExplorerEvents_DeactivateEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try{
				if (m_ConnectionPoint == null)
				{
					this.Init ();
				}
				Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper =  new ExplorerEvents_SinkHelper ();
				int cookie = 0;
				m_ConnectionPoint.Advise (SinkHelper, out cookie);
				SinkHelper.m_dwCookie = cookie;
				SinkHelper.m_DeactivateDelegate = value;
				m_aEventSinkHelpers.Add (SinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		public void remove_Deactivate (Microsoft.Office.Interop.Outlook.ExplorerEvents_DeactivateEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try
			{
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper = (Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper) m_aEventSinkHelpers[index];
					// Delegate Equals compares target and method, so a separate delegate instance
					// over the same method and target still matches.
					if ((SinkHelper.m_DeactivateDelegate != null) && SinkHelper.m_DeactivateDelegate.Equals (value))
					{
						m_aEventSinkHelpers.RemoveAt (index);
						m_ConnectionPoint.Unadvise (SinkHelper.m_dwCookie);
						if (count == 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		/// <summary>
		/// Stores the handler in the BeforeViewSwitch slot of a new, separately advised helper.
		/// </summary>
		public void add_BeforeViewSwitch (Microsoft.Office.Interop.Outlook.ExplorerEvents_BeforeViewSwitchEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try{
				if (m_ConnectionPoint == null)
				{
					this.Init ();
				}
				Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper =  new ExplorerEvents_SinkHelper ();
				int cookie = 0;
				m_ConnectionPoint.Advise (SinkHelper, out cookie);
				SinkHelper.m_dwCookie = cookie;
				SinkHelper.m_BeforeViewSwitchDelegate = value;
				m_aEventSinkHelpers.Add (SinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		public void remove_BeforeViewSwitch (Microsoft.Office.Interop.Outlook.ExplorerEvents_BeforeViewSwitchEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try
			{
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper = (Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper) m_aEventSinkHelpers[index];
					// Skips helpers whose BeforeViewSwitch slot is empty, so only this event's
					// subscriptions are searched.
					if ((SinkHelper.m_BeforeViewSwitchDelegate != null) && SinkHelper.m_BeforeViewSwitchDelegate.Equals (value))
					{
						m_aEventSinkHelpers.RemoveAt (index);
						m_ConnectionPoint.Unadvise (SinkHelper.m_dwCookie);
						if (count == 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		/// <summary>
		/// Subscribes to ViewSwitch and follows the same order: lazy Init, Advise, then store the
		/// cookie and the delegate.
		/// </summary>
		public void add_ViewSwitch (Microsoft.Office.Interop.Outlook.ExplorerEvents_ViewSwitchEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try{
				if (m_ConnectionPoint == null)
				{
					this.Init ();
				}
				Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper =  new ExplorerEvents_SinkHelper ();
				int cookie = 0;
				m_ConnectionPoint.Advise (SinkHelper, out cookie);
				SinkHelper.m_dwCookie = cookie;
				SinkHelper.m_ViewSwitchDelegate = value;
				m_aEventSinkHelpers.Add (SinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		public void remove_ViewSwitch (Microsoft.Office.Interop.Outlook.ExplorerEvents_ViewSwitchEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try
			{
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper = (Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper) m_aEventSinkHelpers[index];
					// Scans in the order handlers were added; the first equal ViewSwitch delegate
					// is the one removed.
					if ((SinkHelper.m_ViewSwitchDelegate != null) && SinkHelper.m_ViewSwitchDelegate.Equals (value))
					{
						m_aEventSinkHelpers.RemoveAt (index);
						m_ConnectionPoint.Unadvise (SinkHelper.m_dwCookie);
						if (count == 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		/// <summary>
		/// Adds a BeforeFolderSwitch subscription on the shared connection point.
		/// </summary>
		public void add_BeforeFolderSwitch (Microsoft.Office.Interop.Outlook.ExplorerEvents_BeforeFolderSwitchEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try{
				if (m_ConnectionPoint == null)
				{
					this.Init ();
				}
				Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper =  new ExplorerEvents_SinkHelper ();
				int cookie = 0;
				m_ConnectionPoint.Advise (SinkHelper, out cookie);
				SinkHelper.m_dwCookie = cookie;
				SinkHelper.m_BeforeFolderSwitchDelegate = value;
				m_aEventSinkHelpers.Add (SinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		public void remove_BeforeFolderSwitch (Microsoft.Office.Interop.Outlook.ExplorerEvents_BeforeFolderSwitchEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try
			{
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper = (Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper) m_aEventSinkHelpers[index];
					// Compares only the BeforeFolderSwitch slot of each helper.
					if ((SinkHelper.m_BeforeFolderSwitchDelegate != null) && SinkHelper.m_BeforeFolderSwitchDelegate.Equals (value))
					{
						m_aEventSinkHelpers.RemoveAt (index);
						m_ConnectionPoint.Unadvise (SinkHelper.m_dwCookie);
						if (count == 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		/// <summary>
		/// Adds a FolderSwitch subscription; any earlier subscription for another event is reused
		/// through the same connection point.
		/// </summary>
		public void add_FolderSwitch (Microsoft.Office.Interop.Outlook.ExplorerEvents_FolderSwitchEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try{
				if (m_ConnectionPoint == null)
				{
					this.Init ();
				}
				Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper =  new ExplorerEvents_SinkHelper ();
				int cookie = 0;
				m_ConnectionPoint.Advise (SinkHelper, out cookie);
				SinkHelper.m_dwCookie = cookie;
				SinkHelper.m_FolderSwitchDelegate = value;
				m_aEventSinkHelpers.Add (SinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		public void remove_FolderSwitch (Microsoft.Office.Interop.Outlook.ExplorerEvents_FolderSwitchEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try
			{
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper = (Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper) m_aEventSinkHelpers[index];
					// The first helper whose FolderSwitch slot equals value is unadvised and
					// dropped.
					if ((SinkHelper.m_FolderSwitchDelegate != null) && SinkHelper.m_FolderSwitchDelegate.Equals (value))
					{
						m_aEventSinkHelpers.RemoveAt (index);
						m_ConnectionPoint.Unadvise (SinkHelper.m_dwCookie);
						if (count == 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		/// <summary>
		/// Adds an Activate subscription with its own helper and cookie.
		/// </summary>
		public void add_Activate (Microsoft.Office.Interop.Outlook.ExplorerEvents_ActivateEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try{
				if (m_ConnectionPoint == null)
				{
					this.Init ();
				}
				Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper =  new ExplorerEvents_SinkHelper ();
				int cookie = 0;
				m_ConnectionPoint.Advise (SinkHelper, out cookie);
				SinkHelper.m_dwCookie = cookie;
				SinkHelper.m_ActivateDelegate = value;
				m_aEventSinkHelpers.Add (SinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		public void remove_Activate (Microsoft.Office.Interop.Outlook.ExplorerEvents_ActivateEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try
			{
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper SinkHelper = (Microsoft.Office.Interop.Outlook.ExplorerEvents_SinkHelper) m_aEventSinkHelpers[index];
					// Removes the first Activate helper matching value; helpers for other events
					// stay advised.
					if ((SinkHelper.m_ActivateDelegate != null) && SinkHelper.m_ActivateDelegate.Equals (value))
					{
						m_aEventSinkHelpers.RemoveAt (index);
						m_ConnectionPoint.Unadvise (SinkHelper.m_dwCookie);
						if (count == 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		/// <summary>
		/// Only stores the container, and no COM call happens until the first add. The cast throws
		/// InvalidCastException if the object does not implement UCOMIConnectionPointContainer.
		/// </summary>
		public ExplorerEvents_EventProvider (System.Object ConnectionPointContainer)
		{
			this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer) ConnectionPointContainer);
		}
		/// <summary>
		/// Only suppresses finalization. Helpers still advised remain so until their handlers are
		/// removed.
		/// </summary>
		public void Dispose ()
		{
			System.GC.SuppressFinalize (this);
		}
	}
	/// <summary>
	/// ClassInterfaceType.None generates no class interface, so COM reaches the helper only through
	/// the event interface it implements.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterfaceAttribute (System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed class MAPIFolderEvents_12_SinkHelper : MAPIFolderEvents_12
	{
		// Variables
		public Microsoft.Office.Interop.Outlook.MAPIFolderEvents_12_BeforeItemMoveEventHandler  m_BeforeItemMoveDelegate;
		public Microsoft.Office.Interop.Outlook.MAPIFolderEvents_12_BeforeFolderMoveEventHandler  m_BeforeFolderMoveDelegate;
		/// <summary>
		/// Cookie returned by Advise for this helper, which the provider hands to Unadvise on
		/// removal. It stays zero until Advise has run.
		/// </summary>
		public int m_dwCookie;

		// Methods
		public void BeforeItemMove (System.Object Item, Microsoft.Office.Interop.Outlook.MAPIFolder MoveTo, ref bool Cancel)
		{
			// Every event of the interface reaches each advised helper. A helper created for the
			// other event has this slot null and ignores the call.
			if (m_BeforeItemMoveDelegate != null)
			{
				// Cancel is passed by reference, so a handler that sets it returns the new value
				// to the COM caller.
				m_BeforeItemMoveDelegate (Item, MoveTo, ref Cancel);
			}
		}
		public void BeforeFolderMove (Microsoft.Office.Interop.Outlook.MAPIFolder MoveTo, ref bool Cancel)
		{
			// Does nothing unless this helper was created for a BeforeFolderMove subscription.
			if (m_BeforeFolderMoveDelegate != null)
			{
				m_BeforeFolderMoveDelegate (MoveTo, ref Cancel);
			}
		}
		/// <summary>
		/// Internal, so only code in this assembly, such as the provider below, creates helpers.
		/// The explicit zero and null values equal the field defaults.
		/// </summary>
		internal MAPIFolderEvents_12_SinkHelper ()
		{
			this.m_dwCookie = 0;
			this.m_BeforeItemMoveDelegate = null;
			this.m_BeforeFolderMoveDelegate = null;
		}
	}
	internal sealed partial class MAPIFolderEvents_12_EventProvider : MAPIFolderEvents_12_Event, System.IDisposable
	{
		// Variables
		private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// One helper per added move handler; null when no handler is subscribed.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null before the first add and after the last remove; that null is what makes an add run
		/// Init.
		/// </summary>
		private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

		// Methods
		private void Init ()
		{
			System.Guid v_IID;
			// Differs from the Explorer provider's Init only in this interface ID, so it attaches
			// to a different event interface.
			v_IID =  new System.Guid (new byte[] {0xf7, 0x30, 0x6, 0x0, 0x0, 0x0, 0x0, 0x0, 0xc0, 0x0, 0x0, 0x0, 0x0, 0x0, 0x0, 0x46});
			UCOMIConnectionPoint v_ConnectionPoint = null;
			m_ConnectionPointContainer.FindConnectionPoint (ref v_IID, out v_ConnectionPoint);
			m_ConnectionPoint = v_ConnectionPoint;
			m_aEventSinkHelpers =  new System.Collections.ArrayList ();
		}
		/// <summary>
		/// Subscribes a BeforeItemMove handler through a new helper and cookie on the lazily found
		/// connection point.
		/// </summary>
		public void add_BeforeItemMove (Microsoft.Office.Interop.Outlook.MAPIFolderEvents_12_BeforeItemMoveEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try{
				if (m_ConnectionPoint == null)
				{
					this.Init ();
				}
				Microsoft.Office.Interop.Outlook.MAPIFolderEvents_12_SinkHelper SinkHelper =  new MAPIFolderEvents_12_SinkHelper ();
				int cookie = 0;
				m_ConnectionPoint.Advise (SinkHelper, out cookie);
				SinkHelper.m_dwCookie = cookie;
				// The delegate is set after Advise has returned. A BeforeItemMove call arriving in
				// between finds the slot null, and the helper skips it.
				SinkHelper.m_BeforeItemMoveDelegate = value;
				m_aEventSinkHelpers.Add (SinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		/// <summary>
		/// Finds the first helper whose BeforeItemMove slot equals value, unadvises it and drops
		/// it.
		/// </summary>
		public void remove_BeforeItemMove (Microsoft.Office.Interop.Outlook.MAPIFolderEvents_12_BeforeItemMoveEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try
			{
				// A null list means no subscriptions, so the count is 0 and nothing is done.
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					Microsoft.Office.Interop.Outlook.MAPIFolderEvents_12_SinkHelper SinkHelper = (Microsoft.Office.Interop.Outlook.MAPIFolderEvents_12_SinkHelper) m_aEventSinkHelpers[index];
					if ((SinkHelper.m_BeforeItemMoveDelegate != null) && SinkHelper.m_BeforeItemMoveDelegate.Equals (value))
					{
						m_aEventSinkHelpers.RemoveAt (index);
						m_ConnectionPoint.Unadvise (SinkHelper.m_dwCookie);
						// Uses the count from before removal: the point is released only when this
						// was the single remaining helper of either event.
						if (count == 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		/// <summary>
		/// Subscribes a BeforeFolderMove handler, sharing the connection point with any
		/// BeforeItemMove subscriptions.
		/// </summary>
		public void add_BeforeFolderMove (Microsoft.Office.Interop.Outlook.MAPIFolderEvents_12_BeforeFolderMoveEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try{
				if (m_ConnectionPoint == null)
				{
					this.Init ();
				}
				Microsoft.Office.Interop.Outlook.MAPIFolderEvents_12_SinkHelper SinkHelper =  new MAPIFolderEvents_12_SinkHelper ();
				int cookie = 0;
				m_ConnectionPoint.Advise (SinkHelper, out cookie);
				SinkHelper.m_dwCookie = cookie;
				SinkHelper.m_BeforeFolderMoveDelegate = value;
				m_aEventSinkHelpers.Add (SinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		public void remove_BeforeFolderMove (Microsoft.Office.Interop.Outlook.MAPIFolderEvents_12_BeforeFolderMoveEventHandler  value)
		{
			System.Threading.Monitor.Enter (this);
			try
			{
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					Microsoft.Office.Interop.Outlook.MAPIFolderEvents_12_SinkHelper SinkHelper = (Microsoft.Office.Interop.Outlook.MAPIFolderEvents_12_SinkHelper) m_aEventSinkHelpers[index];
					// Only helpers with a non-null BeforeFolderMove slot can match.
					if ((SinkHelper.m_BeforeFolderMoveDelegate != null) && SinkHelper.m_BeforeFolderMoveDelegate.Equals (value))
					{
						m_aEventSinkHelpers.RemoveAt (index);
						m_ConnectionPoint.Unadvise (SinkHelper.m_dwCookie);
						// A remaining BeforeItemMove helper keeps the count above 1, so the point
						// stays advised.
						if (count == 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit (this);
			}
		}
		/// <summary>
		/// Casts and stores the container only; lookup waits until a handler is added.
		/// </summary>
		public MAPIFolderEvents_12_EventProvider (System.Object ConnectionPointContainer)
		{
			this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer) ConnectionPointContainer);
		}
		/// <summary>
		/// Only suppresses finalization, with no Unadvise or release of the connection point.
		/// </summary>
		public void Dispose ()
		{
			System.GC.SuppressFinalize (this);
		}
	}
	/// <summary>
	/// No class interface is generated, so COM sees the helper only through its implemented event
	/// interface.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterfaceAttribute (System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed class OlkTextBoxEvents_SinkHelper : OlkTextBoxEvents
	{
		// Variables
		public Microsoft.Office.Interop.Outlook.OlkTextBoxEvents_BeforeUpdateEventHandler  m_BeforeUpdateDelegate;
		public Microsoft.Office.Interop.Outlook.OlkTextBoxEvents_AfterUpdateEventHandler  m_AfterUpdateDelegate;
		public Microsoft.Office.Interop.Outlook.OlkTextBoxEvents_ChangeEventHandler  m_ChangeDelegate;
		public Microsoft.Office.Interop.Outlook.OlkTextBoxEvents_KeyUpEventHandler  m_KeyUpDelegate;
		public Microsoft.Office.Interop.Outlook.OlkTextBoxEvents_KeyPressEventHandler  m_KeyPressDelegate;
		public Microsoft.Office.Interop.Outlook.OlkTextBoxEvents_KeyDownEventHandler  m_KeyDownDelegate;
		public Microsoft.Office.Interop.Outlook.OlkTextBoxEvents_ExitEventHandler  m_ExitDelegate;
		public Microsoft.Office.Interop.Outlook.OlkTextBoxEvents_EnterEventHandler  m_EnterDelegate;
		public Microsoft.Office.Interop.Outlook.OlkTextBoxEvents_MouseUpEventHandler  m_MouseUpDelegate;
		public Microsoft.Office.Interop.Outlook.OlkTextBoxEvents_MouseMoveEventHandler  m_MouseMoveDelegate;
		public Microsoft.Office.Interop.Outlook.OlkTextBoxEvents_MouseDownEventHandler  m_MouseDownDelegate;
		public Microsoft.Office.Interop.Outlook.OlkTextBoxEvents_DoubleClickEventHandler  m_DoubleClickDelegate;
		public Microsoft.Office.Interop.Outlook.OlkTextBoxEvents_ClickEventHandler  m_ClickDelegate;
		/// <summary>
		/// Advise cookie for this helper, zero until assigned.
		/// </summary>
		public int m_dwCookie;

		// Methods
		public void BeforeUpdate (ref bool Cancel)
		{
			// Cancel is passed by reference, so a handler can set it and the caller sees the new
			// value.
			if (m_BeforeUpdateDelegate != null)
			{
				m_BeforeUpdateDelegate (ref Cancel);
			}
		}
		public void AfterUpdate ()
		{
			if (m_AfterUpdateDelegate != null)
			{
				// Calls with no arguments simply run the delegate if one is stored.
				m_AfterUpdateDelegate ();
			}
		}
		public void Change ()
		{
			if (m_ChangeDelegate != null)
			{
				m_ChangeDelegate ();
			}
		}
		/// <summary>
		/// KeyCode is passed by reference, so a handler may change the key value that goes back to
		/// the caller. Shift is passed by value.
		/// </summary>
		public void KeyUp (ref int KeyCode, Microsoft.Office.Interop.Outlook.OlShiftState Shift)
		{
			if (m_KeyUpDelegate != null)
			{
				m_KeyUpDelegate (ref KeyCode, Shift);
			}
		}
		/// <summary>
		/// KeyAscii is by reference, so a handler can replace the character reported back.
		/// </summary>
		public void KeyPress (ref int KeyAscii)
		{
			if (m_KeyPressDelegate != null)
			{
				m_KeyPressDelegate (ref KeyAscii);
			}
		}
		public void KeyDown (ref int KeyCode, Microsoft.Office.Interop.Outlook.OlShiftState Shift)
		{
			if (m_KeyDownDelegate != null)
			{
				m_KeyDownDelegate (ref KeyCode, Shift);
			}
		}
		/// <summary>
		/// Cancel is by reference here as well, so a handler can return a changed value to the
		/// caller.
		/// </summary>
		public void Exit (ref bool Cancel)
		{
			if (m_ExitDelegate != null)
			{
				m_ExitDelegate (ref Cancel);
			}
		}
		public void Enter ()
		{
			if (m_EnterDelegate != null)
			{
				m_EnterDelegate ();
			}
		}
		/// <summary>
		/// Button, shift state and the float coordinates are forwarded unchanged.
		/// </summary>
		public void MouseUp (Microsoft.Office.Interop.Outlook.OlMouseButton Button, Microsoft.Office.Interop.Outlook.OlShiftState Shift, float X, float Y)
		{
			if (m_MouseUpDelegate != null)
			{
				m_MouseUpDelegate (Button, Shift, X, Y);
			}
		}
		public void MouseMove (Microsoft.Office.Interop.Outlook.OlMouseButton Button, Microsoft.Office.Interop.Outlook.OlShiftState Shift, float X, float Y)
		{
			if (m_MouseMoveDelegate != null)
			{
				m_MouseMoveDelegate (Button, Shift, X, Y);
			}
		}
		public void MouseDown (Microsoft.Office.Interop.Outlook.OlMouseButton Button, Microsoft.Office.Interop.Outlook.OlShiftState Shift, float X, float Y)
		{
			if (m_MouseDownDelegate != null)
			{
				m_MouseDownDelegate (Button, Shift, X, Y);
			}
		}
		/// <summary>
		/// Skipped when no DoubleClick handler is set on this helper.
		/// </summary>
		public void DoubleClick ()
		{
			if (m_DoubleClickDelegate != null)
			{
				m_DoubleClickDelegate ();
			}
		}
		public void Click ()
		{
			if (m_ClickDelegate != null)
			{
				m_ClickDelegate ();
			}
		}
		/// <summary>
		/// Sets the cookie to zero and every delegate slot to null. A new helper therefore forwards
		/// nothing until a slot is assigned.
		/// </summary>
		internal OlkTextBoxEvents_SinkHelper ()
		{
			this.m_dwCookie = 0;
			this.m_BeforeUpdateDelegate = null;
			this.m_AfterUpdateDelegate = null;
			this.m_ChangeDelegate = null;
			this.m_KeyUpDelegate = null;
			this.m_KeyPressDelegate = null;
			this.m_KeyDownDelegate = null;
			this.m_ExitDelegate = null;
			this.m_EnterDelegate = null;
			this.m_MouseUpDelegate = null;
			this.m_MouseMoveDelegate = null;
			this.m_MouseDownDelegate = null;
			this.m_DoubleClickDelegate = null;
			this.m_ClickDelegate = null;
		}
	}
	 // End of Class 
}
 // End of Namespace
