/*
 * Delegate matching the text box Exit event; Cancel is passed by reference.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTextBoxEvents_ExitEventHandler([In] ref bool Cancel);
}
