/*
 * Delegate matching OlkDateControlEvents.KeyPress, taking KeyAscii by reference.
 */
namespace Microsoft.Office.Interop.Outlook {
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void OlkDateControlEvents_KeyPressEventHandler([System.Runtime.InteropServices.InAttribute()] ref int KeyAscii);
}
