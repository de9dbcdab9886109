namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Delegate for the Enter event, which has no arguments.
    /// </summary>
    [ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public delegate void OlkTextBoxEvents_EnterEventHandler();
}
