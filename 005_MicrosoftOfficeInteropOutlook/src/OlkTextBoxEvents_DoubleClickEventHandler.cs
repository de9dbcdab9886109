/*
 * Parameterless delegate for the text box DoubleClick event, not exposed to COM.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTextBoxEvents_DoubleClickEventHandler();
}
