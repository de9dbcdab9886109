namespace Microsoft.Office.Interop.Outlook {
    /// <summary>
    /// KeyAscii is passed by reference, so a handler can change the character.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    public delegate void OlkDateControlEvents_KeyPressEventHandler([System.Runtime.InteropServices.InAttribute()] ref int KeyAscii);
}
