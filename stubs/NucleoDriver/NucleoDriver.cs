// STAND-IN: not the Nucleo fiscal printer nor its driver, the ActiveX control that
// AxVelmebexEcrNucleo hosts. It keeps a journal of what it is asked to print, the receipt's total,
// a clock, header lines and VAT rates, and calls the sinks advised on its connection point when
// told to raise an event.
namespace NucleoStandIn
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.Linq;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using ValreZo;

    public class NucleoDriver : _VelmebexEcrNucleo, IConnectionPointContainer, IConnectionPoint
    {
        // Result codes and states as UnifiedPOS numbers them.
        public const int Success = 0, Illegal = 106;
        public const int Closed = 1, Idle = 2;
        public const int MonitorState = 1, FiscalReceiptState = 2, NonFiscalState = 8;
        private const int DescriptionWidth = 24;
        private const int NoConnection = unchecked((int)0x80040200), CannotConnect = unchecked((int)0x80040202);

        public readonly List<string> Journal = new List<string>();
        private readonly Dictionary<int, __VelmebexEcrNucleo> sinks = new Dictionary<int, __VelmebexEcrNucleo>();
        private readonly Dictionary<int, string> vatRates = new Dictionary<int, string>();
        private readonly Dictionary<int, string> headerLines = new Dictionary<int, string>();
        private int nextCookie = 1;
        private bool receiptOpen;
        private decimal lastItem, dailyTotal;
        private int receiptNumber, zReports;
        private TimeSpan clockOffset;

        public decimal ReceiptTotal { get; private set; }
        public bool AsyncMode { get; set; }
        public int ErrorOutID { get; private set; }
        public int OutputID { get; private set; }
        public int ResultCode { get; private set; }
        public int ResultCodeExtended { get; private set; }
        public string DeviceName { get; private set; } = "";
        public int State { get; private set; } = Closed;
        public int PrinterState { get; private set; } = MonitorState;
        public bool NumHeaderLines => headerLines.Count > 0;
        public bool CapNonFiscalMode => true;
        public bool CapAdditionalLines => true;
        public bool CapPercentAdjustment => true;
        public bool CapAmountAdjustment => true;
        public bool CapAmountNotPaid => true;
        public bool CapHasVatTable => true;
        public bool CapIndependentHeader => false;
        public int ControlObjectVersion => 1000000;
        public string ControlObjectDescription => "Nucleo driver stand-in";
        public string ServiceObjectDescription => "Nucleo driver stand-in, no device";
        public string DeviceDescription => "Nucleo fiscal printer stand-in";

        public int VELMEBEXOpen(ref string deviceName)
        {
            DeviceName = deviceName;
            State = Idle;
            return ResultCode = Success;
        }

        public int VELMEBEXClose()
        {
            State = Closed;
            return ResultCode = Success;
        }

        public int ClearError()
        {
            ResultCodeExtended = 0;
            return ResultCode = Success;
        }

        public int BeginFiscalReceipt(ref bool printHeader)
        {
            if (receiptOpen)
            {
                return ResultCode = Illegal;
            }
            receiptOpen = true;
            ReceiptTotal = 0;
            PrinterState = FiscalReceiptState;
            return Print("BeginFiscalReceipt", printHeader ? headerLines.OrderBy(l => l.Key).Select(l => l.Value).ToArray() : new object[0]);
        }

        public int PrintRecItem(ref string description, ref decimal price, ref int quantity, ref int vatInfo, ref int unitPrice, ref string unitName)
        {
            if (!receiptOpen)
            {
                return ResultCode = Illegal;
            }
            description = Fit(description);
            lastItem = price;
            ReceiptTotal += price;
            return Print("PrintRecItem", description, price, quantity, vatInfo, unitPrice, unitName);
        }

        public int PrintRecItemAdjustment(ref int adjustmentType, ref string description, ref decimal amount, ref int vatInfo)
        {
            if (!receiptOpen)
            {
                return ResultCode = Illegal;
            }
            description = Fit(description);
            ReceiptTotal += Adjustment(adjustmentType, amount, lastItem);
            return Print("PrintRecItemAdjustment", adjustmentType, description, amount, vatInfo);
        }

        public int PrintRecSubtotalAdjustment(ref int adjustmentType, ref string description, ref decimal amount)
        {
            if (!receiptOpen)
            {
                return ResultCode = Illegal;
            }
            description = Fit(description);
            ReceiptTotal += Adjustment(adjustmentType, amount, ReceiptTotal);
            return Print("PrintRecSubtotalAdjustment", adjustmentType, description, amount);
        }

        public int PrintRecRefund(ref string description, ref decimal amount, ref int vatInfo)
        {
            if (!receiptOpen)
            {
                return ResultCode = Illegal;
            }
            description = Fit(description);
            ReceiptTotal -= amount;
            return Print("PrintRecRefund", description, amount, vatInfo);
        }

        public int PrintRecVoidItem(ref string description, ref decimal amount, ref int quantity, ref int adjustmentType, ref decimal adjustment, ref int vatInfo)
        {
            if (!receiptOpen)
            {
                return ResultCode = Illegal;
            }
            description = Fit(description);
            ReceiptTotal -= amount;
            return Print("PrintRecVoidItem", description, amount, quantity, adjustmentType, adjustment, vatInfo);
        }

        /// <summary>The device fills amount with the receipt's subtotal.</summary>
        public int PrintRecSubtotal(ref decimal amount)
        {
            if (!receiptOpen)
            {
                return ResultCode = Illegal;
            }
            amount = ReceiptTotal;
            return Print("PrintRecSubtotal", amount);
        }

        public int PrintRecMessage(ref string message)
        {
            return receiptOpen ? Print("PrintRecMessage", message) : (ResultCode = Illegal);
        }

        public int PrintRecNotPaid(ref string description, ref decimal amount)
        {
            return receiptOpen ? Print("PrintRecNotPaid", description, amount) : (ResultCode = Illegal);
        }

        /// <summary>
        /// PrinterState stays FiscalReceiptState and the payment is not compared with the total,
        /// whereas a UnifiedPOS fiscal printer leaves the receipt-entry state once PrintRecTotal is
        /// called.
        /// </summary>
        public int PrintRecTotal(ref decimal total, ref decimal payment, ref string description)
        {
            return receiptOpen ? Print("PrintRecTotal", total, payment, description) : (ResultCode = Illegal);
        }

        /// <summary>Cancels the open receipt.</summary>
        public int PrintRecVoid(ref string description)
        {
            if (!receiptOpen)
            {
                return ResultCode = Illegal;
            }
            receiptOpen = false;
            ReceiptTotal = 0;
            PrinterState = MonitorState;
            return Print("PrintRecVoid", description);
        }

        public int EndFiscalReceipt(ref bool printHeader)
        {
            if (!receiptOpen)
            {
                return ResultCode = Illegal;
            }
            receiptOpen = false;
            receiptNumber++;
            dailyTotal += ReceiptTotal;
            PrinterState = MonitorState;
            return Print("EndFiscalReceipt", printHeader);
        }

        public int BeginNonFiscal()
        {
            PrinterState = NonFiscalState;
            return Print("BeginNonFiscal");
        }

        public int PrintNormal(ref int station, string data)
        {
            return Print("PrintNormal", station, data);
        }

        public int EndNonFiscal()
        {
            PrinterState = MonitorState;
            return Print("EndNonFiscal");
        }

        public int PrintXReport()
        {
            return Print("PrintXReport", dailyTotal);
        }

        /// <summary>Closes the fiscal day: the daily total starts again from zero.</summary>
        public int PrintZReport()
        {
            zReports++;
            Print("PrintZReport", zReports, dailyTotal);
            dailyTotal = 0;
            return ResultCode;
        }

        public int PrintReport(ref int reportType, ref string startNum, ref string endNum)
        {
            return Print("PrintReport", reportType, startNum, endNum);
        }

        public int PrintPeriodicTotalsReport(ref string date1, ref string date2)
        {
            return Print("PrintPeriodicTotalsReport", date1, date2);
        }

        /// <summary>Dates are ddMMyyyyHHmm, as UnifiedPOS writes them.</summary>
        public int SetDate(ref string data)
        {
            DateTime date;
            if (!DateTime.TryParseExact(data, "ddMMyyyyHHmm", CultureInfo.InvariantCulture, DateTimeStyles.None, out date))
            {
                return ResultCode = Illegal;
            }
            // There is no device clock here: only the offset from the host's clock is kept, so
            // GetDate gives the set time plus the time passed since.
            clockOffset = date - DateTime.Now;
            return ResultCode = Success;
        }

        public int GetDate(ref string dateTime)
        {
            dateTime = (DateTime.Now + clockOffset).ToString("ddMMyyyyHHmm", CultureInfo.InvariantCulture);
            return ResultCode = Success;
        }

        public int SetHeaderLine(ref int lineNumber, ref string text, ref bool doubleWidth)
        {
            headerLines[lineNumber] = text;
            return ResultCode = Success;
        }

        public int SetVatValue(ref int vatID, ref string vatValue)
        {
            vatRates[vatID] = vatValue;
            return ResultCode = Success;
        }

        public int SetVatTable()
        {
            return Print("SetVatTable", vatRates.OrderBy(v => v.Key).Select(v => v.Key + "=" + v.Value).ToArray());
        }

        /// <summary>Data items as UnifiedPOS numbers them: 1 receipt total, 2 daily total, 3 receipt number, 7 Z reports.</summary>
        public int GetData(ref int dataItem, ref Array optArgs, ref string data)
        {
            switch (dataItem)
            {
                case 1: data = Text(ReceiptTotal); break;
                case 2: data = Text(dailyTotal); break;
                case 3: data = Text(receiptNumber); break;
                case 7: data = Text(zReports); break;
                default: return ResultCode = Illegal;
            }
            return ResultCode = Success;
        }

        public int DirectIO(int command, ref int pData, ref string pString)
        {
            return Print("DirectIO", command, pData, pString);
        }

        /// <summary>Answers in pOString with the journal's last line.</summary>
        public int DirectIO2(int command, ref int pData, ref string pString, ref string pOString)
        {
            pOString = Journal.Count > 0 ? Journal[Journal.Count - 1] : "";
            return Print("DirectIO2", command, pData, pString);
        }

        public void RaiseDataEvent(int status)
        {
            foreach (__VelmebexEcrNucleo sink in sinks.Values.ToList())
            {
                sink.DataEvent(status);
            }
        }

        /// <summary>Returns the response that the sinks set.</summary>
        public int RaiseErrorEvent(int resultCode, int resultCodeExtended, int errorLocus, int response)
        {
            foreach (__VelmebexEcrNucleo sink in sinks.Values.ToList())
            {
                sink.ErrorEvent(resultCode, resultCodeExtended, errorLocus, ref response);
            }
            return response;
        }

        public void RaiseDirectIOEvent(int command, ref int data, ref string text)
        {
            foreach (__VelmebexEcrNucleo sink in sinks.Values.ToList())
            {
                sink.DirectIOEvent(command, ref data, ref text);
            }
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (riid != typeof(__VelmebexEcrNucleo).GUID)
            {
                throw new COMException("No connection point for " + riid, NoConnection);
            }
            ppCP = this;
        }

        /// <summary>
        /// Throws instead of giving an enumerator of its connection points, as a COM connection
        /// point container does; only FindConnectionPoint with the event interface's GUID finds
        /// one.
        /// </summary>
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotImplementedException();
        }

        public void GetConnectionInterface(out Guid pIID)
        {
            pIID = typeof(__VelmebexEcrNucleo).GUID;
        }

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
        {
            ppCPC = this;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            __VelmebexEcrNucleo sink = pUnkSink as __VelmebexEcrNucleo;
            if (sink == null)
            {
                throw new COMException("The sink does not implement __VelmebexEcrNucleo", CannotConnect);
            }
            pdwCookie = nextCookie++;
            sinks.Add(pdwCookie, sink);
        }

        public void Unadvise(int dwCookie)
        {
            if (!sinks.Remove(dwCookie))
            {
                throw new COMException("No sink with cookie " + dwCookie, NoConnection);
            }
        }

        public void EnumConnections(out IEnumConnections ppEnum)
        {
            throw new NotImplementedException();
        }

        /// <summary>Each print is an output: in AsyncMode the device reports its end with OutputCompleteEvent.</summary>
        private int Print(string method, params object[] args)
        {
            Journal.Add(method + "(" + string.Join(", ", args.Select(Text)) + ")");
            OutputID++;
            // The sinks are called inside the print call, before it returns, whereas a UnifiedPOS
            // device in asynchronous mode returns first and reports the output's end with a later
            // event.
            if (AsyncMode)
            {
                foreach (__VelmebexEcrNucleo sink in sinks.Values.ToList())
                {
                    sink.OutputCompleteEvent(OutputID);
                }
            }
            return ResultCode = Success;
        }

        private static string Fit(string description)
        {
            return description.Length > DescriptionWidth ? description.Substring(0, DescriptionWidth) : description;
        }

        /// <summary>Adjustment types 1 and 2 are amounts off and on, 3 and 4 percentages of basis.</summary>
        private static decimal Adjustment(int adjustmentType, decimal amount, decimal basis)
        {
            switch (adjustmentType)
            {
                case 1: return -amount;
                case 2: return amount;
                case 3: return -basis * amount / 100;
                case 4: return basis * amount / 100;
                default: return 0;
            }
        }

        private static string Text(object value)
        {
            return Convert.ToString(value, CultureInfo.InvariantCulture);
        }
    }
}
