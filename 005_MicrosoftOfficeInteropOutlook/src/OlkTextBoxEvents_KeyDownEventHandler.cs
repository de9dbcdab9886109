/*
 * Delegate for KeyDown: KeyCode by reference, Shift state by value; hidden from COM.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTextBoxEvents_KeyDownEventHandler([In] ref int KeyCode, OlShiftState Shift);
}
