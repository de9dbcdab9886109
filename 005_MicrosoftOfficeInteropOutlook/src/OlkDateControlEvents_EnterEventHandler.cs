namespace Microsoft.Office.Interop.Outlook {
    /// <summary>
    /// A managed-only delegate that is kept out of COM by ComVisible(false).
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    public delegate void OlkDateControlEvents_EnterEventHandler();
}
