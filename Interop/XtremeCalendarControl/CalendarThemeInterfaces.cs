/*
 * Declares the calendar theme's COM interfaces and a rectangle struct for interop. The empty
 * interfaces carry only an IID and serve as types. The image list and Office2007 theme interfaces
 * carry methods, and each is paired with a same-GUID interface whose CoClass attribute lets C# new
 * create the named class and return it as that interface. All are dispatch interfaces, so calls go
 * through IDispatch::Invoke using the DispIds shown, not declaration order.
 */
#pragma warning disable IDE1006 // Naming Styles
namespace XtremeCalendarControl
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    /// <summary>
    /// The theme's interfaces that XtremeCalendarControl.cs names, with only the members that its
    /// classes implement; the GUIDs are made for this project, not taken from the vendor.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("49689C42-9433-4B4E-995E-E48C57B85E99")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarViewGroup
    {
    }
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("762495A7-E35E-4E9A-9534-F8382A5B4781")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeColorGradient
    {
    }
    /// <summary>
    /// Appears only as the parameter type of DoPropExchange below.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("8A47E8A4-B205-4048-BCA4-A514D2557073")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface PropExchange
    {
    }
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("E5AD82F1-E1BF-4BD5-A083-AD524E664BD0")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeOffice2007Header
    {
    }
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("E0CD2D72-E08A-4809-9F1A-72D74A48B7C9")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeOffice2007DayViewEvent
    {
    }
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("EC338645-B207-49C1-AD57-1890B241286A")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeOffice2007DayViewDay
    {
    }
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("256BF0AA-72A0-43B0-B1C4-F2559D0AF71F")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface ICalendarThemeImageList
    {
        /// <summary>
        /// Handle is typed as a 32-bit int under the OLE_HANDLE alias, so any handle passed must
        /// fit in 32 bits.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool AddBitmap([In][ComAliasName("stdole.OLE_HANDLE")] int Handle, [In] int nID);
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool LoadBitmap([In][MarshalAs(UnmanagedType.BStr)] string Path, [In] int nID);
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool Remove([In] int nID);
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveAll();
    }
    /// <summary>
    /// Adds nothing to ICalendarThemeImageList and shares its GUID; through the CoClass attribute,
    /// new CalendarThemeImageList() creates CalendarThemeImageListClass.
    /// </summary>
    [Guid("256BF0AA-72A0-43B0-B1C4-F2559D0AF71F")]
    [CoClass(typeof(CalendarThemeImageListClass))]
    [ComImport()]
    public interface CalendarThemeImageList : ICalendarThemeImageList
    {
    }
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("B7069AF2-DB61-4206-A019-5455D28557D5")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface ICalendarThemeOffice2007
    {
        [DispId(100)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RefreshMetrics();
        /// <summary>
        /// The image list argument is passed as its IDispatch pointer, so the object given must be
        /// reachable through IDispatch.
        /// </summary>
        [DispId(102)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetCustomIcons([In][MarshalAs(UnmanagedType.IDispatch)] object ImageList);
        /// <summary>
        /// pPX is passed as an interface pointer of the PropExchange type declared above.
        /// </summary>
        [DispId(103)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DoPropExchange([In][MarshalAs(UnmanagedType.Interface)] PropExchange pPX);
    }
    /// <summary>
    /// Same pattern as CalendarThemeImageList: new CalendarThemeOffice2007() creates
    /// CalendarThemeOffice2007Class.
    /// </summary>
    [Guid("B7069AF2-DB61-4206-A019-5455D28557D5")]
    [CoClass(typeof(CalendarThemeOffice2007Class))]
    [ComImport()]
    public interface CalendarThemeOffice2007 : ICalendarThemeOffice2007
    {
    }
    /// <summary>
    /// The rectangle that CalendarThemeHeaderBackground.BitmapBorders exchanges whole.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct CalendarThemeRect
    {
        /// <summary>
        /// Sequential layout with Pack 4 keeps these four ints in this order with no padding, 16
        /// bytes in all, so reordering them changes which edge the native side reads from each
        /// field.
        /// </summary>
        public int left;
        public int top;
        public int right;
        public int bottom;
    }
}
#pragma warning restore IDE1006 // Naming Styles
