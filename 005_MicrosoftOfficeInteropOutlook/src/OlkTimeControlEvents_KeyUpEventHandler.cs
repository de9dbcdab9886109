/*
 * Delegate for time control KeyUp, shaped like KeyDown: KeyCode by reference, Shift by value.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTimeControlEvents_KeyUpEventHandler([In] ref int KeyCode, OlShiftState Shift);
}
