/*
 * Delegate matching BeforeUpdate; a handler may assign the by-reference Cancel flag.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTextBoxEvents_BeforeUpdateEventHandler([In] ref bool Cancel);
}
