/*
 * Parameterless delegate for the time control Enter event, hidden from COM.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTimeControlEvents_EnterEventHandler();
}
