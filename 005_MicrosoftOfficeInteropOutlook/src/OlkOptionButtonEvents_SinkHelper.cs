/*
 * Implements the option-button COM event interface by forwarding each incoming call to the
 * matching public delegate field, or doing nothing when that field is null. An event provider sets
 * one or more delegate fields and stores in m_dwCookie the cookie from advising this object, to
 * use later for unadvising. Ref parameters go straight through to the delegate, so a handler's
 * change to cancel or a key code returns to the COM caller.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// No class interface is generated, so COM clients see only the event interface this class
    /// implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class OlkOptionButtonEvents_SinkHelper : OlkOptionButtonEvents
    {
        public OlkOptionButtonEvents_BeforeUpdateEventHandler m_BeforeUpdateDelegate;
        public OlkOptionButtonEvents_AfterUpdateEventHandler m_AfterUpdateDelegate;
        public OlkOptionButtonEvents_ChangeEventHandler m_ChangeDelegate;
        public OlkOptionButtonEvents_KeyUpEventHandler m_KeyUpDelegate;
        public OlkOptionButtonEvents_KeyPressEventHandler m_KeyPressDelegate;
        public OlkOptionButtonEvents_KeyDownEventHandler m_KeyDownDelegate;
        public OlkOptionButtonEvents_ExitEventHandler m_ExitDelegate;
        public OlkOptionButtonEvents_EnterEventHandler m_EnterDelegate;
        public OlkOptionButtonEvents_MouseUpEventHandler m_MouseUpDelegate;
        public OlkOptionButtonEvents_MouseMoveEventHandler m_MouseMoveDelegate;
        public OlkOptionButtonEvents_MouseDownEventHandler m_MouseDownDelegate;
        public OlkOptionButtonEvents_DoubleClickEventHandler m_DoubleClickDelegate;
        public OlkOptionButtonEvents_ClickEventHandler m_ClickDelegate;
        /// <summary>
        /// Zero until an event provider stores the cookie from its Advise call here.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// A handler that sets cancel to true passes that value back to the caller through the ref
        /// parameter.
        /// </summary>
        public void BeforeUpdate(ref bool cancel)
        {
            if (null != m_BeforeUpdateDelegate)
                m_BeforeUpdateDelegate(ref cancel);
        }

        public void AfterUpdate()
        {
            if (null != m_AfterUpdateDelegate)
                m_AfterUpdateDelegate();
        }

        public void Change()
        {
            if (null != m_ChangeDelegate)
                m_ChangeDelegate();
        }

        /// <summary>
        /// A handler may change keycode; the updated value returns to the caller.
        /// </summary>
        public void KeyUp(ref int keycode, OlShiftState shift)
        {
            if (null != m_KeyUpDelegate)
                m_KeyUpDelegate(ref keycode, shift);
        }

        /// <summary>
        /// The handler gets keyAscii by reference and can replace the character passed back.
        /// </summary>
        public void KeyPress(ref int keyAscii)
        {
            if (null != m_KeyPressDelegate)
                m_KeyPressDelegate(ref keyAscii);
        }

        public void KeyDown(ref int keycode, OlShiftState shift)
        {
            if (null != m_KeyDownDelegate)
                m_KeyDownDelegate(ref keycode, shift);
        }

        public void Exit(ref bool cancel)
        {
            if (null != m_ExitDelegate)
                m_ExitDelegate(ref cancel);
        }

        public void Enter()
        {
            if (null != m_EnterDelegate)
                m_EnterDelegate();
        }

        /// <summary>
        /// Button, shift state and coordinates are passed on unchanged.
        /// </summary>
        public void MouseUp(OlMouseButton button, OlShiftState shift, float x, float y)
        {
            if (null != m_MouseUpDelegate)
                m_MouseUpDelegate(button, shift, x, y);
        }

        public void MouseMove(OlMouseButton button, OlShiftState shift, float x, float y)
        {
            if (null != m_MouseMoveDelegate)
                m_MouseMoveDelegate(button, shift, x, y);
        }

        public void MouseDown(OlMouseButton button, OlShiftState shift, float x, float y)
        {
            if (null != m_MouseDownDelegate)
                m_MouseDownDelegate(button, shift, x, y);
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
        /// Internal, so only code in this assembly creates helpers; the explicit assignments equal
        /// the field defaults.
        /// </summary>
        internal OlkOptionButtonEvents_SinkHelper()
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
