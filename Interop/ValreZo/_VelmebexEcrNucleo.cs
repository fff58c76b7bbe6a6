/*
 * Declares the dual COM interface that the wrapper uses to read the device's status and capability
 * properties and to call its methods. Because the interface is dual, calls are bound through
 * vtable slots in declaration order, and each get and set accessor takes its own slot. Inserting,
 * removing or reordering members therefore sends calls to the wrong native method. Strings cross
 * as BSTR and bools as VARIANT_BOOL.
 */
namespace ValreZo
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Nucleo control's default interface: the methods and properties that AxVelmebexEcrNucleo
    /// calls. The property DispIds are the ones the wrapper shows; the IID is made for this
    /// project, not taken from the vendor.
    /// </summary>
    [ComImport]
    [Guid("879FD058-25BE-473E-B2B2-B90C5C177AB9")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _VelmebexEcrNucleo
    {
        [DispId(0x68030000)]
        int ErrorOutID { get; }
        [DispId(0x68030001)]
        bool CapNonFiscalMode { get; }
        [DispId(0x68030002)]
        bool NumHeaderLines { get; }
        [DispId(0x68030003)]
        int OutputID { get; }
        /// <summary>
        /// AsyncMode is the only settable property, so it takes two vtable slots where every other
        /// property takes one.
        /// </summary>
        [DispId(0x68030004)]
        bool AsyncMode { get; set; }
        [DispId(0x68030005)]
        string ServiceObjectDescription { get; }
        [DispId(0x68030006)]
        string DeviceName { get; }
        [DispId(0x68030007)]
        string DeviceDescription { get; }
        [DispId(0x68030008)]
        int ResultCodeExtended { get; }
        [DispId(0x68030009)]
        bool CapAdditionalLines { get; }
        [DispId(0x6803000a)]
        bool CapPercentAdjustment { get; }
        [DispId(0x6803000b)]
        bool CapAmountAdjustment { get; }
        [DispId(0x6803000c)]
        bool CapAmountNotPaid { get; }
        [DispId(0x6803000d)]
        bool CapHasVatTable { get; }
        [DispId(0x6803000e)]
        bool CapIndependentHeader { get; }
        [DispId(0x6803000f)]
        int ControlObjectVersion { get; }
        [DispId(0x68030010)]
        string ControlObjectDescription { get; }
        [DispId(0x68030011)]
        int PrinterState { get; }
        [DispId(0x68030012)]
        int State { get; }
        [DispId(0x68030013)]
        int ResultCode { get; }

        /// <summary>
        /// None of these methods is PreserveSig. A failing native HRESULT is thrown as a
        /// COMException, and the int returned is the native out-retval value, not the HRESULT.
        /// </summary>
        int VELMEBEXOpen(ref string deviceName);
        int VELMEBEXClose();
        int ClearError();
        int BeginFiscalReceipt(ref bool printHeader);
        /// <summary>
        /// Every ref parameter is passed as a pointer, so the control can overwrite the caller's
        /// variable; a ref decimal crosses as a DECIMAL pointer.
        /// </summary>
        int PrintRecItem(ref string description, ref decimal price, ref int quantity, ref int vatInfo, ref int unitPrice, ref string unitName);
        int PrintRecItemAdjustment(ref int adjustmentType, ref string description, ref decimal amount, ref int vatInfo);
        int PrintRecRefund(ref string description, ref decimal amount, ref int vatInfo);
        int PrintRecSubtotal(ref decimal amount);
        int PrintRecSubtotalAdjustment(ref int adjustmentType, ref string description, ref decimal amount);
        int PrintRecVoidItem(ref string description, ref decimal amount, ref int quantity, ref int adjustmentType, ref decimal adjustment, ref int vatInfo);
        int PrintRecMessage(ref string message);
        int PrintRecNotPaid(ref string description, ref decimal amount);
        int PrintRecTotal(ref decimal total, ref decimal payment, ref string description);
        int PrintRecVoid(ref string description);
        int EndFiscalReceipt(ref bool printHeader);
        int BeginNonFiscal();
        /// <summary>
        /// Unlike its neighbours, data is passed by value, so the caller does not see any change
        /// the control makes to it.
        /// </summary>
        int PrintNormal(ref int station, string data);
        int EndNonFiscal();
        int PrintXReport();
        int PrintZReport();
        int PrintReport(ref int reportType, ref string startNum, ref string endNum);
        int PrintPeriodicTotalsReport(ref string date1, ref string date2);
        int SetDate(ref string data);
        int GetDate(ref string dateTime);
        int SetHeaderLine(ref int lineNumber, ref string text, ref bool doubleWidth);
        int SetVatValue(ref int vatID, ref string vatValue);
        int SetVatTable();
        /// <summary>
        /// optArgs is marshaled as a SAFEARRAY by reference, so the control may hand back a
        /// different array from the one passed in.
        /// </summary>
        int GetData(ref int dataItem, ref Array optArgs, ref string data);
        int DirectIO(int command, ref int pData, ref string pString);
        int DirectIO2(int command, ref int pData, ref string pString, ref string pOString);
    }
}
