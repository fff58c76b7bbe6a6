// Hosts AxVelmebexEcrNucleo with the driver stand-in, prints a receipt of two items, and shows the
// driver's journal and the OutputCompleteEvents that the control raised.
using System;
using AxValreZo;
using NucleoStandIn;

/// <summary>
/// Attach must come before the first call on the control: until the driver is its ActiveX object,
/// the control throws InvalidActiveXStateException.
/// </summary>
public static class Program
{
    public static void Main()
    {
        var driver = new NucleoDriver();
        using (var control = new AxVelmebexEcrNucleo())
        {
            ComSite.Attach(control, driver);
            control.OutputCompleteEvent += (sender, e) => Console.WriteLine("OutputCompleteEvent: output " + e.outputID);
            string device = "NUCLEO1", bread = "Bread", milk = "Milk", cash = "Cash";
            decimal breadPrice = 2.40m, milkPrice = 1.10m, subtotal = 0m, total = 3.50m, payment = 5m;
            bool header = true;
            control.VELMEBEXOpen(ref device);
            // Set before the receipt, so every journaled call raises OutputCompleteEvent while the
            // call is still running; Open prints nothing, so the handler reports outputs 1 to 6,
            // from BeginFiscalReceipt to EndFiscalReceipt.
            control.AsyncMode = true;
            control.BeginFiscalReceipt(ref header);
            control.PrintRecItem(ref bread, ref breadPrice);
            control.PrintRecItem(ref milk, ref milkPrice);
            // subtotal goes in as 0 and comes back as the driver's running total, 2.40 + 1.10 =
            // 3.50, which is printed after Close.
            control.PrintRecSubtotal(ref subtotal);
            // The total 3.50 and the payment 5 are passed as given; the driver journals them
            // without comparing them with the subtotal.
            control.PrintRecTotal(ref total, ref payment, ref cash);
            control.EndFiscalReceipt(ref header);
            // Close journals nothing and raises no OutputCompleteEvent.
            control.VELMEBEXClose();
            Console.WriteLine("Subtotal from the device: " + subtotal);
            Console.WriteLine("Journal:");
            driver.Journal.ForEach(line => Console.WriteLine("  " + line));
            ComSite.Detach(control);
        }
    }
}
