// Object-model types that the files of this assembly use only as parameter, return or base types,
// and the types that 001's Outlook contact import (frmVelvidexUserOutlookImport.vb) calls. Only the
// members that code calls or implements are declared. Guids are new where no file shows one; a
// coclass interface shares the Guid of its default interface. Interfaces that declare members for
// the import are dispatch-only, so a partial member list cannot shift a vtable; their DispIds are
// shown by no file and are left out.
namespace Microsoft.Office.Interop.Outlook
{
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Only olFolderContacts is declared, and GetDefaultFolder passes its integer value, 10, to
    /// Outlook, so changing that number selects a different default folder.
    /// </summary>
    public enum OlDefaultFolders
    {
        olFolderContacts = 10
    }

    /// <summary>
    /// These enums have no named members, but any integer still converts by cast and their default
    /// value is 0; they appear only as parameter and return types.
    /// </summary>
    public enum OlHorizontalLayout { }
    public enum OlInspectorClose { }
    public enum OlMarkInterval { }
    public enum OlMouseButton { }
    public enum OlShiftState { }
    public enum OlSpecialFolders { }
    public enum OlTaskResponse { }
    public enum OlVerticalLayout { }
    public enum OlViewSaveOption { }

    /// <summary>
    /// Only GetNamespace is declared here; the Application interface below adds nothing, so callers
    /// reach it through Application.
    /// </summary>
    [ComImport, Guid("83E47FEB-5854-46C4-8FF4-B94FA433BC27"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _Application
    {
        /// <summary>
        /// The Type argument goes to Outlook as a BSTR, and the returned interface pointer is
        /// wrapped as a NameSpace object.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        NameSpace GetNamespace([In, MarshalAs(UnmanagedType.BStr)] string Type);
    }

    /// <summary>
    /// This interface shares the Guid of _Application and declares no members of its own, so every
    /// call on an Application object resolves to _Application.
    /// </summary>
    [ComImport, Guid("83E47FEB-5854-46C4-8FF4-B94FA433BC27")]
    public interface Application : _Application { }

    [ComImport, Guid("FD969561-1661-45F3-BBA6-37B7EE8A57AC"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _NameSpace
    {
        /// <summary>
        /// This is the collection of top-level folders of the namespace, which can be enumerated
        /// through _Folders.
        /// </summary>
        Folders Folders { [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// FolderType crosses as its enum value; for example, olFolderContacts sends 10 and returns
        /// that folder as a MAPIFolder.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        MAPIFolder GetDefaultFolder([In] OlDefaultFolders FolderType);
    }

    /// <summary>
    /// This combines the _NameSpace members with the NameSpaceEvents_Event events under one Guid.
    /// </summary>
    [ComImport, Guid("FD969561-1661-45F3-BBA6-37B7EE8A57AC")]
    public interface NameSpace : _NameSpace, NameSpaceEvents_Event { }

    [ComImport, Guid("073C5F91-ECA6-401F-98A9-3CEE94130F1F"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface MAPIFolder
    {
        /// <summary>
        /// These are the subfolders of this folder, so reading Folders again on each result walks
        /// the nested tree one level at a time.
        /// </summary>
        Folders Folders { [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The items come back in a collection that is read by Count and a one-based Item.
        /// </summary>
        Items Items { [return: MarshalAs(UnmanagedType.Interface)] get; }
        string Name { [return: MarshalAs(UnmanagedType.BStr)] get; }
    }

    /// <summary>
    /// Enumerating yields the MAPIFolder objects of the collection.
    /// </summary>
    [ComImport, Guid("19D56787-CEB4-4A64-AEE7-ACD92FB08765"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _Folders : IEnumerable { }

    /// <summary>
    /// Folders combines enumeration from _Folders with FoldersEvents_Event under the Guid of
    /// _Folders.
    /// </summary>
    [ComImport, Guid("19D56787-CEB4-4A64-AEE7-ACD92FB08765")]
    public interface Folders : _Folders, FoldersEvents_Event { }

    /// <summary>
    /// Index is one-based; Item returns the item as an object, which callers cast to the item
    /// type they expect, e.g. ContactItem.
    /// </summary>
    [ComImport, Guid("EA93EA91-733F-4B2F-A74E-AE80EB65CCDA"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _Items
    {
        /// <summary>
        /// Because Item is one-based, valid indexes run from 1 to Count; an empty folder reports 0,
        /// and a loop from 1 then does no iterations.
        /// </summary>
        int Count { get; }
        /// <summary>
        /// Index is sent as a VARIANT, so a boxed int works. The IDispatch result arrives as
        /// object, and casting it to an interface the item does not implement throws
        /// InvalidCastException.
        /// </summary>
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
    }

    [ComImport, Guid("EA93EA91-733F-4B2F-A74E-AE80EB65CCDA")]
    public interface Items : _Items { }

    [ComImport, Guid("C722E867-CB54-446B-B435-45E129BF835F"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _ContactItem
    {
        /// <summary>
        /// All of these are read-only getters; a null BSTR from Outlook marshals to a null string,
        /// so callers must allow null for empty fields.
        /// </summary>
        string FirstName { [return: MarshalAs(UnmanagedType.BStr)] get; }
        string LastName { [return: MarshalAs(UnmanagedType.BStr)] get; }
        string Title { [return: MarshalAs(UnmanagedType.BStr)] get; }
        string CompanyName { [return: MarshalAs(UnmanagedType.BStr)] get; }
        string Department { [return: MarshalAs(UnmanagedType.BStr)] get; }
        string JobTitle { [return: MarshalAs(UnmanagedType.BStr)] get; }
        string Email1Address { [return: MarshalAs(UnmanagedType.BStr)] get; }
        string BusinessTelephoneNumber { [return: MarshalAs(UnmanagedType.BStr)] get; }
        string BusinessFaxNumber { [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// The business address is returned as one string rather than split into street, city and
        /// other parts.
        /// </summary>
        string BusinessAddress { [return: MarshalAs(UnmanagedType.BStr)] get; }
        string MobileTelephoneNumber { [return: MarshalAs(UnmanagedType.BStr)] get; }
    }

    /// <summary>
    /// ContactItem adds nothing to _ContactItem, so casts of items to ContactItem expose exactly
    /// the eleven getters above.
    /// </summary>
    [ComImport, Guid("C722E867-CB54-446B-B435-45E129BF835F")]
    public interface ContactItem : _ContactItem { }

    // Used only as parameter or return types; no member of these is called.
    [ComImport, Guid("3BEF6CCC-B936-4B7C-9EBA-3930231A6D3D"), TypeLibType(0x1040)]
    public interface MailItem { }

    /// <summary>
    /// The value 0x1040 combines the TypeLibTypeFlags FDual (0x40) and FDispatchable (0x1000).
    /// </summary>
    [ComImport, Guid("93FFA553-62AF-4E70-AA92-19EA0A1B2BA4"), TypeLibType(0x1040)]
    public interface NavigationModule { }

    [ComImport, Guid("CF2C99DF-F027-41F0-BC52-36720686FEDE"), TypeLibType(0x1040)]
    public interface OutlookBarShortcut { }

    [ComImport, Guid("DD2705A0-0196-41D0-BC8F-FD6A40FF9F60"), TypeLibType(0x1040)]
    public interface PropertyPages { }

    [ComImport, Guid("1A60754E-64B6-4762-8C9D-C886467A0C04"), TypeLibType(0x1040)]
    public interface RecurrencePattern { }

    [ComImport, Guid("40A2A51D-09E0-409E-A1C4-6E41973FD9D2"), TypeLibType(0x1040)]
    public interface Row { }

    [ComImport, Guid("32F62513-B607-4BF5-BA65-EE023A4F8ACC"), TypeLibType(0x1040)]
    public interface Rules { }

    [ComImport, Guid("0A35B6F3-7F7E-4FEE-951A-D22535A874C2"), TypeLibType(0x1040)]
    public interface View { }

    /// <summary>
    /// These types declare no members of their own; their members come from the base interface
    /// named after the colon.
    /// </summary>
    [ComImport, Guid("0006302F-0000-0000-C000-000000000046")]
    public interface SharingItem : _SharingItem { }

    [ComImport, Guid("000630D2-0000-0000-C000-000000000046")]
    public interface Table : _Table { }

    [ComImport, Guid("00063035-0000-0000-C000-000000000046")]
    public interface TaskItem : _TaskItem { }

    // The form controls: each coclass (OlkDateControlClass, ...) implements the default interface
    // and the coclass interface; the default interface holds the methods the coclass declares.
    [ComImport, Guid("CDA0D8B0-F5B2-42F7-8FA8-354CF7255212"), TypeLibType(0x1040)]
    public interface _OlkDateControl
    {
        /// <summary>
        /// InternalCall with MethodCodeType.Runtime means there is no managed body, and the runtime
        /// performs the COM call with DispId 1001.
        /// </summary>
        [DispId(1001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void DropDown();
    }

    /// <summary>
    /// Because of the CoClass attribute, writing new OlkDateControl() creates an
    /// OlkDateControlClass and returns it as this interface.
    /// </summary>
    [ComImport, Guid("CDA0D8B0-F5B2-42F7-8FA8-354CF7255212"), CoClass(typeof(OlkDateControlClass))]
    public interface OlkDateControl : _OlkDateControl, OlkDateControlEvents_Event { }

    [ComImport, Guid("8BC27711-A2C1-4601-A114-D64D02FF6BE5"), TypeLibType(0x1040)]
    public interface _OlkTextBox
    {
        /// <summary>
        /// The negative DispId -554 is passed to COM unchanged, just like the positive ids below.
        /// </summary>
        [DispId(-554), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Clear();
        /// <summary>
        /// The ids are Copy 0x16 (22), Cut 0x15 (21) and Paste 0x18 (24).
        /// </summary>
        [DispId(0x16), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Copy();
        [DispId(0x15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Cut();
        [DispId(0x18), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Paste();
    }

    /// <summary>
    /// Because of the CoClass attribute, new OlkTextBox() creates an OlkTextBoxClass, which also
    /// exposes the OlkTextBoxEvents_Event events.
    /// </summary>
    [ComImport, Guid("8BC27711-A2C1-4601-A114-D64D02FF6BE5"), CoClass(typeof(OlkTextBoxClass))]
    public interface OlkTextBox : _OlkTextBox, OlkTextBoxEvents_Event { }

    [ComImport, Guid("F067ED7C-2B47-47BD-8436-1AC381B067C3"), TypeLibType(0x1040)]
    public interface _OlkTimeControl
    {
        /// <summary>
        /// The value 0x3e9 equals 1001, the same DispId that DropDown uses on _OlkDateControl.
        /// </summary>
        [DispId(0x3e9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void DropDown();
    }

    /// <summary>
    /// Because of the CoClass attribute, new OlkTimeControl() creates an OlkTimeControlClass.
    /// </summary>
    [ComImport, Guid("F067ED7C-2B47-47BD-8436-1AC381B067C3"), CoClass(typeof(OlkTimeControlClass))]
    public interface OlkTimeControl : _OlkTimeControl, OlkTimeControlEvents_Event { }

    [ComImport, Guid("4442A5C2-F33D-4E37-96EB-738DE91054EF"), TypeLibType(0x1040)]
    public interface _OlkTimeZoneControl
    {
        /// <summary>
        /// This DropDown uses DispId 1001 as well, as on the date and time controls.
        /// </summary>
        [DispId(0x3e9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void DropDown();
    }

    /// <summary>
    /// Because of the CoClass attribute, new OlkTimeZoneControl() creates an
    /// OlkTimeZoneControlClass together with its event interface.
    /// </summary>
    [ComImport, Guid("4442A5C2-F33D-4E37-96EB-738DE91054EF"), CoClass(typeof(OlkTimeZoneControlClass))]
    public interface OlkTimeZoneControl : _OlkTimeZoneControl, OlkTimeZoneControlEvents_Event { }
}
