/*
 * Parameterless delegate matching the time zone control AfterUpdate event, hidden from COM.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTimeZoneControlEvents_AfterUpdateEventHandler();
}
