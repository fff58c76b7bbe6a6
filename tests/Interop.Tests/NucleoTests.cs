/*
 * Each test runs the control against a NucleoDriver that the constructor attaches and opens, then
 * checks the control's return codes and properties against the driver's journal and state. xUnit
 * makes a new instance of the class for each test, so every test starts with a fresh driver: an
 * empty journal, OutputID 0, no receipt open and State Idle, because opening journals nothing.
 * Calls go through the control's members, in full and short forms, and the driver's answers come
 * back through ref arguments. Events are raised on the driver and reach the control's handlers
 * through the sink that ComSite.Attach advised; Dispose detaches the control before disposing it.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AxValreZo;
using NucleoStandIn;
using ValreZo;
using Xunit;

namespace Interop.Tests
{
    /// <summary>
    /// The Nucleo control's jobs, run through AxVelmebexEcrNucleo hosting the driver stand-in.
    /// </summary>
    public class NucleoTests : IDisposable
    {
        private readonly AxVelmebexEcrNucleo control = new AxVelmebexEcrNucleo();
        /// <summary>
        /// The driver is used directly to read its journal and totals and to raise events.
        /// </summary>
        private readonly NucleoDriver driver = new NucleoDriver();

        public NucleoTests()
        {
            ComSite.Attach(control, driver);
            string name = "NUCLEO1";
            control.VELMEBEXOpen(ref name);
        }

        public void Dispose()
        {
            ComSite.Detach(control);
            control.Dispose();
        }

        [Fact]
        public void PrintsAFiscalReceiptInBothFormsOfEachCall()
        {
            bool header = true;
            string bread = "Bread", milk = "Milk", discount = "Discount", back = "Returned", wrong = "Wrong item", note = "Thanks", credit = "Credit", cash = "Cash";
            decimal two = 2m, three = 3m, half = 0.5m, one = 1m, ten = 10m, payment = 20m, subtotal = 0m;
            int quantity = 2, vat = 1, unit = 150, percent = 3, amountOff = 1;
            string pcs = "pcs";
            Assert.Equal(0, control.BeginFiscalReceipt(ref header));
            // Running total: 3 + 2 = 5 after the items, the two amount-off adjustments of 0.5
            // bring it to 4, the two refunds of 1 to 2, and the two voids of 0.5 to 1; quantity
            // does not multiply the price.
            Assert.Equal(0, control.PrintRecItem(ref bread, ref three, ref quantity, ref vat, ref unit, ref pcs));
            Assert.Equal(0, control.PrintRecItem(ref milk, ref two));
            Assert.Equal(0, control.PrintRecItemAdjustment(ref amountOff, ref discount, ref half, ref vat));
            Assert.Equal(0, control.PrintRecItemAdjustment(ref amountOff, ref discount, ref half));
            Assert.Equal(0, control.PrintRecRefund(ref back, ref one, ref vat));
            Assert.Equal(0, control.PrintRecRefund(ref back, ref one));
            Assert.Equal(0, control.PrintRecVoidItem(ref wrong, ref half, ref quantity));
            decimal zero = 0m;
            int noAdjustment = 0;
            Assert.Equal(0, control.PrintRecVoidItem(ref wrong, ref half, ref quantity, ref noAdjustment, ref zero, ref vat));
            // The no-argument form gets no subtotal back; only the ref form fills subtotal, here
            // with 1.
            Assert.Equal(0, control.PrintRecSubtotal());
            Assert.Equal(0, control.PrintRecSubtotal(ref subtotal));
            Assert.Equal(1m, subtotal);
            // Type 3 takes a percentage of the running total: 1 * 10 / 100 = 0.1 off, leaving 0.9.
            Assert.Equal(0, control.PrintRecSubtotalAdjustment(ref percent, ref discount, ref ten));
            Assert.Equal(0, control.PrintRecMessage(ref note));
            // Neither the message nor the not-paid amount changes the driver's total.
            Assert.Equal(0, control.PrintRecNotPaid(ref credit, ref one));
            decimal total = 0.9m;
            Assert.Equal(0, control.PrintRecTotal(ref total, ref payment, ref cash));
            Assert.Equal(0.9m, driver.ReceiptTotal);
            Assert.Equal(0, control.EndFiscalReceipt(ref header));
            // PrintRecVoid closes the receipt, so each void form gets a newly opened receipt.
            Assert.Equal(0, control.BeginFiscalReceipt(ref header));
            Assert.Equal(0, control.PrintRecVoid());
            Assert.Equal(0, control.BeginFiscalReceipt(ref header));
            Assert.Equal(0, control.PrintRecVoid(ref note));
            // Close journals nothing, so the void stays the journal's last line.
            Assert.Equal(0, control.VELMEBEXClose());
            // Decimals are written with the invariant culture and their own scale, so 3m reads 3
            // and 0.9m reads 0.9.
            Assert.Contains("PrintRecItem(Bread, 3, 2, 1, 150, pcs)", driver.Journal);
            Assert.Contains("PrintRecTotal(0.9, 20, Cash)", driver.Journal);
            Assert.Equal("PrintRecVoid(Thanks)", driver.Journal[driver.Journal.Count - 1]);
        }

        [Fact]
        public void ReceiptCallsWithNoReceiptOpenFail()
        {
            string item = "Bread";
            decimal price = 1m;
            // With no BeginFiscalReceipt the driver refuses before journaling, and its ResultCode
            // is then read back through the control.
            Assert.Equal(NucleoDriver.Illegal, control.PrintRecItem(ref item, ref price));
            Assert.Equal(NucleoDriver.Illegal, control.PrintRecVoid());
            Assert.Equal(NucleoDriver.Illegal, control.ResultCode);
            Assert.Empty(driver.Journal);
        }

        [Fact]
        public void ShortFormsFillTheirDefaultsAndCopyBackOnlyTheCallersValues()
        {
            bool header = false;
            control.BeginFiscalReceipt(ref header);
            string description = "A description longer than the printer's line";
            decimal price = 4.5m;
            control.PrintRecItem(ref description, ref price);
            // The driver cuts the description to 24 characters, and the short form fills quantity
            // 1, VAT info 0, unit price 0 and an empty unit name.
            Assert.Equal("PrintRecItem(A description longer tha, 4.5, 1, 0, 0, )", driver.Journal[1]);
            // The cut description comes back through ref, while price keeps the caller's 4.5.
            Assert.Equal("A description longer tha", description);
            Assert.Equal(4.5m, price);
            int type = 2, quantity = 1;
            // The cut description is passed on from here, so each later line shows it already 24
            // characters long.
            control.PrintRecItemAdjustment(ref type, ref description, ref price);
            control.PrintRecRefund(ref description, ref price);
            control.PrintRecVoidItem(ref description, ref price, ref quantity);
            // Short forms fill VAT info 0 and, for the void, adjustment type 0 and adjustment 0.
            Assert.Equal("PrintRecItemAdjustment(2, A description longer tha, 4.5, 0)", driver.Journal[2]);
            Assert.Equal("PrintRecRefund(A description longer tha, 4.5, 0)", driver.Journal[3]);
            Assert.Equal("PrintRecVoidItem(A description longer tha, 4.5, 1, 0, 0, 0)", driver.Journal[4]);
        }

        [Fact]
        public void PrintsNonFiscalTextAndReports()
        {
            int station = 2, daily = 1;
            string from = "1", to = "9", first = "01122026", last = "15122026";
            Assert.Equal(0, control.BeginNonFiscal());
            Assert.Equal(NucleoDriver.NonFiscalState, control.PrinterState);
            Assert.Equal(0, control.PrintNormal(ref station, "Opening hours 8-20"));
            Assert.Equal(0, control.EndNonFiscal());
            // No receipt ended in this test, so the X report shows a daily total of 0 and the
            // first Z report is number 1 with 0.
            Assert.Equal(0, control.PrintXReport());
            Assert.Equal(0, control.PrintZReport());
            Assert.Equal(0, control.PrintReport(ref daily, ref from, ref to));
            Assert.Equal(0, control.PrintPeriodicTotalsReport(ref first, ref last));
            Assert.Equal(new[] { "BeginNonFiscal()", "PrintNormal(2, Opening hours 8-20)", "EndNonFiscal()", "PrintXReport(0)",
                "PrintZReport(1, 0)", "PrintReport(1, 1, 9)", "PrintPeriodicTotalsReport(01122026, 15122026)" }, driver.Journal);
        }

        [Fact]
        public void SetsAndReadsTheDevicesSettingsAndData()
        {
            // The set time 18:30 has no seconds and GetDate adds the time passed since SetDate, so
            // the check drops the minute's last digit and holds until ten minutes have passed.
            string date = "24122026" + "1830", read = null, rate = "22.00", text = "SHOP", answer = null, data = null;
            int line = 1, vatId = 1, command = 7, value = 3, receiptNumber = 3, unknown = 99;
            bool wide = true;
            Array none = null;
            Assert.Equal(0, control.SetDate(ref date));
            Assert.Equal(0, control.GetDate(ref read));
            Assert.StartsWith("24122026183", read);
            Assert.Equal(0, control.SetHeaderLine(ref line, ref text, ref wide));
            Assert.True(control.NumHeaderLines);
            Assert.Equal(0, control.SetVatValue(ref vatId, ref rate));
            Assert.Equal(0, control.SetVatTable());
            // Data item 3 is the receipt count, 0 because no receipt ended; 99 is no item the
            // driver knows.
            Assert.Equal(0, control.GetData(ref receiptNumber, ref none, ref data));
            Assert.Equal("0", data);
            Assert.Equal(NucleoDriver.Illegal, control.GetData(ref unknown, ref none, ref data));
            // The unknown item left ResultCode Illegal; ClearError resets it to Success before the
            // later check on ResultCode.
            Assert.Equal(0, control.ClearError());
            Assert.Equal(0, control.DirectIO(command, ref value, ref text));
            // DirectIO2 reads the journal's last line before journaling itself, so the answer is
            // the DirectIO line.
            Assert.Equal(0, control.DirectIO2(command, ref value, ref text, ref answer));
            Assert.Equal("DirectIO(7, 3, SHOP)", answer);
            Assert.Equal("SetVatTable(1=22.00)", driver.Journal[0]);
            control.AsyncMode = true;
            Assert.True(control.AsyncMode);
            Assert.True(control.CapAdditionalLines && control.CapAmountAdjustment && control.CapAmountNotPaid && control.CapHasVatTable
                && control.CapNonFiscalMode && control.CapPercentAdjustment && !control.CapIndependentHeader);
            Assert.Equal("NUCLEO1", control.DeviceName);
            Assert.Equal(NucleoDriver.Idle, control.CtlState);
            // Only SetVatTable, DirectIO and DirectIO2 printed, so OutputID is 3.
            Assert.Equal(3, control.OutputID);
            // ResultCode is Success from DirectIO2, the last call that set it, and the driver
            // never assigns ErrorOutID.
            Assert.Equal(new object[] { 0, 0, NucleoDriver.MonitorState, 0 }, new object[] { control.ResultCode, control.ResultCodeExtended, control.PrinterState, control.ErrorOutID });
            Assert.NotEmpty(control.DeviceDescription + control.ControlObjectDescription + control.ServiceObjectDescription);
            Assert.True(control.ControlObjectVersion > 0);
            control.VELMEBEXClose();
            Assert.Equal(NucleoDriver.Closed, control.CtlState);
        }

        [Fact]
        public void DeviceEventsReachTheControlsHandlersAndTheirAnswersGoBack()
        {
            var seen = new List<string>();
            // s == control appends True when the sender is the control, reached through the
            // multicaster that ComSite.Attach advised.
            control.DataEvent += (s, e) => seen.Add("data " + e.status + (s == control));
            control.OutputCompleteEvent += (s, e) => seen.Add("output " + e.outputID);
            control.ErrorEvent += (s, e) => e.pErrorResponse = 12;
            control.DirectIOEvent += (s, e) => { e.pData++; e.pString = "answer"; };
            driver.RaiseDataEvent(5);
            // AsyncMode is set after the data event, so BeginNonFiscal raises OutputCompleteEvent
            // with output 1, the first print of this test's driver.
            control.AsyncMode = true;
            control.BeginNonFiscal();
            Assert.Equal(new[] { "data 5True", "output 1" }, seen);
            // RaiseErrorEvent passes 11 in and returns what the handler set, 12.
            Assert.Equal(12, driver.RaiseErrorEvent(111, 0, 1, 11));
            int data = 1;
            string text = "ask";
            driver.RaiseDirectIOEvent(4, ref data, ref text);
            // The handler's increment and new string come back through the ref arguments: 1
            // becomes 2.
            Assert.Equal(2, data);
            Assert.Equal("answer", text);
        }

        [Fact]
        public void CallsBeforeTheControlIsAttachedThrowNamingTheMember()
        {
            // This control was never given to ComSite.Attach, so it has no ActiveX object and both
            // a method and a property setter throw.
            using (var detached = new AxVelmebexEcrNucleo())
            {
                string description = "Bread";
                decimal price = 1m;
                Assert.Contains("PrintRecItem", Assert.Throws<AxHost.InvalidActiveXStateException>(() => detached.PrintRecItem(ref description, ref price)).ToString());
                Assert.Contains("AsyncMode", Assert.Throws<AxHost.InvalidActiveXStateException>(() => detached.AsyncMode = true).ToString());
            }
        }

        [Fact]
        public void ComEventsReachHandlersThroughTheEventProvider()
        {
            // As the runtime does: the provider named by ComEventInterface wraps the COM object.
            var attribute = typeof(__VelmebexEcrNucleo_Event).GetCustomAttribute<ComEventInterfaceAttribute>();
            // The provider gets the driver as its COM object; handlers added to it are expected to
            // receive the driver's events through its connection point.
            var events = (__VelmebexEcrNucleo_Event)Activator.CreateInstance(attribute.EventProvider, driver);
            var seen = new List<string>();
            ValreZo.__VelmebexEcrNucleo_DataEventEventHandler first = status => seen.Add("first " + status);
            ValreZo.__VelmebexEcrNucleo_DataEventEventHandler second = status => seen.Add("second " + status);
            events.DataEvent += first;
            events.DataEvent += second;
            events.ErrorEvent += (int resultCode, int extended, int locus, ref int response) => response = resultCode + 1;
            driver.RaiseDataEvent(1);
            // Removing first leaves second, so the raise with 2 reaches only second.
            events.DataEvent -= first;
            driver.RaiseDataEvent(2);
            Assert.Equal(new[] { "first 1", "second 1", "second 2" }, seen);
            // The error handler answers resultCode + 1, 111 + 1 = 112.
            Assert.Equal(112, driver.RaiseErrorEvent(111, 0, 0, 0));
            ((IDisposable)events).Dispose();
            // After Dispose no provider handler runs: the data event adds nothing and the error
            // event returns the 0 it was given.
            driver.RaiseDataEvent(3);
            Assert.Equal(0, driver.RaiseErrorEvent(111, 0, 0, 0));
            Assert.Equal(3, seen.Count);
        }
    }
}
