/*
 * Bridges COM connection-point events to .NET delegates for four event interfaces. Each sink
 * helper implements an event interface and forwards each callback to the delegate in its matching
 * field, doing nothing when that field is null. Each event provider wraps a connection-point
 * container. The first handler added runs Init, which looks up the connection point by interface
 * id and creates the helper list; every add then creates a fresh helper, advises it and keeps its
 * cookie. A remove finds the first helper with an equal delegate, unadvises it by cookie, and
 * releases the connection point once the list empties, so a later add runs Init again.
 */
namespace Microsoft.Office.Interop.Outlook
{
	using System;
	using System.Runtime.InteropServices;

	/// <summary>
	/// Receives NameSpaceEvents callbacks for one subscription. The provider sets exactly one
	/// delegate field per helper, so a helper advised for AutoDiscoverComplete leaves
	/// m_OptionsPagesAddDelegate null and ignores OptionsPagesAdd calls, and the reverse.
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	public sealed class NameSpaceEvents_SinkHelper : NameSpaceEvents
	{
		/// <summary>
		/// Set by the provider's add accessor right after Advise; it stays null on helpers created
		/// for the other event.
		/// </summary>
		public NameSpaceEvents_AutoDiscoverCompleteEventHandler m_AutoDiscoverCompleteDelegate;
		public NameSpaceEvents_OptionsPagesAddEventHandler m_OptionsPagesAddDelegate;

		/// <summary>
		/// Cookie returned by Advise for this helper; the provider passes it back to Unadvise to
		/// end this one subscription.
		/// </summary>
		public int m_dwCookie;

		public void AutoDiscoverComplete()
		{
			// The null check covers both the helper that serves the other event and the short gap
			// between Advise and the delegate being stored.
			if (m_AutoDiscoverCompleteDelegate != null)
			{
				m_AutoDiscoverCompleteDelegate();
			}
		}

		/// <summary>
		/// Pages and Folder are passed through unchanged, so the handler works on the same objects
		/// the caller supplied.
		/// </summary>
		public void OptionsPagesAdd(PropertyPages Pages, MAPIFolder Folder)
		{
			if (m_OptionsPagesAddDelegate != null)
			{
				m_OptionsPagesAddDelegate(Pages, Folder);
			}
		}

		/// <summary>
		/// Internal, so only code in this assembly creates helpers. The explicit assignments equal
		/// the field defaults and just make the starting state plain.
		/// </summary>
		internal NameSpaceEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_AutoDiscoverCompleteDelegate = null;
			m_OptionsPagesAddDelegate = null;
		}
	}

	internal sealed partial class NameSpaceEvents_EventProvider : NameSpaceEvents_Event, IDisposable
	{
		/// <summary>
		/// Set once in the constructor and never released here; Init asks it for the connection
		/// point each time one is needed.
		/// </summary>
		private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// Helpers currently advised, one per added handler. Null before the first add and again
		/// after the last remove.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null means not yet looked up or already released; every add accessor checks this to
		/// decide whether to run Init.
		/// </summary>
		private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Runs only from add accessors, under the provider lock, whenever m_ConnectionPoint is
		/// null. It replaces the helper list with a new empty one, which is harmless because the
		/// list is null whenever the connection point is.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.UCOMIConnectionPoint RetVal = null;
			// Interface id of the event interface; the connection point found for it is the one
			// that will call the sink helper's methods.
			Guid IID = new Guid(new byte[] { 0x8c, 0x30,
			0x06, 0x00, 0x00, 0x00, 0x00, 0x00,
			0xc0, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x46 });
			m_ConnectionPointContainer.FindConnectionPoint(ref IID, out RetVal);
			m_ConnectionPoint = RetVal;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		public event NameSpaceEvents_AutoDiscoverCompleteEventHandler AutoDiscoverComplete
		{
			add
			{
				// Locking on the provider keeps Init, the helper list and the connection point
				// consistent when handlers are added or removed from several threads.
				lock (this)
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					// A new helper and a separate Advise for every handler: adding the same
					// delegate twice yields two helpers, two cookies and two calls per event.
					NameSpaceEvents_SinkHelper SinkHelper = new NameSpaceEvents_SinkHelper();

					int Cookie = 0;
					// Advise runs before the delegate is stored, so an event fired in between
					// reaches a helper whose field is still null and is dropped.
					m_ConnectionPoint.Advise(SinkHelper, out Cookie);
					SinkHelper.m_dwCookie = Cookie;
					SinkHelper.m_AutoDiscoverCompleteDelegate = value;
					// The list keeps the helper reachable from .NET and keeps its cookie for the
					// remove accessor.
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			remove
			{
				lock (this)
				{
					// Cnt is zero when the list is null, so removing a handler that was never
					// added, or removing after all were removed, does nothing.
					int Cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;

					for (int i = 0; i < Cnt; i++)
					{
						NameSpaceEvents_SinkHelper SinkHelper = (NameSpaceEvents_SinkHelper)m_aEventSinkHelpers[i];
						// Delegate Equals compares target and method. Only helpers created for
						// this event have this field set, so helpers for the other event are
						// skipped.
						if (SinkHelper.m_AutoDiscoverCompleteDelegate != null &&
							SinkHelper.m_AutoDiscoverCompleteDelegate.Equals(value) == true)
						{
							// Only the first matching helper is removed; the break right after
							// means the loop never visits indexes shifted by RemoveAt.
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

							// Cnt holds the count from before RemoveAt. With one helper, Cnt is 1,
							// the list is now empty and the connection point is released; with
							// three, Cnt is 3 and it is kept for the two remaining helpers.
							if (Cnt <= 1)
							{
								// Releasing the runtime wrapper and nulling both fields puts the
								// provider back in its uninitialized state, so the next add
								// repeats Init.
								System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		public event NameSpaceEvents_OptionsPagesAddEventHandler OptionsPagesAdd
		{
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					NameSpaceEvents_SinkHelper SinkHelper = new NameSpaceEvents_SinkHelper();

					int Cookie = 0;
					m_ConnectionPoint.Advise(SinkHelper, out Cookie);
					SinkHelper.m_dwCookie = Cookie;
					SinkHelper.m_OptionsPagesAddDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			remove
			{
				lock (this)
				{
					int Cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;

					for (int i = 0; i < Cnt; i++)
					{
						NameSpaceEvents_SinkHelper SinkHelper = (NameSpaceEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (SinkHelper.m_OptionsPagesAddDelegate != null &&
							SinkHelper.m_OptionsPagesAddDelegate.Equals(value) == true)
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

							if (Cnt <= 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Only stores the container; the connection point lookup waits for the first add. The cast
		/// throws InvalidCastException if the object does not implement the container interface.
		/// </summary>
		public NameSpaceEvents_EventProvider(System.Object ConnectionPointContainer)
		{
			m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)ConnectionPointContainer;
		}

		/// <summary>
		/// Invokes the type's non-public instance Finalize method through reflection, then
		/// suppresses finalization so the garbage collector does not run it a second time.
		/// </summary>
		public void Dispose()
		{
			GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// Same pattern for FormRegionEvents: each helper carries either a Close or an Expanded
	/// delegate, never both.
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	public sealed class FormRegionEvents_SinkHelper : FormRegionEvents
	{
		public FormRegionEvents_CloseEventHandler m_CloseDelegate;
		public FormRegionEvents_ExpandedEventHandler m_ExpandedDelegate;

		public int m_dwCookie;

		public void Close()
		{
			if (m_CloseDelegate != null)
			{
				m_CloseDelegate();
			}
		}

		/// <summary>
		/// The bool argument is forwarded unchanged to the handler.
		/// </summary>
		public void Expanded(bool Expanded)
		{
			if (m_ExpandedDelegate != null)
			{
				m_ExpandedDelegate(Expanded);
			}
		}

		internal FormRegionEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_CloseDelegate = null;
			m_ExpandedDelegate = null;
		}
	}

	internal sealed partial class FormRegionEvents_EventProvider : FormRegionEvents_Event, IDisposable
	{
		private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
		private System.Collections.ArrayList m_aEventSinkHelpers;
		private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

		private void Init()
		{
			System.Runtime.InteropServices.UCOMIConnectionPoint RetVal = null;
			// A different interface id from the NameSpaceEvents provider's, which makes
			// FindConnectionPoint return the FormRegionEvents connection point.
			Guid IID = new Guid(new byte[] { 0x5b, 0x30,
			0x06, 0x00, 0x00, 0x00, 0x00, 0x00,
			0xc0, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x46 });
			m_ConnectionPointContainer.FindConnectionPoint(ref IID, out RetVal);
			m_ConnectionPoint = RetVal;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		/// <summary>
		/// Add and remove follow the same rules as in the NameSpaceEvents provider: one helper and
		/// one Advise per handler, and removal of the first equal delegate.
		/// </summary>
		public event FormRegionEvents_CloseEventHandler Close
		{
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					FormRegionEvents_SinkHelper SinkHelper = new FormRegionEvents_SinkHelper();

					int Cookie = 0;
					m_ConnectionPoint.Advise(SinkHelper, out Cookie);
					SinkHelper.m_dwCookie = Cookie;
					SinkHelper.m_CloseDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			remove
			{
				lock (this)
				{
					int Cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;

					for (int i = 0; i < Cnt; i++)
					{
						FormRegionEvents_SinkHelper SinkHelper = (FormRegionEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (SinkHelper.m_CloseDelegate != null &&
							SinkHelper.m_CloseDelegate.Equals(value) == true)
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

							// Release happens only when the removed helper was the last one,
							// whichever of Close or Expanded it served.
							if (Cnt <= 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		public event FormRegionEvents_ExpandedEventHandler Expanded
		{
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					FormRegionEvents_SinkHelper SinkHelper = new FormRegionEvents_SinkHelper();

					int Cookie = 0;
					m_ConnectionPoint.Advise(SinkHelper, out Cookie);
					SinkHelper.m_dwCookie = Cookie;
					SinkHelper.m_ExpandedDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			remove
			{
				lock (this)
				{
					int Cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;

					for (int i = 0; i < Cnt; i++)
					{
						FormRegionEvents_SinkHelper SinkHelper = (FormRegionEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (SinkHelper.m_ExpandedDelegate != null &&
							SinkHelper.m_ExpandedDelegate.Equals(value) == true)
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

							if (Cnt <= 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// As in the other providers, the cast fails at construction, before any handler is added,
		/// if the object is not a connection-point container.
		/// </summary>
		public FormRegionEvents_EventProvider(System.Object ConnectionPointContainer)
		{
			m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)ConnectionPointContainer;
		}

		/// <summary>
		/// Same reflective Finalize call and SuppressFinalize as the other providers.
		/// </summary>
		public void Dispose()
		{
			GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// Helper for OlkLabelEvents. It has five delegate fields, but the provider sets one per
	/// helper, so each helper forwards exactly one of the five callbacks.
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	public sealed class OlkLabelEvents_SinkHelper : OlkLabelEvents
	{
		public OlkLabelEvents_MouseUpEventHandler m_MouseUpDelegate;
		public OlkLabelEvents_MouseMoveEventHandler m_MouseMoveDelegate;
		public OlkLabelEvents_MouseDownEventHandler m_MouseDownDelegate;
		public OlkLabelEvents_DoubleClickEventHandler m_DoubleClickDelegate;
		public OlkLabelEvents_ClickEventHandler m_ClickDelegate;

		public int m_dwCookie;

		/// <summary>
		/// Button, Shift, X and Y reach the handler unchanged; the three mouse callbacks share this
		/// signature.
		/// </summary>
		public void MouseUp(OlMouseButton Button, OlShiftState Shift, float X, float Y)
		{
			if (m_MouseUpDelegate != null)
			{
				m_MouseUpDelegate(Button, Shift, X, Y);
			}
		}

		public void MouseMove(OlMouseButton Button, OlShiftState Shift, float X, float Y)
		{
			if (m_MouseMoveDelegate != null)
			{
				m_MouseMoveDelegate(Button, Shift, X, Y);
			}
		}

		public void MouseDown(OlMouseButton Button, OlShiftState Shift, float X, float Y)
		{
			if (m_MouseDownDelegate != null)
			{
				m_MouseDownDelegate(Button, Shift, X, Y);
			}
		}

		public void DoubleClick()
		{
			if (m_DoubleClickDelegate != null)
			{
				m_DoubleClickDelegate();
			}
		}

		public void Click()
		{
			if (m_ClickDelegate != null)
			{
				m_ClickDelegate();
			}
		}

		internal OlkLabelEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_MouseUpDelegate = null;
			m_MouseMoveDelegate = null;
			m_MouseDownDelegate = null;
			m_DoubleClickDelegate = null;
			m_ClickDelegate = null;
		}
	}

	internal sealed partial class OlkLabelEvents_EventProvider : OlkLabelEvents_Event, IDisposable
	{
		private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
		private System.Collections.ArrayList m_aEventSinkHelpers;
		private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

		private void Init()
		{
			System.Runtime.InteropServices.UCOMIConnectionPoint RetVal = null;
			// Interface id for OlkLabelEvents; it differs from the other providers' ids, so each
			// provider attaches to its own connection point.
			Guid IID = new Guid(new byte[] { 0xe5, 0x72,
			0x06, 0x00, 0x00, 0x00, 0x00, 0x00,
			0xc0, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x46 });
			m_ConnectionPointContainer.FindConnectionPoint(ref IID, out RetVal);
			m_ConnectionPoint = RetVal;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		/// <summary>
		/// Each of the five label events adds its own helper and Advise, so a caller subscribing to
		/// all five holds five cookies on one connection point.
		/// </summary>
		public event OlkLabelEvents_MouseUpEventHandler MouseUp
		{
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					OlkLabelEvents_SinkHelper SinkHelper = new OlkLabelEvents_SinkHelper();

					int Cookie = 0;
					m_ConnectionPoint.Advise(SinkHelper, out Cookie);
					SinkHelper.m_dwCookie = Cookie;
					SinkHelper.m_MouseUpDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			remove
			{
				lock (this)
				{
					int Cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;

					for (int i = 0; i < Cnt; i++)
					{
						OlkLabelEvents_SinkHelper SinkHelper = (OlkLabelEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (SinkHelper.m_MouseUpDelegate != null &&
							SinkHelper.m_MouseUpDelegate.Equals(value) == true)
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

							if (Cnt <= 1)
							{
								// The connection point is shared by all five label events, so it
								// is released only when the list of helpers for all of them
								// becomes empty.
								System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// MouseMove uses the same per-handler helper pattern; frequent moves still reach only the
		/// helpers whose MouseMove field is set.
		/// </summary>
		public event OlkLabelEvents_MouseMoveEventHandler MouseMove
		{
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					OlkLabelEvents_SinkHelper SinkHelper = new OlkLabelEvents_SinkHelper();

					int Cookie = 0;
					m_ConnectionPoint.Advise(SinkHelper, out Cookie);
					SinkHelper.m_dwCookie = Cookie;
					SinkHelper.m_MouseMoveDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			remove
			{
				lock (this)
				{
					int Cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;

					for (int i = 0; i < Cnt; i++)
					{
						OlkLabelEvents_SinkHelper SinkHelper = (OlkLabelEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (SinkHelper.m_MouseMoveDelegate != null &&
							SinkHelper.m_MouseMoveDelegate.Equals(value) == true)
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

							if (Cnt <= 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		public event OlkLabelEvents_MouseDownEventHandler MouseDown
		{
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					OlkLabelEvents_SinkHelper SinkHelper = new OlkLabelEvents_SinkHelper();

					int Cookie = 0;
					m_ConnectionPoint.Advise(SinkHelper, out Cookie);
					SinkHelper.m_dwCookie = Cookie;
					SinkHelper.m_MouseDownDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			remove
			{
				lock (this)
				{
					int Cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;

					for (int i = 0; i < Cnt; i++)
					{
						OlkLabelEvents_SinkHelper SinkHelper = (OlkLabelEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (SinkHelper.m_MouseDownDelegate != null &&
							SinkHelper.m_MouseDownDelegate.Equals(value) == true)
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

							if (Cnt <= 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		public event OlkLabelEvents_DoubleClickEventHandler DoubleClick
		{
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					OlkLabelEvents_SinkHelper SinkHelper = new OlkLabelEvents_SinkHelper();

					int Cookie = 0;
					m_ConnectionPoint.Advise(SinkHelper, out Cookie);
					SinkHelper.m_dwCookie = Cookie;
					SinkHelper.m_DoubleClickDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			remove
			{
				lock (this)
				{
					int Cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;

					for (int i = 0; i < Cnt; i++)
					{
						OlkLabelEvents_SinkHelper SinkHelper = (OlkLabelEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (SinkHelper.m_DoubleClickDelegate != null &&
							SinkHelper.m_DoubleClickDelegate.Equals(value) == true)
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

							if (Cnt <= 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		public event OlkLabelEvents_ClickEventHandler Click
		{
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					OlkLabelEvents_SinkHelper SinkHelper = new OlkLabelEvents_SinkHelper();

					int Cookie = 0;
					m_ConnectionPoint.Advise(SinkHelper, out Cookie);
					SinkHelper.m_dwCookie = Cookie;
					SinkHelper.m_ClickDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			remove
			{
				lock (this)
				{
					int Cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;

					for (int i = 0; i < Cnt; i++)
					{
						OlkLabelEvents_SinkHelper SinkHelper = (OlkLabelEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (SinkHelper.m_ClickDelegate != null &&
							SinkHelper.m_ClickDelegate.Equals(value) == true)
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

							if (Cnt <= 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Stores the container only; the connection point is not looked up until the first add.
		/// </summary>
		public OlkLabelEvents_EventProvider(System.Object ConnectionPointContainer)
		{
			m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)ConnectionPointContainer;
		}

		/// <summary>
		/// Same reflective Finalize call as the other providers, followed by SuppressFinalize.
		/// </summary>
		public void Dispose()
		{
			GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// Helper for OlkListBoxEvents with thirteen delegate fields. Five callbacks take ref
	/// arguments, so a handler's change is written back to the caller's variable.
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	public sealed class OlkListBoxEvents_SinkHelper : OlkListBoxEvents
	{
		public OlkListBoxEvents_BeforeUpdateEventHandler m_BeforeUpdateDelegate;
		public OlkListBoxEvents_AfterUpdateEventHandler m_AfterUpdateDelegate;
		public OlkListBoxEvents_ChangeEventHandler m_ChangeDelegate;
		public OlkListBoxEvents_KeyUpEventHandler m_KeyUpDelegate;
		public OlkListBoxEvents_KeyPressEventHandler m_KeyPressDelegate;
		public OlkListBoxEvents_KeyDownEventHandler m_KeyDownDelegate;
		public OlkListBoxEvents_ExitEventHandler m_ExitDelegate;
		public OlkListBoxEvents_EnterEventHandler m_EnterDelegate;
		public OlkListBoxEvents_MouseUpEventHandler m_MouseUpDelegate;
		public OlkListBoxEvents_MouseMoveEventHandler m_MouseMoveDelegate;
		public OlkListBoxEvents_MouseDownEventHandler m_MouseDownDelegate;
		public OlkListBoxEvents_DoubleClickEventHandler m_DoubleClickDelegate;
		public OlkListBoxEvents_ClickEventHandler m_ClickDelegate;

		public int m_dwCookie;

		/// <summary>
		/// Cancel is passed by ref, so a handler that sets it to true changes the caller's value
		/// once this method returns.
		/// </summary>
		public void BeforeUpdate(ref bool Cancel)
		{
			if (m_BeforeUpdateDelegate != null)
			{
				m_BeforeUpdateDelegate(ref Cancel);
			}
		}

		public void AfterUpdate()
		{
			if (m_AfterUpdateDelegate != null)
			{
				m_AfterUpdateDelegate();
			}
		}

		public void Change()
		{
			if (m_ChangeDelegate != null)
			{
				m_ChangeDelegate();
			}
		}

		/// <summary>
		/// KeyCode is by ref, so a handler can replace or clear the key code the caller sees
		/// afterward; Shift is passed by value.
		/// </summary>
		public void KeyUp(ref int KeyCode, OlShiftState Shift)
		{
			if (m_KeyUpDelegate != null)
			{
				m_KeyUpDelegate(ref KeyCode, Shift);
			}
		}

		/// <summary>
		/// KeyAscii is by ref, so a handler's new value replaces the caller's character code after
		/// the call.
		/// </summary>
		public void KeyPress(ref int KeyAscii)
		{
			if (m_KeyPressDelegate != null)
			{
				m_KeyPressDelegate(ref KeyAscii);
			}
		}

		/// <summary>
		/// Same by-ref KeyCode handling as KeyUp.
		/// </summary>
		public void KeyDown(ref int KeyCode, OlShiftState Shift)
		{
			if (m_KeyDownDelegate != null)
			{
				m_KeyDownDelegate(ref KeyCode, Shift);
			}
		}

		/// <summary>
		/// Cancel is by ref here as well, so a handler can set it and the caller reads the new
		/// value.
		/// </summary>
		public void Exit(ref bool Cancel)
		{
			if (m_ExitDelegate != null)
			{
				m_ExitDelegate(ref Cancel);
			}
		}

		public void Enter()
		{
			if (m_EnterDelegate != null)
			{
				m_EnterDelegate();
			}
		}

		public void MouseUp(OlMouseButton Button, OlShiftState Shift, float X, float Y)
		{
			if (m_MouseUpDelegate != null)
			{
				m_MouseUpDelegate(Button, Shift, X, Y);
			}
		}

		public void MouseMove(OlMouseButton Button, OlShiftState Shift, float X, float Y)
		{
			if (m_MouseMoveDelegate != null)
			{
				m_MouseMoveDelegate(Button, Shift, X, Y);
			}
		}

		public void MouseDown(OlMouseButton Button, OlShiftState Shift, float X, float Y)
		{
			if (m_MouseDownDelegate != null)
			{
				m_MouseDownDelegate(Button, Shift, X, Y);
			}
		}

		public void DoubleClick()
		{
			if (m_DoubleClickDelegate != null)
			{
				m_DoubleClickDelegate();
			}
		}

		public void Click()
		{
			if (m_ClickDelegate != null)
			{
				m_ClickDelegate();
			}
		}

		/// <summary>
		/// Starts with all thirteen delegates null, so every callback does nothing until one field
		/// is assigned.
		/// </summary>
		internal OlkListBoxEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_BeforeUpdateDelegate = null;
			m_AfterUpdateDelegate = null;
			m_ChangeDelegate = null;
			m_KeyUpDelegate = null;
			m_KeyPressDelegate = null;
			m_KeyDownDelegate = null;
			m_ExitDelegate = null;
			m_EnterDelegate = null;
			m_MouseUpDelegate = null;
			m_MouseMoveDelegate = null;
			m_MouseDownDelegate = null;
			m_DoubleClickDelegate = null;
			m_ClickDelegate = null;
		}
	}
}
