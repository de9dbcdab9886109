/*
 * Delegate matching OlkDateControlEvents.BeforeUpdate, taking Cancel by reference; hidden from
 * COM.
 */
namespace Microsoft.Office.Interop.Outlook {
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void OlkDateControlEvents_BeforeUpdateEventHandler([System.Runtime.InteropServices.InAttribute()] ref bool Cancel);
}
