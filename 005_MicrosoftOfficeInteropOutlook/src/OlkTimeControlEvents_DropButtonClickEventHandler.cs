/*
 * Parameterless delegate for DropButtonClick, the one event the text box lacks.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void OlkTimeControlEvents_DropButtonClickEventHandler();
}
