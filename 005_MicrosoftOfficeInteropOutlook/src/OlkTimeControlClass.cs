/*
 * Declares the managed class for a COM time control. Constructing it instantiates the COM class
 * named by the Guid, and DefaultMember marks Value as the default member. DropDown has no managed
 * body; the runtime forwards the call to the control under DispId 0x3e9.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None), Guid("0006F051-0000-0000-C000-000000000046"), ComImport, ComSourceInterfaces("Microsoft.Office.Interop.Outlook.OlkTimeControlEvents\0\0"), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl), DefaultMember("Value")]
    public class OlkTimeControlClass : _OlkTimeControl, OlkTimeControl, OlkTimeControlEvents_Event
    {
        [DispId(0x3e9), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DropDown();
    }
}
