/*
 * Delegate matching OlkDateControlEvents.KeyUp: KeyCode by reference, Shift by value.
 */
namespace Microsoft.Office.Interop.Outlook {
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void OlkDateControlEvents_KeyUpEventHandler([System.Runtime.InteropServices.InAttribute()] ref int KeyCode, [System.Runtime.InteropServices.InAttribute()] OlShiftState Shift);
}
