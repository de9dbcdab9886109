/*
 * Parameterless delegate matching OlkDateControlEvents.Click, kept hidden from COM.
 */
namespace Microsoft.Office.Interop.Outlook {
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void OlkDateControlEvents_ClickEventHandler();
}
