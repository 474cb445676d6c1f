// Stands in for the physical POS devices named in PosDevices.xml (see PosExplorer.cs): a printer or fiscal printer
// appends what it prints to <Name>.txt beside the program (a fiscal printer reads its quantities with the
// QuantityDecimalPlaces attribute's decimals, 3 when not given), a drawer opens and says so (on the console and in
// <Name>.txt), a display keeps its text, a scale returns the weight it is set to (Weight attribute, in kg).
using System;
using System.Globalization;
using System.IO;
using Microsoft.PointOfService.BasicServiceObjects;

namespace Microsoft.PointOfService
{
    internal static class StandInDevices
    {
        internal static PosCommon Create(DeviceInfo device, string folder)
        {
            string output = Path.Combine(folder, device.ServiceObjectName + ".txt");
            switch (device.Type)
            {
                case DeviceType.PosPrinter:
                    return new FilePosPrinter(output);
                case DeviceType.FiscalPrinter:
                    string places = device.Settings.GetAttribute("QuantityDecimalPlaces");
                    return new FileFiscalPrinter(output, places.Length > 0 ? int.Parse(places, CultureInfo.InvariantCulture) : 3);
                case DeviceType.CashDrawer:
                    return new StandInCashDrawer(device.ServiceObjectName, output);
                case DeviceType.LineDisplay:
                    return new StandInLineDisplay();
                case DeviceType.Scale:
                    string weight = device.Settings.GetAttribute("Weight");
                    return new StandInScale(weight.Length > 0 ? decimal.Parse(weight, CultureInfo.InvariantCulture) : 0m);
                default:
                    throw new PosControlException("No stand-in for device type " + device.Type, ErrorCode.NoService);
            }
        }

        internal static void Append(string file, string text)
        {
            File.AppendAllText(file, text);
        }
    }

    internal class FilePosPrinter : PosPrinter
    {
        private readonly string file;

        internal FilePosPrinter(string file)
        {
            this.file = file;
        }

        public override void PrintNormal(PrinterStation station, string data)
        {
            VerifyState(true, true);
            StandInDevices.Append(file, data);
        }

        public override void PrintBitmap(PrinterStation station, string fileName, int width, int alignment)
        {
            VerifyState(true, true);
            StandInDevices.Append(file, "[bitmap " + fileName + "]" + Environment.NewLine);
        }

        /// <summary>
        /// SetBitmap stores nothing here, unlike POS for .NET, where it keeps the bitmap so it can
        /// be printed later by its number.
        /// </summary>
        public override void SetBitmap(int bitmapNumber, PrinterStation station, string fileName, int width, int alignment)
        {
            VerifyState(true, true);
        }
    }

    internal class FileFiscalPrinter : FiscalPrinter
    {
        private readonly string file;
        private readonly int quantityDecimalPlaces;

        internal FileFiscalPrinter(string file, int quantityDecimalPlaces)
        {
            this.file = file;
            this.quantityDecimalPlaces = quantityDecimalPlaces;
        }

        private void Line(string text)
        {
            VerifyState(true, true);
            StandInDevices.Append(file, text + Environment.NewLine);
        }

        private static string Amount(decimal value)
        {
            return value.ToString("0.00##", CultureInfo.InvariantCulture);
        }

        private string Quantity(int quantity)
        {
            return (quantity / (decimal)Math.Pow(10, quantityDecimalPlaces)).ToString("0.###", CultureInfo.InvariantCulture);
        }

