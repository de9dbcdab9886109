/*
 * Delegate matching the time control MouseDown event: button, shift state and float X and Y that
 * keep their type library aliases. It is hidden from COM.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTimeControlEvents_MouseDownEventHandler(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
}
