/*
 * Delegate for KeyUp, shaped like KeyDown: KeyCode by reference, Shift by value.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTextBoxEvents_KeyUpEventHandler([In] ref int KeyCode, OlShiftState Shift);
}
