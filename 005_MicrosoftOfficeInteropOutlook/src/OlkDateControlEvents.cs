/*
 * Declares the dispatch interface on which the date control raises its events to a managed sink.
 * COM calls these methods by DispId through IDispatch, so the DispId values, not the method names,
 * decide which handler runs. There are fourteen events: clicks, mouse and key input, focus entry
 * and exit, value change, drop-button click, and the update pair. Exit and BeforeUpdate hand the
 * sink a Cancel flag by reference, and KeyDown, KeyPress and KeyUp hand it the key value by
 * reference, so a handler can assign to them. Each method is an InternalCall stub, and managed
 * code supplies the bodies by implementing this interface.
 */
namespace Microsoft.Office.Interop.Outlook
{
 using System.Runtime.InteropServices;
 
 
 [System.Runtime.InteropServices.GuidAttribute("000672FB-0000-0000-C000-000000000046")]
 [System.Runtime.InteropServices.TypeLibTypeAttribute(4096)]
 [System.Runtime.InteropServices.ComImport()]
 [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
 public interface OlkDateControlEvents
 {
  
  /// <summary>
  /// PreserveSig, repeated on every member here, maps each signature as written instead of through
  /// HRESULT-to-exception translation.
  /// </summary>
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(-600)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void Click();
  
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(-601)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void DoubleClick();
  
  /// <summary>
  /// All four parameters are marked In. X and Y marshal as plain floats, while ComAliasName only
  /// records their stdole alias names as metadata.
  /// </summary>
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(-605)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void MouseDown([System.Runtime.InteropServices.In()] OlMouseButton Button, [System.Runtime.InteropServices.In()] OlShiftState Shift, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_XPOS_CONTAINER")] float X, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_YPOS_CONTAINER")] float Y);
  
  /// <summary>
  /// Same parameter list as MouseDown; DispIds -600 to -607 used here match those on
  /// OlkInfoBarEvents and OlkLabelEvents for the same event names.
  /// </summary>
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(-606)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void MouseMove([System.Runtime.InteropServices.In()] OlMouseButton Button, [System.Runtime.InteropServices.In()] OlShiftState Shift, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_XPOS_CONTAINER")] float X, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_YPOS_CONTAINER")] float Y);
  
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(-607)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void MouseUp([System.Runtime.InteropServices.In()] OlMouseButton Button, [System.Runtime.InteropServices.In()] OlShiftState Shift, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_XPOS_CONTAINER")] float X, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_YPOS_CONTAINER")] float Y);
  
  /// <summary>
  /// Enter and Exit carry large negative DispIds from the same range as AfterUpdate and
  /// BeforeUpdate, so each must be copied exactly when editing.
  /// </summary>
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(-2147384830)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void Enter();
  
  /// <summary>
  /// Cancel is passed by reference, so the handler receives a writable variable rather than a copy
  /// it can only read.
  /// </summary>
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(-2147384829)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void Exit([System.Runtime.InteropServices.In()] ref bool Cancel);
  
  /// <summary>
  /// KeyCode is by reference and Shift is by value, so only the key code is open to assignment by
  /// the handler.
  /// </summary>
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(-602)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void KeyDown([System.Runtime.InteropServices.In()] ref int KeyCode, [System.Runtime.InteropServices.In()] OlShiftState Shift);
  
  /// <summary>
  /// KeyAscii is the only parameter and is passed by reference, like KeyCode in KeyDown and KeyUp.
  /// </summary>
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(-603)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void KeyPress([System.Runtime.InteropServices.In()] ref int KeyAscii);
  
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(-604)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void KeyUp([System.Runtime.InteropServices.In()] ref int KeyCode, [System.Runtime.InteropServices.In()] OlShiftState Shift);
  
  /// <summary>
  /// Change (2) and DropButtonClick (2002) are the only members of this interface with positive
  /// DispIds.
  /// </summary>
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(2)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void Change();
  
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(2002)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void DropButtonClick();
  
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(-2147384832)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void AfterUpdate();
  
  /// <summary>
  /// Like Exit, BeforeUpdate gives the handler a Cancel flag by reference.
  /// </summary>
  [System.Runtime.InteropServices.PreserveSigAttribute()]
  [System.Runtime.InteropServices.DispIdAttribute(-2147384831)]
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  void BeforeUpdate([System.Runtime.InteropServices.In()] ref bool Cancel);
 }
}
