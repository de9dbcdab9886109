/*
 * Declares early-bound COM interfaces through which managed code calls into objects for sharing
 * messages, storage items, stores, sync objects, row tables, table views, tasks and task-request
 * replies. None of these interfaces holds state or code of its own. Each method is an InternalCall
 * runtime stub, so the CLR builds the COM call from the interface GUID, the member order and the
 * marshaling attributes, and the COM object does the work. Arguments and results cross as BSTRs,
 * VARIANTs, IDispatch or typed interface pointers, and a failing HRESULT comes back as an
 * exception rather than a return code.
 */
namespace Microsoft.Office.Interop.Outlook
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport tells the runtime to look for no managed body behind these members. The Guid must
    /// match the interface id the COM object answers to, or casting a COM object to this type
    /// throws InvalidCastException. TypeLibType 0x1040 combines the FDual and FDispatchable flags.
    /// </summary>
    [ComImport, TypeLibType(0x1040), Guid("0006302F-0000-0000-C000-000000000046")]
    public interface _SharingItem
    {
        /// <summary>
        /// With no InterfaceType attribute the interface is treated as dual, so declaration order
        /// fixes the vtable slot each call uses. Inserting, removing or reordering members here
        /// sends early-bound calls to the wrong slot, while the DispId still names the member for
        /// late-bound callers.
        /// </summary>
        [DispId(0xF023), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Close([In] OlInspectorClose SaveMode);
        /// <summary>
        /// Copy hands back the new item as a raw IDispatch object, not a typed interface, so
        /// callers cast it or bind late. Every Copy in this file, including the view's, uses id
        /// 0xF032.
        /// </summary>
        [DispId(0xF032), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Copy();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF04A)]
        void Delete();
        /// <summary>
        /// Modal travels as a VARIANT. When a C# caller leaves this optional object parameter out,
        /// Type.Missing is passed, which reaches COM as a missing-argument VARIANT rather than
        /// false.
        /// </summary>
        [DispId(0xF0A6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Display([In, MarshalAs(UnmanagedType.Struct), Optional] object Modal);
        /// <summary>
        /// Move takes the destination as a typed MAPIFolder pointer and, like Copy, returns the
        /// moved item only as IDispatch.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF034)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Move([In, MarshalAs(UnmanagedType.Interface)] MAPIFolder DestFldr);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF033)]
        void PrintOut();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF048)]
        void Save();
        /// <summary>
        /// Path goes over as a BSTR; Type, like Modal, is an optional VARIANT sent as missing when
        /// omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF051)]
        void SaveAs([In, MarshalAs(UnmanagedType.BStr)] string Path, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Type);
        [DispId(0xFBEF), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Allow();
        /// <summary>
        /// Deny and Forward return a typed SharingItem and Reply and ReplyAll return MailItem, so
        /// these results need no cast, unlike Copy and Move.
        /// </summary>
        [DispId(0xFBFB), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SharingItem Deny();
        [DispId(0xFBF2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MAPIFolder OpenSharedFolder();
        [DispId(0xF822), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ClearConversationIndex();
        [DispId(0xF813), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SharingItem Forward();
        [DispId(0xF810), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MailItem Reply();
        [DispId(0xF811), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MailItem ReplyAll();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF075)]
        void Send();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xFA0B)]
        void ShowCategoriesDialog();
        [DispId(0xFB96), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddBusinessCard([MarshalAs(UnmanagedType.Interface), In] ContactItem contact);
        [DispId(0xFBFE), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MarkAsTask([In] OlMarkInterval MarkInterval);
        [DispId(0xFC09), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ClearTaskFlag();
    }

    /// <summary>
    /// Save and Delete here carry the same dispatch ids, 0xF048 and 0xF04A, as Save and Delete on
    /// every other interface in this file.
    /// </summary>
    [ComImport, Guid("000630CB-0000-0000-C000-000000000046"), TypeLibType(0x1040)]
    public interface _StorageItem
    {
        [DispId(0xF048), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Save();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF04A)]
        void Delete();
    }

    /// <summary>
    /// Every _Store member returns a typed interface pointer, so folders, search-folder collections
    /// and rules come back ready to use without a cast.
    /// </summary>
    [ComImport, Guid("000630C7-0000-0000-C000-000000000046"), TypeLibType(0x1040)]
    public interface _Store
    {
        [DispId(0xFADB), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MAPIFolder GetRootFolder();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xFADC)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Folders GetSearchFolders();
        [DispId(0xFB09), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Rules GetRules();
        /// <summary>
        /// FolderType crosses as the numeric value of OlSpecialFolders; if the object fails the
        /// call, the HRESULT surfaces as a COMException.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x2108)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MAPIFolder GetSpecialFolder([In] OlSpecialFolders FolderType);
    }

    /// <summary>
    /// Start and Stop take no arguments and return nothing, so progress or completion cannot be
    /// read from these calls.
    /// </summary>
    [ComImport, Guid("00063083-0000-0000-C000-000000000046"), TypeLibType(0x1040)]
    public interface _SyncObject
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x2101)]
        void Start();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x2102)]
        void Stop();
    }

    /// <summary>
    /// The Filter and SortProperty strings pass to the object as BSTRs with no checking in this
    /// declaration; any error in their syntax comes back from the object as an exception.
    /// </summary>
    [ComImport, Guid("000630D2-0000-0000-C000-000000000046"), TypeLibType(0x1040)]
    public interface _Table
    {
        /// <summary>
        /// A null interface pointer from the object marshals to a null Row, so test the result of
        /// FindRow and FindNextRow before use.
        /// </summary>
        [DispId(0x62), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Row FindRow([MarshalAs(UnmanagedType.BStr), In] string Filter);
        [DispId(0x63), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Row FindNextRow();
        /// <summary>
        /// The result is declared as a VARIANT, so its shape is whatever the object puts in it; a
        /// SAFEARRAY inside arrives as a managed System.Array that callers cast to the rank they
        /// expect.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xfbcf)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetArray([In] int MaxRows);
        [DispId(0x57), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Row GetNextRow();
        /// <summary>
        /// The int is the translated return value; a failing call throws instead of returning a
        /// count such as zero.
        /// </summary>
        [DispId(80), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetRowCount();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xfb1e)]
        void MoveToStart();
        /// <summary>
        /// Restrict returns a Table rather than void, so the caller must keep and use that returned
        /// pointer.
        /// </summary>
        [DispId(100), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Table Restrict([In, MarshalAs(UnmanagedType.BStr)] string Filter);
        /// <summary>
        /// Descending is an optional VARIANT; when omitted it reaches the object as a missing
        /// argument.
        /// </summary>
        [DispId(0x61), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Sort([In, MarshalAs(UnmanagedType.BStr)] string SortProperty, [In, MarshalAs(UnmanagedType.Struct), Optional] object Descending);
    }

    /// <summary>
    /// DefaultMember("Name") names the member that reflection-based default access, such as
    /// InvokeMember with an empty name, resolves to.
    /// </summary>
    [ComImport, DefaultMember("Name"), Guid("00063096-0000-0000-C000-000000000046"), TypeLibType(0x1040)]
    public interface _TableView
    {
        [DispId(0x197), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Apply();
        /// <summary>
        /// SaveOption is marked optional but typed as an enum, so omitting it in C# passes
        /// default(OlViewSaveOption), numerically zero, rather than a missing VARIANT as with
        /// object parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF032)]
        [return: MarshalAs(UnmanagedType.Interface)]
        View Copy([MarshalAs(UnmanagedType.BStr), In] string Name, [Optional, In] OlViewSaveOption SaveOption);
        [DispId(0xF04A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete();
        [DispId(0xFA44), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Reset();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF048)]
        void Save();
        /// <summary>
        /// DateTime is marshaled by default as an OLE Automation DATE, which has no DateTimeKind,
        /// so whether Date was local or UTC is not carried across.
        /// </summary>
        [DispId(0xFA36), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GoToDate([In] DateTime Date);
    }

    /// <summary>
    /// The first eight members, Close through SaveAs, repeat _SharingItem in the same order with
    /// the same dispatch ids. They still need their own declarations here, because vtable slots
    /// belong to each interface separately.
    /// </summary>
    [ComImport, TypeLibType(0x1040), Guid("00063035-0000-0000-C000-000000000046")]
    public interface _TaskItem
    {
        [DispId(0xF023), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Close([In] OlInspectorClose SaveMode);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF032)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Copy();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF04A)]
        void Delete();
        [DispId(0xF0A6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Display([In, MarshalAs(UnmanagedType.Struct), Optional] object Modal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF034)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Move([In, MarshalAs(UnmanagedType.Interface)] MAPIFolder DestFldr);
        [DispId(0xF033), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PrintOut();
        [DispId(0xF048), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Save();
        [DispId(0xF051), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SaveAs([MarshalAs(UnmanagedType.BStr), In] string Path, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Type);
        /// <summary>
        /// Assign returns a typed TaskItem, and GetRecurrencePattern below returns a typed
        /// RecurrencePattern, so neither needs a cast.
        /// </summary>
        [DispId(0xF620), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TaskItem Assign();
        [DispId(0xF622), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CancelResponseState();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF0A5)]
        void ClearRecurrencePattern();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF0A4)]
        [return: MarshalAs(UnmanagedType.Interface)]
        RecurrencePattern GetRecurrencePattern();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF60D)]
        void MarkComplete();
        /// <summary>
        /// Unlike the optional parameters elsewhere, fNoUI and fAdditionalTextDialog are required
        /// VARIANTs: C# callers must pass a value, and a bool passes as a VT_BOOL VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF621)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TaskItem Respond([In] OlTaskResponse Response, [In, MarshalAs(UnmanagedType.Struct)] object fNoUI, [MarshalAs(UnmanagedType.Struct), In] object fAdditionalTextDialog);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF075)]
        void Send();
        /// <summary>
        /// A bool return from a COM interface method is marshaled by default as VARIANT_BOOL, a
        /// 16-bit value where -1 means true, and is converted back to a managed bool.
        /// </summary>
        [DispId(0xF624), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SkipRecurrence();
        /// <summary>
        /// StatusReport returns an untyped IDispatch object, unlike the typed TaskItem results of
        /// Assign and Respond.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF612)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object StatusReport();
        [DispId(0xFA0B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ShowCategoriesDialog();
    }

    /// <summary>
    /// _TaskRequestAcceptItem and _TaskRequestDeclineItem declare the same members in the same
    /// order with the same dispatch ids and differ only in GUID. Code handling both must choose the
    /// interface by the object's actual type, since casting to one the object does not answer for
    /// throws InvalidCastException.
    /// </summary>
    [ComImport, Guid("00063038-0000-0000-C000-000000000046"), TypeLibType(0x1040)]
    public interface _TaskRequestAcceptItem
    {
        [DispId(0xF023), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Close([In] OlInspectorClose SaveMode);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF032)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Copy();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF04A)]
        void Delete();
        [DispId(0xF0A6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Display([In, Optional, MarshalAs(UnmanagedType.Struct)] object Modal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF034)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Move([In, MarshalAs(UnmanagedType.Interface)] MAPIFolder DestFldr);
        [DispId(0xF033), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PrintOut();
        [DispId(0xF048), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Save();
        [DispId(0xF051), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SaveAs([In, MarshalAs(UnmanagedType.BStr)] string Path, [MarshalAs(UnmanagedType.Struct), Optional, In] object Type);
        /// <summary>
        /// AddToTaskList is a managed bool marshaled by default as VARIANT_BOOL, 0 for false and -1
        /// for true; the returned task comes back typed as TaskItem.
        /// </summary>
        [DispId(0xF014), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TaskItem GetAssociatedTask([In] bool AddToTaskList);
        [DispId(0xFA0B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ShowCategoriesDialog();
    }

    [ComImport, Guid("00063039-0000-0000-C000-000000000046"), TypeLibType(0x1040)]
    public interface _TaskRequestDeclineItem
    {
        [DispId(0xF023), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Close([In] OlInspectorClose SaveMode);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF032)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Copy();
        [DispId(0xF04A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete();
        [DispId(0xF0A6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Display([Optional, In, MarshalAs(UnmanagedType.Struct)] object Modal);
        [DispId(0xF034), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Move([In, MarshalAs(UnmanagedType.Interface)] MAPIFolder DestFldr);
        [DispId(0xF033), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PrintOut();
        [DispId(0xF048), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Save();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xF051)]
        void SaveAs([MarshalAs(UnmanagedType.BStr), In] string Path, [In, MarshalAs(UnmanagedType.Struct), Optional] object Type);
        /// <summary>
        /// Same dispatch id 0xF014 and signature as the accept item's GetAssociatedTask, so both
        /// interfaces are called the same way.
        /// </summary>
        [DispId(0xF014), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TaskItem GetAssociatedTask([In] bool AddToTaskList);
        /// <summary>
        /// ShowCategoriesDialog uses id 0xFA0B in every interface in this file that declares it;
        /// here it is the last declared member, so its vtable slot follows GetAssociatedTask.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xFA0B)]
        void ShowCategoriesDialog();
    }
}
