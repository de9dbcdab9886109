/*
 * Parameterless delegate matching the time control AfterUpdate event, hidden from COM.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTimeControlEvents_AfterUpdateEventHandler();
}
