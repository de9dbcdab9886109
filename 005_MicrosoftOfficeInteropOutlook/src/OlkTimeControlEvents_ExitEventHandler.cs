/*
 * Delegate matching the time control Exit event; Cancel is passed by reference.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTimeControlEvents_ExitEventHandler([In] ref bool Cancel);
}
