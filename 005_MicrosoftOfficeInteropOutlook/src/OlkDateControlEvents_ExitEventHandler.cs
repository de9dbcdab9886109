/*
 * Delegate matching OlkDateControlEvents.Exit, with Cancel by reference.
 */
namespace Microsoft.Office.Interop.Outlook {
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void OlkDateControlEvents_ExitEventHandler([System.Runtime.InteropServices.InAttribute()] ref bool Cancel);
}
