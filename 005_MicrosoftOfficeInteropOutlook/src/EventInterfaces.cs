// Event source interfaces and their *_Event interfaces that the providers, sink helpers and
// coclasses of this assembly use but no file declared. Where a provider's Init shows the
// interface id, that id is the Guid here. Members follow the sink helpers; an *_Event interface
// declares add_/remove_ methods where its provider writes them, and events otherwise. The Olk*
// DispIds are those of the Olk*Events files beside them; the other DispIds are shown by no file
// and are left out.
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with InterfaceIsIDispatch declares a dispinterface that the COM source calls
    /// through IDispatch, and a managed sink implements it to receive those calls. PreserveSig
    /// takes each method's signature as written, with no mapping of HRESULTs to exceptions.
    /// InternalCall marks the body as supplied by the runtime, so the interface has no managed
    /// implementation of its own.
    /// </summary>
    [ComImport, Guid("0006304F-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface ExplorerEvents
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Activate();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void FolderSwitch();
        /// <summary>
        /// NewFolder marshals as IDispatch and arrives typed as object. Cancel has no MarshalAs,
        /// and a bool in a COM interface method marshals as VARIANT_BOOL by default. Because it is
        /// by ref, the value the sink leaves in it is what the caller reads back.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeFolderSwitch([In, MarshalAs(UnmanagedType.IDispatch)] object NewFolder, [In] ref bool Cancel);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ViewSwitch();
        /// <summary>
        /// UnmanagedType.Struct on an object parameter means a VARIANT. NewView can therefore hold
        /// any value a VARIANT can carry, not only an IDispatch pointer as NewFolder does above.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeViewSwitch([In, MarshalAs(UnmanagedType.Struct)] object NewView, [In] ref bool Cancel);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Deactivate();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SelectionChange();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Close();
    }

    /// <summary>
    /// ComEventInterface ties this interface to its source interface and to
    /// ExplorerEvents_EventProvider. When managed code calls these members on a COM object cast to
    /// this interface, the runtime creates the provider with that object and runs the provider's
    /// method. FHidden keeps the interface out of type browsers.
    /// </summary>
    [ComEventInterface(typeof(ExplorerEvents), typeof(ExplorerEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface ExplorerEvents_Event
    {
        /// <summary>
        /// These are plain add_/remove_ methods rather than events, so C# callers invoke them
        /// directly instead of using += and -=. Each pair takes the same delegate type, and the
        /// provider's remove matches only on the sink field that the same-named add filled.
        /// </summary>
        void add_Activate(ExplorerEvents_ActivateEventHandler value);
        void remove_Activate(ExplorerEvents_ActivateEventHandler value);
        void add_FolderSwitch(ExplorerEvents_FolderSwitchEventHandler value);
        void remove_FolderSwitch(ExplorerEvents_FolderSwitchEventHandler value);
        void add_BeforeFolderSwitch(ExplorerEvents_BeforeFolderSwitchEventHandler value);
        void remove_BeforeFolderSwitch(ExplorerEvents_BeforeFolderSwitchEventHandler value);
        void add_ViewSwitch(ExplorerEvents_ViewSwitchEventHandler value);
        void remove_ViewSwitch(ExplorerEvents_ViewSwitchEventHandler value);
        void add_BeforeViewSwitch(ExplorerEvents_BeforeViewSwitchEventHandler value);
        void remove_BeforeViewSwitch(ExplorerEvents_BeforeViewSwitchEventHandler value);
        void add_Deactivate(ExplorerEvents_DeactivateEventHandler value);
        void remove_Deactivate(ExplorerEvents_DeactivateEventHandler value);
        void add_SelectionChange(ExplorerEvents_SelectionChangeEventHandler value);
        void remove_SelectionChange(ExplorerEvents_SelectionChangeEventHandler value);
        void add_Close(ExplorerEvents_CloseEventHandler value);
        void remove_Close(ExplorerEvents_CloseEventHandler value);
    }

    [ComImport, Guid("00063076-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface FoldersEvents
    {
        /// <summary>
        /// Folder marshals as a COM interface pointer and arrives typed as MAPIFolder, not as a
        /// late-bound object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void FolderAdd([In, MarshalAs(UnmanagedType.Interface)] MAPIFolder Folder);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void FolderChange([In, MarshalAs(UnmanagedType.Interface)] MAPIFolder Folder);
        /// <summary>
        /// FolderRemove takes no arguments, matching its delegate, so the sink has nothing to
        /// forward but the call itself.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void FolderRemove();
    }

    /// <summary>
    /// Declared with C# events, so callers subscribe with += and -=. These compile to add_ and
    /// remove_ accessor calls, which the provider named in the attribute must implement.
    /// </summary>
    [ComEventInterface(typeof(FoldersEvents), typeof(FoldersEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface FoldersEvents_Event
    {
        event FoldersEvents_FolderAddEventHandler FolderAdd;
        event FoldersEvents_FolderChangeEventHandler FolderChange;
        event FoldersEvents_FolderRemoveEventHandler FolderRemove;
    }

    [ComImport, Guid("0006305B-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface FormRegionEvents
    {
        /// <summary>
        /// Expanded is a bool passed by value and marshaled as VARIANT_BOOL by default. No value
        /// can be sent back through it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Expanded([In] bool Expanded);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Close();
    }

    /// <summary>
    /// Like the folders interface, this one exposes C# events, so subscription uses += and -=
    /// against the named provider.
    /// </summary>
    [ComEventInterface(typeof(FormRegionEvents), typeof(FormRegionEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface FormRegionEvents_Event
    {
        event FormRegionEvents_ExpandedEventHandler Expanded;
        event FormRegionEvents_CloseEventHandler Close;
    }

    [ComImport, Guid("000630F7-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface MAPIFolderEvents_12
    {
        /// <summary>
        /// MoveTo marshals as a COM interface pointer. Cancel is by ref, as in the explorer events,
        /// so the handler's final value returns to the source.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeFolderMove([In, MarshalAs(UnmanagedType.Interface)] MAPIFolder MoveTo, [In] ref bool Cancel);
        /// <summary>
        /// Item marshals as IDispatch and arrives as object, so a handler that needs typed members
        /// must cast it to the item type it expects.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeItemMove([In, MarshalAs(UnmanagedType.IDispatch)] object Item, [In, MarshalAs(UnmanagedType.Interface)] MAPIFolder MoveTo, [In] ref bool Cancel);
    }

    /// <summary>
    /// These add_/remove_ methods match MAPIFolderEvents_12_EventProvider, where each add creates
    /// and advises its own MAPIFolderEvents_12_SinkHelper and each remove unadvises the first sink
    /// that matches.
    /// </summary>
    [ComEventInterface(typeof(MAPIFolderEvents_12), typeof(MAPIFolderEvents_12_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface MAPIFolderEvents_12_Event
    {
        void add_BeforeFolderMove(MAPIFolderEvents_12_BeforeFolderMoveEventHandler value);
        void remove_BeforeFolderMove(MAPIFolderEvents_12_BeforeFolderMoveEventHandler value);
        void add_BeforeItemMove(MAPIFolderEvents_12_BeforeItemMoveEventHandler value);
        void remove_BeforeItemMove(MAPIFolderEvents_12_BeforeItemMoveEventHandler value);
    }

    [ComImport, Guid("0006308C-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface NameSpaceEvents
    {
        /// <summary>
        /// Pages and Folder both marshal as COM interface pointers rather than IDispatch.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OptionsPagesAdd([In, MarshalAs(UnmanagedType.Interface)] PropertyPages Pages, [In, MarshalAs(UnmanagedType.Interface)] MAPIFolder Folder);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AutoDiscoverComplete();
    }

    /// <summary>
    /// Exposed as C# events, so callers use += and -= and the provider supplies the accessors.
    /// </summary>
    [ComEventInterface(typeof(NameSpaceEvents), typeof(NameSpaceEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface NameSpaceEvents_Event
    {
        event NameSpaceEvents_OptionsPagesAddEventHandler OptionsPagesAdd;
        event NameSpaceEvents_AutoDiscoverCompleteEventHandler AutoDiscoverComplete;
    }

    [ComImport, Guid("000630F3-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface NavigationPaneEvents_12
    {
        /// <summary>
        /// NewModule marshals as a COM interface pointer and arrives typed as NavigationModule.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ModuleSwitch([In, MarshalAs(UnmanagedType.Interface)] NavigationModule NewModule);
    }

    /// <summary>
    /// One add/remove pair for the single event of this source. Callers call the methods directly,
    /// since no C# event is declared.
    /// </summary>
    [ComEventInterface(typeof(NavigationPaneEvents_12), typeof(NavigationPaneEvents_12_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface NavigationPaneEvents_12_Event
    {
        void add_ModuleSwitch(NavigationPaneEvents_12_ModuleSwitchEventHandler value);
        void remove_ModuleSwitch(NavigationPaneEvents_12_ModuleSwitchEventHandler value);
    }

    [ComImport, Guid("0006307C-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface OutlookBarShortcutsEvents
    {
        /// <summary>
        /// NewShortcut marshals as a COM interface pointer, so the handler receives it typed as
        /// OutlookBarShortcut.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShortcutAdd([In, MarshalAs(UnmanagedType.Interface)] OutlookBarShortcut NewShortcut);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeShortcutAdd([In] ref bool Cancel);
        /// <summary>
        /// Both Before methods end in ref bool Cancel, and OutlookBarShortcutsEvents_SinkHelper
        /// forwards it by reference in each case.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeShortcutRemove([In, MarshalAs(UnmanagedType.Interface)] OutlookBarShortcut Shortcut, [In] ref bool Cancel);
    }

    /// <summary>
    /// add_/remove_ methods, not events, so callers invoke them directly, as with the explorer
    /// interface.
    /// </summary>
    [ComEventInterface(typeof(OutlookBarShortcutsEvents), typeof(OutlookBarShortcutsEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface OutlookBarShortcutsEvents_Event
    {
        void add_ShortcutAdd(OutlookBarShortcutsEvents_ShortcutAddEventHandler value);
        void remove_ShortcutAdd(OutlookBarShortcutsEvents_ShortcutAddEventHandler value);
        void add_BeforeShortcutAdd(OutlookBarShortcutsEvents_BeforeShortcutAddEventHandler value);
        void remove_BeforeShortcutAdd(OutlookBarShortcutsEvents_BeforeShortcutAddEventHandler value);
        void add_BeforeShortcutRemove(OutlookBarShortcutsEvents_BeforeShortcutRemoveEventHandler value);
        void remove_BeforeShortcutRemove(OutlookBarShortcutsEvents_BeforeShortcutRemoveEventHandler value);
    }

    /// <summary>
    /// Unlike the interfaces above, the Olk control interfaces give every member an explicit
    /// DispId, so an IDispatch call from the source reaches the method by that number. The three
    /// control interfaces use the same DispId for each event they share. The list box and option
    /// button interfaces also add Change with DispId 2.
    /// </summary>
    [ComImport, Guid("A42AD61B-F782-432B-8A13-34CCC91FB09F"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface OlkCommandButtonEvents
    {
        [DispId(-2147384832), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AfterUpdate();
        [DispId(-2147384831), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeUpdate([In] ref bool Cancel);
        [DispId(-600), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Click();
        [DispId(-601), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DoubleClick();
        [DispId(-2147384830), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Enter();
        [DispId(-2147384829), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Exit([In] ref bool Cancel);
        /// <summary>
        /// KeyCode is by ref, so a handler's change returns to the source. Shift is an enum passed
        /// by value as its underlying integer.
        /// </summary>
        [DispId(-602), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyDown([In] ref int KeyCode, OlShiftState Shift);
        [DispId(-603), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyPress([In] ref int KeyAscii);
        [DispId(-604), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyUp([In] ref int KeyCode, OlShiftState Shift);
        /// <summary>
        /// ComAliasName only records the stdole type names for X and Y. The values still marshal as
        /// float.
        /// </summary>
        [DispId(-605), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseDown(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
        [DispId(-606), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseMove(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
        [DispId(-607), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseUp(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
    }

    [ComImport, Guid("350F6D37-7205-4C30-B547-B0762E933B2F"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface OlkListBoxEvents
    {
        /// <summary>
        /// Change is listed first here, but since every member carries its DispId, dispatch does
        /// not depend on its place in the list.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Change();
        [DispId(-2147384832), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AfterUpdate();
        [DispId(-2147384831), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeUpdate([In] ref bool Cancel);
        [DispId(-600), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Click();
        [DispId(-601), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DoubleClick();
        [DispId(-2147384830), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Enter();
        [DispId(-2147384829), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Exit([In] ref bool Cancel);
        [DispId(-602), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyDown([In] ref int KeyCode, OlShiftState Shift);
        [DispId(-603), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyPress([In] ref int KeyAscii);
        [DispId(-604), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyUp([In] ref int KeyCode, OlShiftState Shift);
        [DispId(-605), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseDown(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
        [DispId(-606), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseMove(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
        [DispId(-607), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseUp(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
    }

    /// <summary>
    /// Same members and DispIds as OlkListBoxEvents. Only the Guid differs, which makes them
    /// separate interfaces to COM and separate types to C#.
    /// </summary>
    [ComImport, Guid("F6D3CFC2-C206-43BF-A583-367F7B9C0D7C"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface OlkOptionButtonEvents
    {
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Change();
        [DispId(-2147384832), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AfterUpdate();
        [DispId(-2147384831), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeforeUpdate([In] ref bool Cancel);
        [DispId(-600), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Click();
        [DispId(-601), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DoubleClick();
        [DispId(-2147384830), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Enter();
        [DispId(-2147384829), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Exit([In] ref bool Cancel);
        [DispId(-602), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyDown([In] ref int KeyCode, OlShiftState Shift);
        [DispId(-603), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyPress([In] ref int KeyAscii);
        [DispId(-604), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyUp([In] ref int KeyCode, OlShiftState Shift);
        [DispId(-605), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseDown(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
        [DispId(-606), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseMove(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
        [DispId(-607), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseUp(OlMouseButton Button, OlShiftState Shift, [ComAliasName("stdole.OLE_XPOS_CONTAINER")] float X, [ComAliasName("stdole.OLE_YPOS_CONTAINER")] float Y);
    }

    /// <summary>
    /// Declares only the mouse, double-click and click events, as C# events. No key, focus, update
    /// or change event is reachable through this interface.
    /// </summary>
    [ComEventInterface(typeof(OlkLabelEvents), typeof(OlkLabelEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface OlkLabelEvents_Event
    {
        event OlkLabelEvents_MouseUpEventHandler MouseUp;
        event OlkLabelEvents_MouseMoveEventHandler MouseMove;
        event OlkLabelEvents_MouseDownEventHandler MouseDown;
        event OlkLabelEvents_DoubleClickEventHandler DoubleClick;
        event OlkLabelEvents_ClickEventHandler Click;
    }

    // The control coclasses implement these; no provider exists for them, so they stay empty.
    [ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface OlkDateControlEvents_Event { }

    /// <summary>
    /// Has no members, so casting a control to it compiles but leaves nothing to call or subscribe
    /// to.
    /// </summary>
    [ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface OlkTextBoxEvents_Event { }

    /// <summary>
    /// Empty for the same reason as the text box interface above.
    /// </summary>
    [ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface OlkTimeControlEvents_Event { }

    /// <summary>
    /// Empty as well, so it adds no accessors to any type that lists it.
    /// </summary>
    [ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface OlkTimeZoneControlEvents_Event { }
}
