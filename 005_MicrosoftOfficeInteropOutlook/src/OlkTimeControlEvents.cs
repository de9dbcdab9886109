/*
 * Declares the dispatch-only event interface for the time control. It has every event of the text
 * box interface under the same DispIds, plus DropButtonClick. A sink is reached through IDispatch
 * by id, so the order of methods here does not matter. Changing an id would stop that event from
 * reaching its method.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The attributes are listed in a different order from the text box interface, which has no
    /// effect. InterfaceIsIDispatch and FDispatchable still make this a dispinterface.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable), GuidAttribute("000672F0-0000-0000-C000-000000000046"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface OlkTimeControlEvents
    {
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Change();
        /// <summary>
        /// DropButtonClick is the only event beyond the text box set. Its delegate also takes no
        /// arguments.
        /// </summary>
        [DispId(2002), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DropButtonClick();
        [DispId(-2147384832), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AfterUpdate();
        /// <summary>
        /// Cancel is by reference, so a handler may assign it. Exit takes the same by-reference
        /// bool.
        /// </summary>
        [DispId(-2147384831), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeUpdate([In] ref bool Cancel);
        [DispId(-600), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Click();
        [DispId(-601), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DoubleClick();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-2147384830)]
        void Enter();
        [DispId(-2147384829), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Exit([In] ref bool Cancel);
        /// <summary>
        /// KeyDown and KeyUp share a by-reference KeyCode and a by-value OlShiftState. KeyPress
        /// passes only KeyAscii by reference.
        /// </summary>
        [DispId(-602), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyDown([In] ref int KeyCode, OlShiftState Shift);
        [DispId(-603), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyPress([In] ref int KeyAscii);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-604)]
        void KeyUp([In] ref int KeyCode, OlShiftState Shift);
        /// <summary>
        /// X and Y are float in managed code. ComAliasName records their OLE container coordinate
        /// alias from the type library, and MouseMove and MouseUp repeat this layout.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-605)]
        void MouseDown(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-606)]
        void MouseMove(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
        [DispId(-607), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseUp(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
    }
}
