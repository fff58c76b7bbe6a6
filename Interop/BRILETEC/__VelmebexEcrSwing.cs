namespace BRILETEC
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Swing control's event interface: the control calls these methods on every sink advised
    /// on its connection point. The IID is made for this project, not taken from the vendor.
    /// </summary>
    [ComImport]
    [Guid("1CF66F42-8C74-411C-8602-3D580250833B")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __VelmebexEcrSwing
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
}
