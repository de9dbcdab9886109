/*
 * Declares the managed class for a COM text box control. Creating it with new instantiates the COM
 * class named by the Guid, and DefaultMember marks Value as its default member. Clear, Copy, Cut
 * and Paste have no managed body: the runtime forwards each call to the control under its DispId.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterface None generates no class interface for COM. ComSourceInterfaces names the
    /// event interface in a string of null-separated names, ended by a double null.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("Microsoft.Office.Interop.Outlook.OlkTextBoxEvents\0\0"), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl), Guid("0006F068-0000-0000-C000-000000000046"), ComImport, DefaultMember("Value")]
    public class OlkTextBoxClass : _OlkTextBox, OlkTextBox, OlkTextBoxEvents_Event
    {
        [DispId(-554), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Clear();
        [DispId(0x16), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Copy();
        [DispId(0x15), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Cut();
        [DispId(0x18), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Paste();
    }
}
