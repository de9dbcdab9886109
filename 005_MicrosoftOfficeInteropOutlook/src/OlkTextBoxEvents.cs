/*
 * Declares the dispatch-only interface for the events the text box control raises, with one method
 * per event. A sink implementing it is called through IDispatch by DispId, not by position. Each
 * id must therefore match the control's type library, or that event never reaches its method.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// InterfaceIsIDispatch and FDispatchable make this a pure dispinterface. Calls arrive through
    /// Invoke rather than a vtable, which is why every member carries an explicit DispId.
    /// </summary>
    [GuidAttribute("000672E6-0000-0000-C000-000000000046"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComImport]
    public interface OlkTextBoxEvents
    {
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Change();
        [DispId(-2147384832), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AfterUpdate();
        /// <summary>
        /// Cancel is passed by reference, so an assignment by a handler lands in the variable it
        /// was given. Exit below has the same shape.
        /// </summary>
        [DispId(-2147384831), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeUpdate([In] ref bool Cancel);
        [DispId(-600), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Click();
        [DispId(-601), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DoubleClick();
        [DispId(-2147384830), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Enter();
        [DispId(-2147384829), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Exit([In] ref bool Cancel);
        /// <summary>
        /// KeyCode is also by reference, while the OlShiftState Shift is passed by value. KeyUp
        /// shares this signature; KeyPress passes only KeyAscii by reference.
        /// </summary>
        [DispId(-602), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyDown([In] ref int KeyCode, OlShiftState Shift);
        [DispId(-603), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyPress([In] ref int KeyAscii);
        [DispId(-604), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyUp([In] ref int KeyCode, OlShiftState Shift);
        /// <summary>
        /// ComAliasName keeps the type library alias on X and Y while the managed type stays float.
        /// MouseMove and MouseUp take the same four parameters in the same order.
        /// </summary>
        [DispId(-605), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseDown(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-606)]
        void MouseMove(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
        [DispId(-607), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseUp(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
    }
}
