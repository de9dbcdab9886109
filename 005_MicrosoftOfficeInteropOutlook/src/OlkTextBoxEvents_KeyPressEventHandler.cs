/*
 * Delegate for KeyPress; KeyAscii is by reference, so a handler can assign it.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTextBoxEvents_KeyPressEventHandler([In] ref int KeyAscii);
}
