namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Delegate for the Change event, which has no arguments.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ComVisible(false)]
    public delegate void OlkTimeControlEvents_ChangeEventHandler();
}
