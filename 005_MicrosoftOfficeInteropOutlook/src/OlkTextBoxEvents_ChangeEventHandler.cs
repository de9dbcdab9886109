/*
 * Parameterless delegate matching the text box Change event, kept out of COM.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTextBoxEvents_ChangeEventHandler();
}
