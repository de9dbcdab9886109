/*
 * Declares the dispatch-only event interface for the time zone control. Its members and DispIds
 * are the same as the time control events interface, but it carries its own Guid. A sink is called
 * through IDispatch by id, so each DispId must match the control's type library, or that event is
 * not delivered to its method.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// FDispatchable with InterfaceIsIDispatch makes this a dispinterface. Invoke locates each
    /// member by its DispId, not by its position in this list.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable), Guid("00067368-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComImport]
    public interface OlkTimeZoneControlEvents
    {
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Change();
        /// <summary>
        /// DropButtonClick uses DispId 2002, the same value as in the time control events
        /// interface.
        /// </summary>
        [DispId(2002), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DropButtonClick();
        [DispId(-2147384832), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AfterUpdate();
        /// <summary>
        /// Cancel is by reference, so an assignment by a handler lands in the variable it was
        /// given. Exit has the same parameter.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-2147384831)]
        void BeforeUpdate([In] ref bool Cancel);
        [DispId(-600), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Click();
        [DispId(-601), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DoubleClick();
        [DispId(-2147384830), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Enter();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-2147384829)]
        void Exit([In] ref bool Cancel);
        /// <summary>
        /// KeyCode is by reference and Shift by value. KeyUp repeats this shape, and KeyPress
        /// passes only KeyAscii by reference.
        /// </summary>
        [DispId(-602), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyDown([In] ref int KeyCode, OlShiftState Shift);
        [DispId(-603), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyPress([In] ref int KeyAscii);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-604)]
        void KeyUp([In] ref int KeyCode, OlShiftState Shift);
        /// <summary>
        /// X and Y stay float in managed code, with ComAliasName keeping their stdole alias.
        /// MouseMove and MouseUp share this parameter list.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-605)]
        void MouseDown(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
        [DispId(-606), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseMove(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
        [DispId(-607), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseUp(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
    }
}
