/*
 * Declares the creatable COM class for the date control. Because of ComImport and the Guid, `new
 * OlkDateControlClass()` asks COM for an object with that class identifier, and every member call
 * runs inside that object.
 */
namespace Microsoft.Office.Interop.Outlook
{
 using System.Runtime.InteropServices;
 using System.Reflection;
 
 
 [System.Runtime.InteropServices.GuidAttribute("0006F056-0000-0000-C000-000000000046")]
 [System.Reflection.DefaultMemberAttribute("Value")]
 [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
 [System.Runtime.InteropServices.ComSourceInterfacesAttribute("Microsoft.Office.Interop.Outlook.OlkDateControlEvents\0\0")]
 [System.Runtime.InteropServices.TypeLibTypeAttribute(34)]
 [System.Runtime.InteropServices.ComImport()]
 public class OlkDateControlClass : _OlkDateControl, OlkDateControl, OlkDateControlEvents_Event
 {
  /// <summary>
  /// An extern stub with no managed body, reached through DispId 1001. It takes no arguments and
  /// returns nothing.
  /// </summary>
  [System.Runtime.InteropServices.DispIdAttribute(1001)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  public virtual extern void DropDown();
 }
}
