// Event delegates the providers and sink helpers of this assembly use but no file declared.
// Signatures follow the sink helpers that invoke them (for the explorer, folders and shortcut
// events, the documented Outlook object model).
namespace Microsoft.Office.Interop.Outlook
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComVisible(false) keeps these delegate types out of what COM sees, so they serve managed
    /// code only. Handlers of these types are passed to the add methods or events of the event
    /// interfaces, and the sink helpers call them. Each signature must match the sink helper's call
    /// exactly, or the helper no longer compiles.
    /// </summary>
    [ComVisible(false)]
    public delegate void ExplorerEvents_ActivateEventHandler();
    [ComVisible(false)]
    public delegate void ExplorerEvents_FolderSwitchEventHandler();
    /// <summary>
    /// Cancel is passed by reference. ExplorerEvents_SinkHelper.BeforeFolderSwitch forwards its own
    /// ref Cancel, so a value the handler assigns is what goes back to the source. NewFolder is
    /// typed object because the source interface marshals it as IDispatch.
    /// </summary>
    [ComVisible(false)]
    public delegate void ExplorerEvents_BeforeFolderSwitchEventHandler([In] object NewFolder, [In] ref bool Cancel);
    [ComVisible(false)]
    public delegate void ExplorerEvents_ViewSwitchEventHandler();
    /// <summary>
    /// NewView is object because the source interface receives it as a VARIANT. The sink forwards
    /// whatever that VARIANT held without converting it further.
    /// </summary>
    [ComVisible(false)]
    public delegate void ExplorerEvents_BeforeViewSwitchEventHandler([In] object NewView, [In] ref bool Cancel);
    [ComVisible(false)]
    public delegate void ExplorerEvents_DeactivateEventHandler();
    [ComVisible(false)]
    public delegate void ExplorerEvents_SelectionChangeEventHandler();
    [ComVisible(false)]
    public delegate void ExplorerEvents_CloseEventHandler();

    /// <summary>
    /// FolderAdd and FolderChange hand over the folder. FolderRemove below carries no argument, so
    /// its handler gets no reference to the folder that was removed.
    /// </summary>
    [ComVisible(false)]
    public delegate void FoldersEvents_FolderAddEventHandler([In] MAPIFolder Folder);
    [ComVisible(false)]
    public delegate void FoldersEvents_FolderChangeEventHandler([In] MAPIFolder Folder);
    [ComVisible(false)]
    public delegate void FoldersEvents_FolderRemoveEventHandler();

    /// <summary>
    /// Expanded is passed by value. A handler can read it, but nothing it assigns reaches the
    /// source.
    /// </summary>
    [ComVisible(false)]
    public delegate void FormRegionEvents_ExpandedEventHandler([In] bool Expanded);
    [ComVisible(false)]
    public delegate void FormRegionEvents_CloseEventHandler();

    /// <summary>
    /// Both folder-move delegates end in ref bool Cancel, which MAPIFolderEvents_12_SinkHelper
    /// forwards by reference, so a value a handler assigns goes back to the source.
    /// </summary>
    [ComVisible(false)]
    public delegate void MAPIFolderEvents_12_BeforeFolderMoveEventHandler([In] MAPIFolder MoveTo, [In] ref bool Cancel);
    [ComVisible(false)]
    public delegate void MAPIFolderEvents_12_BeforeItemMoveEventHandler([In] object Item, [In] MAPIFolder MoveTo, [In] ref bool Cancel);

    /// <summary>
    /// Pages and Folder are typed interfaces because the source interface marshals both as COM
    /// interface pointers rather than IDispatch.
    /// </summary>
    [ComVisible(false)]
    public delegate void NameSpaceEvents_OptionsPagesAddEventHandler([In] PropertyPages Pages, [In] MAPIFolder Folder);
    [ComVisible(false)]
    public delegate void NameSpaceEvents_AutoDiscoverCompleteEventHandler();

    [ComVisible(false)]
    public delegate void NavigationPaneEvents_12_ModuleSwitchEventHandler([In] NavigationModule NewModule);

    [ComVisible(false)]
    public delegate void OutlookBarShortcutsEvents_ShortcutAddEventHandler([In] OutlookBarShortcut NewShortcut);
    /// <summary>
    /// BeforeShortcutAdd carries only Cancel. Unlike the other two shortcut events, its handler
    /// receives no shortcut object.
    /// </summary>
    [ComVisible(false)]
    public delegate void OutlookBarShortcutsEvents_BeforeShortcutAddEventHandler([In] ref bool Cancel);
    [ComVisible(false)]
    public delegate void OutlookBarShortcutsEvents_BeforeShortcutRemoveEventHandler([In] OutlookBarShortcut Shortcut, [In] ref bool Cancel);

    /// <summary>
    /// The three Olk control groups below repeat the same signatures, but each delegate type is
    /// distinct even when its shape matches another. A handler held as an
    /// OlkListBoxEvents_ClickEventHandler cannot be stored where an
    /// OlkCommandButtonEvents_ClickEventHandler is expected without creating a new delegate from
    /// the same method.
    /// </summary>
    [ComVisible(false)]
    public delegate void OlkCommandButtonEvents_BeforeUpdateEventHandler([In] ref bool Cancel);
    [ComVisible(false)]
    public delegate void OlkCommandButtonEvents_AfterUpdateEventHandler();
    /// <summary>
    /// KeyCode is passed by reference and Shift by value. A handler may replace the key code, but a
    /// change to Shift stays local to the handler.
    /// </summary>
    [ComVisible(false)]
    public delegate void OlkCommandButtonEvents_KeyUpEventHandler([In] ref int KeyCode, [In] OlShiftState Shift);
    /// <summary>
    /// KeyAscii is also by reference, so the value a handler leaves in it is the one written back.
    /// </summary>
    [ComVisible(false)]
    public delegate void OlkCommandButtonEvents_KeyPressEventHandler([In] ref int KeyAscii);
    [ComVisible(false)]
    public delegate void OlkCommandButtonEvents_KeyDownEventHandler([In] ref int KeyCode, [In] OlShiftState Shift);
    [ComVisible(false)]
    public delegate void OlkCommandButtonEvents_ExitEventHandler([In] ref bool Cancel);
    [ComVisible(false)]
    public delegate void OlkCommandButtonEvents_EnterEventHandler();
    /// <summary>
    /// X and Y are floats that the sink forwards as received, with no conversion on the managed
    /// side.
    /// </summary>
    [ComVisible(false)]
    public delegate void OlkCommandButtonEvents_MouseUpEventHandler([In] OlMouseButton Button, [In] OlShiftState Shift, [In] float X, [In] float Y);
    [ComVisible(false)]
    public delegate void OlkCommandButtonEvents_MouseMoveEventHandler([In] OlMouseButton Button, [In] OlShiftState Shift, [In] float X, [In] float Y);
    [ComVisible(false)]
    public delegate void OlkCommandButtonEvents_MouseDownEventHandler([In] OlMouseButton Button, [In] OlShiftState Shift, [In] float X, [In] float Y);
    [ComVisible(false)]
    public delegate void OlkCommandButtonEvents_DoubleClickEventHandler();
    [ComVisible(false)]
    public delegate void OlkCommandButtonEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void OlkListBoxEvents_BeforeUpdateEventHandler([In] ref bool Cancel);
    [ComVisible(false)]
    public delegate void OlkListBoxEvents_AfterUpdateEventHandler();
    /// <summary>
    /// Change exists for the list box and option button groups but not for the command button group
    /// above.
    /// </summary>
    [ComVisible(false)]
    public delegate void OlkListBoxEvents_ChangeEventHandler();
    [ComVisible(false)]
    public delegate void OlkListBoxEvents_KeyUpEventHandler([In] ref int KeyCode, [In] OlShiftState Shift);
    [ComVisible(false)]
    public delegate void OlkListBoxEvents_KeyPressEventHandler([In] ref int KeyAscii);
    [ComVisible(false)]
    public delegate void OlkListBoxEvents_KeyDownEventHandler([In] ref int KeyCode, [In] OlShiftState Shift);
    [ComVisible(false)]
    public delegate void OlkListBoxEvents_ExitEventHandler([In] ref bool Cancel);
    [ComVisible(false)]
    public delegate void OlkListBoxEvents_EnterEventHandler();
    [ComVisible(false)]
    public delegate void OlkListBoxEvents_MouseUpEventHandler([In] OlMouseButton Button, [In] OlShiftState Shift, [In] float X, [In] float Y);
    [ComVisible(false)]
    public delegate void OlkListBoxEvents_MouseMoveEventHandler([In] OlMouseButton Button, [In] OlShiftState Shift, [In] float X, [In] float Y);
    [ComVisible(false)]
    public delegate void OlkListBoxEvents_MouseDownEventHandler([In] OlMouseButton Button, [In] OlShiftState Shift, [In] float X, [In] float Y);
    [ComVisible(false)]
    public delegate void OlkListBoxEvents_DoubleClickEventHandler();
    [ComVisible(false)]
    public delegate void OlkListBoxEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void OlkOptionButtonEvents_BeforeUpdateEventHandler([In] ref bool Cancel);
    [ComVisible(false)]
    public delegate void OlkOptionButtonEvents_AfterUpdateEventHandler();
    [ComVisible(false)]
    public delegate void OlkOptionButtonEvents_ChangeEventHandler();
    [ComVisible(false)]
    public delegate void OlkOptionButtonEvents_KeyUpEventHandler([In] ref int KeyCode, [In] OlShiftState Shift);
    [ComVisible(false)]
    public delegate void OlkOptionButtonEvents_KeyPressEventHandler([In] ref int KeyAscii);
    [ComVisible(false)]
    public delegate void OlkOptionButtonEvents_KeyDownEventHandler([In] ref int KeyCode, [In] OlShiftState Shift);
    [ComVisible(false)]
    public delegate void OlkOptionButtonEvents_ExitEventHandler([In] ref bool Cancel);
    [ComVisible(false)]
    public delegate void OlkOptionButtonEvents_EnterEventHandler();
    [ComVisible(false)]
    public delegate void OlkOptionButtonEvents_MouseUpEventHandler([In] OlMouseButton Button, [In] OlShiftState Shift, [In] float X, [In] float Y);
    [ComVisible(false)]
    public delegate void OlkOptionButtonEvents_MouseMoveEventHandler([In] OlMouseButton Button, [In] OlShiftState Shift, [In] float X, [In] float Y);
    [ComVisible(false)]
    public delegate void OlkOptionButtonEvents_MouseDownEventHandler([In] OlMouseButton Button, [In] OlShiftState Shift, [In] float X, [In] float Y);
    [ComVisible(false)]
    public delegate void OlkOptionButtonEvents_DoubleClickEventHandler();
    [ComVisible(false)]
    public delegate void OlkOptionButtonEvents_ClickEventHandler();
}
