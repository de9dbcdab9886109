/*
 * Declares the managed class for a COM time zone control. Creating it instantiates the COM class
 * named by the Guid, and DefaultMember marks Value as the default member. DropDown has no managed
 * body; the runtime forwards it to the control under DispId 0x3e9, the same id the time control
 * uses.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterface None generates no class interface. The source string names the event
    /// interface, null-separated and ended by a double null.
    /// </summary>
    [DefaultMember("Value"), ComImport, ComSourceInterfaces("Microsoft.Office.Interop.Outlook.OlkTimeZoneControlEvents\0\0"), Guid("0006F059-0000-0000-C000-000000000046"), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl), ClassInterface(ClassInterfaceType.None)]
    public class OlkTimeZoneControlClass : _OlkTimeZoneControl, OlkTimeZoneControl, OlkTimeZoneControlEvents_Event
    {
        [DispId(0x3e9), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DropDown();
    }
}
