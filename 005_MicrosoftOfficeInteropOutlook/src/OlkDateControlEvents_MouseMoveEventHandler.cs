/*
 * Delegate with the same four parameters as OlkDateControlEvents.MouseMove: button, shift state,
 * and float X and Y. The stdole alias names on X and Y are only metadata, and the delegate is
 * hidden from COM.
 */
namespace Microsoft.Office.Interop.Outlook {
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void OlkDateControlEvents_MouseMoveEventHandler([System.Runtime.InteropServices.InAttribute()] OlMouseButton Button, [System.Runtime.InteropServices.InAttribute()] OlShiftState Shift, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_XPOS_CONTAINER")] float X, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_YPOS_CONTAINER")] float Y);
}
