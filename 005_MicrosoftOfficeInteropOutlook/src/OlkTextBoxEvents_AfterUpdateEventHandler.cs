/*
 * Parameterless delegate matching the text box AfterUpdate event, hidden from COM.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTextBoxEvents_AfterUpdateEventHandler();
}
