/*
 * Declares a COM interface through which the runtime reads and writes nine properties on a
 * control. Three are strings (ItemProperty, ControlProperty, PossibleValues), four are integers or
 * a Boolean (Format, EnableAutoLayout, MinimumWidth, MinimumHeight), and two are layout
 * enumerations. ComImport and the Guid bind the interface to an existing COM interface identifier,
 * so no managed code implements it. Every accessor is an InternalCall stub with no body, and each
 * call goes straight to the COM object behind the reference. The managed side keeps no state, so a
 * get after a set returns whatever the COM object reports, not a cached copy.
 */
namespace Microsoft.Office.Interop.Outlook
{
 using System.Runtime.InteropServices;
 
 
 [System.Runtime.InteropServices.GuidAttribute("00067366-0000-0000-C000-000000000046")]
 [System.Runtime.InteropServices.TypeLibTypeAttribute(4160)]
 [System.Runtime.InteropServices.ComImport()]
 public interface OlkControl
 {
  /// <summary>
  /// The getter's BSTR result is converted to a managed string. The property and both accessors
  /// repeat one DispId, and changing any of those copies would send that call to a different COM
  /// member.
  /// </summary>
  [System.Runtime.InteropServices.DispIdAttribute(-2147356671)]
  string ItemProperty
  {
   [System.Runtime.InteropServices.DispIdAttribute(-2147356671)]
   [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   get;
   
   // The value is marked In, so it only travels to the COM object and nothing is copied back into
   // the caller's variable after the call.
   [System.Runtime.InteropServices.DispIdAttribute(-2147356671)]
   [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
   [param: System.Runtime.InteropServices.In()]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   set;
  }
  
  /// <summary>
  /// Same shape as ItemProperty: a BSTR string read and written under its own DispId, with no
  /// checks on the managed side.
  /// </summary>
  [System.Runtime.InteropServices.DispIdAttribute(-2147356669)]
  string ControlProperty
  {
   [System.Runtime.InteropServices.DispIdAttribute(-2147356669)]
   [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   get;
   
   [System.Runtime.InteropServices.DispIdAttribute(-2147356669)]
   [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
   [param: System.Runtime.InteropServices.In()]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   set;
  }
  
  /// <summary>
  /// The interface does not parse or validate this string, so any text a caller sets, empty
  /// included, reaches the COM object unchanged.
  /// </summary>
  [System.Runtime.InteropServices.DispIdAttribute(-2147356668)]
  string PossibleValues
  {
   [System.Runtime.InteropServices.DispIdAttribute(-2147356668)]
   [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   get;
   
   [System.Runtime.InteropServices.DispIdAttribute(-2147356668)]
   [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
   [param: System.Runtime.InteropServices.In()]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   set;
  }
  
  /// <summary>
  /// A plain int with no MarshalAs override, and the declaration puts no range on it, so any int
  /// value is passed across as is.
  /// </summary>
  [System.Runtime.InteropServices.DispIdAttribute(-2147356670)]
  int Format
  {
   [System.Runtime.InteropServices.DispIdAttribute(-2147356670)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   get;
   
   [System.Runtime.InteropServices.DispIdAttribute(-2147356670)]
   [param: System.Runtime.InteropServices.In()]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   set;
  }
  
  /// <summary>
  /// A bool on a COM interface with no MarshalAs override uses the interop default, VARIANT_BOOL,
  /// rather than a one-byte value.
  /// </summary>
  [System.Runtime.InteropServices.DispIdAttribute(-2147356655)]
  bool EnableAutoLayout
  {
   [System.Runtime.InteropServices.DispIdAttribute(-2147356655)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   get;
   
   [System.Runtime.InteropServices.DispIdAttribute(-2147356655)]
   [param: System.Runtime.InteropServices.In()]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   set;
  }
  
  /// <summary>
  /// MinimumWidth and MinimumHeight are separate int properties with their own DispIds, and the
  /// interface ties neither to a lower bound nor to each other.
  /// </summary>
  [System.Runtime.InteropServices.DispIdAttribute(-2147356654)]
  int MinimumWidth
  {
   [System.Runtime.InteropServices.DispIdAttribute(-2147356654)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   get;
   
   [System.Runtime.InteropServices.DispIdAttribute(-2147356654)]
   [param: System.Runtime.InteropServices.In()]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   set;
  }
  
  [System.Runtime.InteropServices.DispIdAttribute(-2147356653)]
  int MinimumHeight
  {
   [System.Runtime.InteropServices.DispIdAttribute(-2147356653)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   get;
   
   [System.Runtime.InteropServices.DispIdAttribute(-2147356653)]
   [param: System.Runtime.InteropServices.In()]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   set;
  }
  
  /// <summary>
  /// Enumeration-typed, so the value crosses as its underlying integer. A value with no named
  /// member in the enumeration is still passed through unchanged.
  /// </summary>
  [System.Runtime.InteropServices.DispIdAttribute(-2147356652)]
  OlHorizontalLayout HorizontalLayout
  {
   [System.Runtime.InteropServices.DispIdAttribute(-2147356652)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   get;
   
   [System.Runtime.InteropServices.DispIdAttribute(-2147356652)]
   [param: System.Runtime.InteropServices.In()]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   set;
  }
  
  /// <summary>
  /// Mirrors HorizontalLayout with its own enumeration type and DispId.
  /// </summary>
  [System.Runtime.InteropServices.DispIdAttribute(-2147356651)]
  OlVerticalLayout VerticalLayout
  {
   [System.Runtime.InteropServices.DispIdAttribute(-2147356651)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   get;
   
   [System.Runtime.InteropServices.DispIdAttribute(-2147356651)]
   [param: System.Runtime.InteropServices.In()]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
   set;
  }
 }
}
