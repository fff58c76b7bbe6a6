namespace AlriDor
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Onda control's event interface: the control calls these methods on every sink advised
    /// on its connection point. The IID is made for this project, not taken from the vendor.
    /// </summary>
    [ComImport]
    [Guid("AAAA4866-39B1-4187-91ED-B127C790C8E0")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __VelmebexEcrOnda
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
    /// The delegates that __VelmebexEcrOnda_SinkHelper calls, with the COM events' own parameters.
    /// </summary>
    public delegate void __VelmebexEcrOnda_DataEventEventHandler(int status);
    public delegate void __VelmebexEcrOnda_StatusUpdateEventEventHandler(int status);
    public delegate void __VelmebexEcrOnda_ErrorEventEventHandler(int resultCode, int resultCodeExtended, int errorLocus, ref int pErrorResponse);
    public delegate void __VelmebexEcrOnda_OutputCompleteEventEventHandler(int outputID);
    public delegate void __VelmebexEcrOnda_DirectIOEventEventHandler(int command, ref int pData, ref string pString);
    public delegate void __VelmebexEcrOnda_ReceiveDataEventEventHandler(string pString);
}
