namespace ValreZo
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Nucleo control's event interface: the control calls these methods on every sink advised
    /// on its connection point. Its IID is the one that the event provider's Init looks up.
    /// </summary>
    [ComImport]
    [Guid("DD51E40C-7B4A-4322-A78E-1CA663A4A327")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __VelmebexEcrNucleo
    {
        [DispId(1)]
        void DataEvent(int status);

        [DispId(2)]
        void StatusUpdateEvent(int status);

        [DispId(3)]
        void ErrorEvent(int resultCode, int resultCodeExtended, int errorLocus, ref int pErrorResponse);

        [DispId(4)]
        void OutputCompleteEvent(int outputID);

        [DispId(5)]
        void DirectIOEvent(int command, ref int pData, ref string pString);

        [DispId(6)]
        void ReceiveDataEvent(string pString);
    }

    /// <summary>
    /// The control's events as .NET events; the runtime hands them on to
    /// __VelmebexEcrNucleo_EventProvider, named in ComEventInterface.
    /// </summary>
    [ComVisible(false)]
    [ComEventInterface(typeof(__VelmebexEcrNucleo), typeof(__VelmebexEcrNucleo_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __VelmebexEcrNucleo_Event
    {
        event __VelmebexEcrNucleo_DataEventEventHandler DataEvent;
        event __VelmebexEcrNucleo_StatusUpdateEventEventHandler StatusUpdateEvent;
        event __VelmebexEcrNucleo_ErrorEventEventHandler ErrorEvent;
        event __VelmebexEcrNucleo_OutputCompleteEventEventHandler OutputCompleteEvent;
        event __VelmebexEcrNucleo_DirectIOEventEventHandler DirectIOEvent;
        event __VelmebexEcrNucleo_ReceiveDataEventEventHandler ReceiveDataEvent;
    }

    public delegate void __VelmebexEcrNucleo_DataEventEventHandler(int status);
    public delegate void __VelmebexEcrNucleo_StatusUpdateEventEventHandler(int status);
    public delegate void __VelmebexEcrNucleo_ErrorEventEventHandler(int resultCode, int resultCodeExtended, int errorLocus, ref int pErrorResponse);
    public delegate void __VelmebexEcrNucleo_OutputCompleteEventEventHandler(int outputID);
    public delegate void __VelmebexEcrNucleo_DirectIOEventEventHandler(int command, ref int pData, ref string pString);
    public delegate void __VelmebexEcrNucleo_ReceiveDataEventEventHandler(string pString);
}
