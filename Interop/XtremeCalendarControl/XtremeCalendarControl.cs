/*
 * Declares managed views of COM calendar theme objects, so managed code can read and change how a
 * calendar control paints its day view, cells, time scale, event icons and headers. Most types are
 * dispatch-only interfaces whose calls go through IDispatch::Invoke by DispId. The two classes can
 * be created: `new` asks COM for the object by the class GUID. Callers move from a parent to
 * nested parts through getter-only properties, for example day view to time scale to caption font.
 * They then get or set colors, flags and numbers on the part they reached. All state lives in the
 * COM objects, and nothing here holds fields.
 */
#pragma warning disable IDE1006 // Naming Styles
#pragma warning disable IDE0040 // Add accessibility modifiers
namespace XtremeCalendarControl
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    /// <summary>
    /// Each member carries its DispId on the property and on every accessor. Through IDispatch the
    /// DispId, not the name or the declaration order, selects the COM member, so changing a DispId
    /// sends the call to a different member. The Guid is the interface identity the runtime checks
    /// when a COM object is cast to this type.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("DDF6F5A4-24C0-49B7-9188-681950D9BB59")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeDayViewCell
    {
        /// <summary>
        /// An OLE_COLOR with a zero high byte is laid out as 0x00BBGGRR, so pure red is 0x000000FF
        /// and pure blue is 0x00FF0000. A value with the high bit set names a system color instead.
        /// </summary>
        [DispId(1)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint HatchBrushColorDyn { [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        /// <summary>
        /// This property has only a getter, so the whole color set cannot be replaced here. Colors
        /// are written through the setters of the returned CalendarThemeDayViewCellColors.
        /// </summary>
        [DispId(10)]
        CalendarThemeDayViewCellColors WorkCell { [DispId(10)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(11)]
        CalendarThemeDayViewCellColors NonWorkCell { [DispId(11)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
    }
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("0F8B08BE-3F27-40C6-8BB0-767DE5822EC3")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeDayViewCellColors
    {
        /// <summary>
        /// These are four settable colors for one kind of cell, reached as WorkCell or NonWorkCell
        /// of CalendarThemeDayViewCell. Each read or write is its own dispatch call.
        /// </summary>
        [DispId(1)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint BackgroundColor { [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(2)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint BorderBottomInHourColor { [DispId(2)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(2)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(3)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint BorderBottomHourColor { [DispId(3)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(3)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(4)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint SelectedColor { [DispId(4)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(4)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
    }
    /// <summary>
    /// Every member is getter-only, so this object only reports facts about one cell: its group,
    /// index, start time and state.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("C50504F3-4885-428A-9CA2-098E1AA49BE8")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeDayViewCellParams
    {
        [DispId(10)]
        CalendarViewGroup ViewGroup { [DispId(10)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(11)]
        int Index { [DispId(11)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Over IDispatch the value arrives as an OLE Automation date and is converted to DateTime.
        /// That date is a double counting days, and its fraction is the time of day, so a fraction
        /// of .5 means noon.
        /// </summary>
        [DispId(12)]
        DateTime BeginTime { [DispId(12)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Each flag arrives as a VARIANT_BOOL (true is -1) and is converted to bool.
        /// </summary>
        [DispId(13)]
        bool Selected { [DispId(13)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// This WorkCell is a bool flag. CalendarThemeDayViewCell.WorkCell has the same name but
        /// returns a color object.
        /// </summary>
        [DispId(14)]
        bool WorkCell { [DispId(14)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
    }
    /// <summary>
    /// DispIds 1 to 4 are settable scalar values. DispIds 10 to 15 are getter-only nested parts
    /// whose own setters do the writing.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("6675422D-73A5-4E40-9EBB-9D303B783226")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeDayViewTimeScale
    {
        [DispId(1)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint BackgroundColor { [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(2)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint LineColor { [DispId(2)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(2)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(3)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint NowLineColor { [DispId(3)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(3)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        /// <summary>
        /// ShowMinutes is a plain on/off switch, unlike the color values around it.
        /// </summary>
        [DispId(4)]
        bool ShowMinutes { [DispId(4)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(4)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(10)]
        CalendarThemeColorGradient NowLineBackground { [DispId(10)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(11)]
        CalendarThemeFontColor Caption { [DispId(11)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(12)]
        CalendarThemeFontColor AmPmText { [DispId(12)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(13)]
        CalendarThemeFontColor TimeTextSmall { [DispId(13)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(14)]
        CalendarThemeFontColor TimeTextBigBase { [DispId(14)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// HeightFormula returns a CalendarThemeFormulaMulDivC, so its three integers are set on
        /// that object, not here.
        /// </summary>
        [DispId(15)]
        CalendarThemeFormulaMulDivC HeightFormula { [DispId(15)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
    }
    /// <summary>
    /// Every member is getter-only. TimeScale here is an int, while
    /// CalendarThemeOffice2007DayView.TimeScale returns a CalendarThemeDayViewTimeScale object, so
    /// the two should not be mixed up.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("AEEDEF08-AE75-4C55-887D-36EA742E604A")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeDayViewTimeScaleCellParams
    {
        [DispId(10)]
        int TimeScale { [DispId(10)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(11)]
        int Index { [DispId(11)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(12)]
        DateTime BeginTime { [DispId(12)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Minutes is a plain int read through dispatch with no range enforced on this side.
        /// </summary>
        [DispId(13)]
        int Minutes { [DispId(13)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
    }
    /// <summary>
    /// Five independent flags, each readable and settable on its own. Turning one off leaves the
    /// other four as they were.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("54DABC6B-4B9C-4C96-8329-440FF4299DB5")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeEventIconsToDraw
    {
        [DispId(1)]
        bool ShowReminder { [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(2)]
        bool ShowOccurrence { [DispId(2)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(2)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(3)]
        bool ShowException { [DispId(3)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(3)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(4)]
        bool ShowMeeting { [DispId(4)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(4)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(5)]
        bool ShowPrivate { [DispId(5)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(5)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
    }
    /// <summary>
    /// Pairs a font with a color. The time scale texts and every header text state return this same
    /// type.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("E51D3EAD-7AF7-4B2D-8242-4896D76C7FD5")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeFontColor
    {
        /// <summary>
        /// The font is passed as a stdole.StdFont, the OLE font object. Assigning requires a
        /// StdFont instance, not a System.Drawing.Font.
        /// </summary>
        [DispId(1)]
        stdole.StdFont Font { [DispId(1)]
[MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1)]
[MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(2)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint Color { [DispId(2)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(2)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
    }
    /// <summary>
    /// Three settable integers grouped under one object, reached through
    /// CalendarThemeDayViewTimeScale.HeightFormula.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("44C1ECB6-B5E4-4E72-B898-A62552A03C44")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeFormulaMulDivC
    {
        [DispId(1)]
        int Multiplier { [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(2)]
        int Divisor { [DispId(2)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(2)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(3)]
        int Constant { [DispId(3)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(3)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
    }
    /// <summary>
    /// Both values are settable. BitmapBorders is read and written as a whole CalendarThemeRect
    /// value.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("0CA1583D-2DE5-414D-9A5B-B79270B046CB")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeHeaderBackground
    {
        [DispId(1)]
        int BitmapID { [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(2)]
        CalendarThemeRect BitmapBorders { [DispId(2)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(2)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
    }
    /// <summary>
    /// Four getter-only font and color pairs, one for each header state. A day that is both today
    /// and selected has its own entry, TodaySelected.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("823D14F7-D1FF-40F8-9891-46C31815B99F")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeHeaderText
    {
        [DispId(1)]
        CalendarThemeFontColor Normal { [DispId(1)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(2)]
        CalendarThemeFontColor Selected { [DispId(2)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(3)]
        CalendarThemeFontColor Today { [DispId(3)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(4)]
        CalendarThemeFontColor TodaySelected { [DispId(4)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
    }
    /// <summary>
    /// As a ComImport class with FCanCreate, `new CalendarThemeImageListClass()` creates the COM
    /// object from the class GUID. ClassInterfaceType.None means no class interface is generated,
    /// so COM clients reach these members through the implemented interfaces. The extern methods
    /// have no managed bodies; the runtime forwards each call to the COM object.
    /// </summary>
    [ComImport()]
    [Guid("BE74FABF-D479-4EB4-AD78-073541BAB61B")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class CalendarThemeImageListClass : CalendarThemeImageList, ICalendarThemeImageList
    {
        /// <summary>
        /// The bitmap handle crosses as a 32-bit int typed as OLE_HANDLE. The nID given here is the
        /// same kind of value Remove takes. The outcome comes back as a bool, so callers should
        /// check it.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool AddBitmap([In][ComAliasName("stdole.OLE_HANDLE")] int Handle, [In] int nID);
        /// <summary>
        /// The path is marshaled as a BSTR. Like AddBitmap, the result is a bool that reports
        /// whether the load succeeded.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool LoadBitmap([In][MarshalAs(UnmanagedType.BStr)] string Path, [In] int nID);
        /// <summary>
        /// Remove reports through its bool whether the call succeeded for the given nID.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool Remove([In] int nID);
        /// <summary>
        /// RemoveAll returns nothing, so there is no result to check.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void RemoveAll();
    }
    /// <summary>
    /// This creatable theme class follows the same pattern as CalendarThemeImageListClass. The
    /// runtime forwards each extern method to the COM object created from this class GUID.
    /// </summary>
    [ComImport()]
    [Guid("5C5F1E7C-E6CD-4924-A4D6-33F0B022969B")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class CalendarThemeOffice2007Class : CalendarThemeOffice2007, ICalendarThemeOffice2007
    {
        /// <summary>
        /// RefreshMetrics takes no arguments and returns nothing; all of its effect stays inside
        /// the COM object.
        /// </summary>
        [DispId(100)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void RefreshMetrics();
        /// <summary>
        /// The argument is marshaled as an IDispatch pointer, so any object passed must be
        /// reachable through COM. A CalendarThemeImageListClass instance is already a COM object
        /// and meets this.
        /// </summary>
        [DispId(102)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void SetCustomIcons([In][MarshalAs(UnmanagedType.IDispatch)] object ImageList);
        /// <summary>
        /// The PropExchange argument crosses as a COM interface pointer.
        /// </summary>
        [DispId(103)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void DoPropExchange([In][MarshalAs(UnmanagedType.Interface)] PropExchange pPX);
    }
    /// <summary>
    /// Four getter-only entry points into the day view parts. This is where navigation such as
    /// TimeScale, then Caption, then Font begins.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("24885184-34D7-45E1-BD03-70235518DC63")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface CalendarThemeOffice2007DayView
    {
        [DispId(10)]
        CalendarThemeOffice2007Header Header { [DispId(10)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(11)]
        CalendarThemeOffice2007DayViewEvent Event { [DispId(11)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(12)]
        CalendarThemeDayViewTimeScale TimeScale { [DispId(12)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
        [DispId(13)]
        CalendarThemeOffice2007DayViewDay Day { [DispId(13)][return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }
    }
}
#pragma warning restore IDE0040 // Add accessibility modifiers
#pragma warning restore IDE1006 // Naming Styles
