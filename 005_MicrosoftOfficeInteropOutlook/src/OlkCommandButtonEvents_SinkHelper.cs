/*
 * Receives event calls for the OlkCommandButtonEvents interface and forwards each one to the
 * delegate stored in the matching public field. Each of the twelve event methods checks only its
 * own field and does nothing when that field is null, so a sink can carry a single handler and
 * ignore every other event. The class never registers itself with an event source; whoever creates
 * it fills the delegate fields and the cookie.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    ///<summary>
    ///Helper class which implements the OlkCommandButtonEvents connection point interface.
    ///A client implements the events to be sunk as a separate interface.  This implementation
    ///then calls the implementation provided by the client.  This single unmanaged port thus
    ///serves the same purpose as inheriting all the delegates.
    ///</summary>
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class OlkCommandButtonEvents_SinkHelper : OlkCommandButtonEvents
    {
        /// <summary>
        /// One delegate per event; the fields are public so code outside the class can assign the
        /// handler a sink serves.
        /// </summary>
        public OlkCommandButtonEvents_BeforeUpdateEventHandler m_BeforeUpdateDelegate = null;
        public OlkCommandButtonEvents_AfterUpdateEventHandler m_AfterUpdateDelegate = null;
        public OlkCommandButtonEvents_KeyUpEventHandler m_KeyUpDelegate = null;
        public OlkCommandButtonEvents_KeyPressEventHandler m_KeyPressDelegate = null;
        public OlkCommandButtonEvents_KeyDownEventHandler m_KeyDownDelegate = null;
        public OlkCommandButtonEvents_ExitEventHandler m_ExitDelegate = null;
        public OlkCommandButtonEvents_EnterEventHandler m_EnterDelegate = null;
        public OlkCommandButtonEvents_MouseUpEventHandler m_MouseUpDelegate = null;
        public OlkCommandButtonEvents_MouseMoveEventHandler m_MouseMoveDelegate = null;
        public OlkCommandButtonEvents_MouseDownEventHandler m_MouseDownDelegate = null;
        public OlkCommandButtonEvents_DoubleClickEventHandler m_DoubleClickDelegate = null;
        public OlkCommandButtonEvents_ClickEventHandler m_ClickDelegate = null;
        /// <summary>
        /// Holds the cookie from advising this sink; apart from the constructor, no member of this
        /// class reads or changes it.
        /// </summary>
        public int m_dwCookie = 0;
        /// <summary>
        /// Cancel is passed by reference, so a value the handler sets flows back to the caller;
        /// with no handler it comes back unchanged.
        /// </summary>
        public void BeforeUpdate(ref bool Cancel)
        {
            if (null != m_BeforeUpdateDelegate)
                m_BeforeUpdateDelegate(ref Cancel);
        }
        public void AfterUpdate()
        {
            if (null != m_AfterUpdateDelegate)
                m_AfterUpdateDelegate();
        }
        /// <summary>
        /// KeyCode is forwarded by reference, letting the handler replace the key code the caller
        /// sees, while Shift goes by value.
        /// </summary>
        public void KeyUp(ref int KeyCode, Microsoft.Office.Interop.Outlook.OlShiftState Shift)
        {
            if (null != m_KeyUpDelegate)
                m_KeyUpDelegate(ref KeyCode, Shift);
        }
        /// <summary>
        /// KeyAscii goes by reference like KeyCode, so the handler can change the character
        /// returned to the caller.
        /// </summary>
        public void KeyPress(ref int KeyAscii)
        {
            if (null != m_KeyPressDelegate)
                m_KeyPressDelegate(ref KeyAscii);
        }
        public void KeyDown(ref int KeyCode, Microsoft.Office.Interop.Outlook.OlShiftState Shift)
        {
            if (null != m_KeyDownDelegate)
                m_KeyDownDelegate(ref KeyCode, Shift);
        }
        /// <summary>
        /// Exit uses the same by-reference Cancel pattern as BeforeUpdate.
        /// </summary>
        public void Exit(ref bool Cancel)
        {
            if (null != m_ExitDelegate)
                m_ExitDelegate(ref Cancel);
        }
        public void Enter()
        {
            if (null != m_EnterDelegate)
                m_EnterDelegate();
        }
        /// <summary>
        /// The button, shift state and float coordinates pass through unchanged; all three mouse
        /// methods share this shape.
        /// </summary>
        public void MouseUp(Microsoft.Office.Interop.Outlook.OlMouseButton Button, Microsoft.Office.Interop.Outlook.OlShiftState Shift, float X, float Y)
        {
            if (null != m_MouseUpDelegate)
                m_MouseUpDelegate(Button, Shift, X, Y);
        }
        public void MouseMove(Microsoft.Office.Interop.Outlook.OlMouseButton Button, Microsoft.Office.Interop.Outlook.OlShiftState Shift, float X, float Y)
        {
            if (null != m_MouseMoveDelegate)
                m_MouseMoveDelegate(Button, Shift, X, Y);
        }
        public void MouseDown(Microsoft.Office.Interop.Outlook.OlMouseButton Button, Microsoft.Office.Interop.Outlook.OlShiftState Shift, float X, float Y)
        {
            if (null != m_MouseDownDelegate)
                m_MouseDownDelegate(Button, Shift, X, Y);
        }
        public void DoubleClick()
        {
            if (null != m_DoubleClickDelegate)
                m_DoubleClickDelegate();
        }
        public void Click()
        {
            if (null != m_ClickDelegate)
                m_ClickDelegate();
        }
        /// <summary>
        /// Internal, so only code in the same assembly can create sinks; it leaves every delegate
        /// null and the cookie 0, the same state the field initializers give.
        /// </summary>
        internal OlkCommandButtonEvents_SinkHelper() 
        { 
            m_BeforeUpdateDelegate = null;
            m_AfterUpdateDelegate = null;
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
            m_dwCookie = 0;
        }
    }
}