        public override bool CapDuplicateReceipt { get { return true; } }
        public override int QuantityDecimalPlaces { get { return quantityDecimalPlaces; } }
        public override void BeginFiscalReceipt(bool printHeader) { Line("BEGIN RECEIPT"); }
        public override void EndFiscalReceipt(bool printHeader) { Line("END RECEIPT"); }
        public override void PrintRecItem(string description, decimal price, int quantity, int vatInfo, decimal unitPrice, string unitName) { Line("ITEM " + description + " " + Amount(price) + " x" + Quantity(quantity) + " VAT" + vatInfo + " " + Amount(unitPrice) + " " + unitName); }
        public override void PrintRecItemVoid(string description, decimal price, int quantity, int vatInfo, decimal unitPrice, string unitName) { Line("ITEM VOID " + description + " " + Amount(price) + " x" + Quantity(quantity) + " VAT" + vatInfo + " " + Amount(unitPrice) + " " + unitName); }
        public override void PrintRecItemAdjustment(FiscalAdjustment adjustmentType, string description, decimal amount, int vatInfo) { Line("ADJUSTMENT " + adjustmentType + " " + description + " " + Amount(amount) + " VAT" + vatInfo); }
        public override void PrintRecItemAdjustmentVoid(FiscalAdjustment adjustmentType, string description, decimal amount, int vatInfo) { Line("ADJUSTMENT VOID " + adjustmentType + " " + description + " " + Amount(amount) + " VAT" + vatInfo); }
        public override void PrintRecRefund(string description, decimal amount, int vatInfo) { Line("REFUND " + description + " " + Amount(amount) + " VAT" + vatInfo); }
        public override void PrintRecRefundVoid(string description, decimal amount, int vatInfo) { Line("REFUND VOID " + description + " " + Amount(amount) + " VAT" + vatInfo); }
        public override void PrintRecSubtotal(decimal amount) { Line("SUBTOTAL " + Amount(amount)); }
        public override void PrintRecTotal(decimal total, decimal payment, string description) { Line("TOTAL " + Amount(total) + " PAYMENT " + Amount(payment) + " " + description); }
        public override void PrintRecCash(decimal amount) { Line("CASH " + Amount(amount)); }
        public override void PrintRecMessage(string message) { Line(message); }
        public override void PrintXReport() { Line("X REPORT"); }
        public override void PrintZReport() { Line("Z REPORT"); }
        public override void PrintDuplicateReceipt() { Line("DUPLICATE RECEIPT"); }
        public override void ResetPrinter() { Line("RESET"); }
    }

    internal class StandInCashDrawer : CashDrawer
    {
        private readonly string name;
        private readonly string file;
        private bool opened;

        internal StandInCashDrawer(string name, string file)
        {
            this.name = name;
            this.file = file;
        }

        public override bool DrawerOpened { get { return opened; } }

        public override void OpenDrawer()
        {
            VerifyState(true, true);
            opened = true;
            string text = "Cash drawer " + name + " opened at " + DateTime.Now.ToString("s", CultureInfo.InvariantCulture);
            Console.WriteLine(text);
            StandInDevices.Append(file, text + Environment.NewLine);
        }
    }

    internal class StandInLineDisplay : LineDisplay
    {
        private string text = "";

        /// <summary>What the display shows.</summary>
        public string Text { get { return text; } }

        public override void DisplayText(string data)
        {
            VerifyState(true, true);
            text += data;
        }

        public override void ClearText()
        {
            VerifyState(true, true);
            text = "";
        }
    }

    internal class StandInScale : ScaleBasic
    {
        private decimal weight;
        private decimal tare;
        private decimal unitPrice;
        private bool asyncMode;
        private string text = "";

        internal StandInScale(decimal weight)
        {
            this.weight = weight;
        }

        /// <summary>The weight on the plate, in kg.</summary>
        public decimal Weight
        {
            get { return weight; }
            set { weight = value; }
        }

        public override bool CapDisplay { get { return true; } }
        public override bool CapDisplayText { get { return true; } }
        public override bool CapPriceCalculating { get { return true; } }
        public override bool CapStatusUpdate { get { return false; } }
        public override bool CapTareWeight { get { return true; } }
        public override bool CapZeroScale { get { return true; } }
        public override bool AsyncMode { get { return asyncMode; } set { asyncMode = value; } }
        public override int MaxDisplayTextChars { get { return 40; } }
        public override decimal MaximumWeight { get { return 15m; } }
        public override decimal SalesPrice { get { return Math.Round((weight - tare) * unitPrice, 2); } }
        public override decimal ScaleLiveWeight { get { return weight - tare; } }
        public override decimal TareWeight { get { return tare; } set { tare = value; } }
        public override decimal UnitPrice { get { return unitPrice; } set { unitPrice = value; } }
        public override WeightUnit WeightUnit { get { return WeightUnit.Kilogram; } }

        public override void DisplayText(string data)
        {
            text = data;
        }

        public override decimal ReadWeight(int timeout)
        {
            VerifyState(true, true);
            return weight - tare;
        }

        /// <summary>
        /// ZeroScale needs neither claim nor enable here, unlike POS for .NET, which throws unless
        /// the scale is enabled.
        /// </summary>
        public override void ZeroScale()
        {
            weight = 0;
        }
    }
}
