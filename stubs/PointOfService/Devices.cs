// Stands in for POS for .NET's device classes (CashDrawer, LineDisplay, PosPrinter, FiscalPrinter, Scale) and the
// basic scale service object base (BasicServiceObjects.ScaleBasic) that 003's ScaleBase derives from.
using System;

namespace Microsoft.PointOfService
{
    /// <summary>
    /// Abstract device classes whose members are all left to subclasses, each inheriting open,
    /// claim and enable state from PosCommon. ScaleBasic implements only StatusNotify, as a stored
    /// value that starts Disabled, so a scale service object supplies every other member itself.
    /// </summary>
    public abstract class CashDrawer : PosCommon
    {
        public abstract bool DrawerOpened { get; }
        public abstract void OpenDrawer();
    }

    public abstract class LineDisplay : PosCommon
    {
        public abstract void DisplayText(string data);
        public abstract void ClearText();
    }

    public abstract class PosPrinter : PosCommon
    {
        public abstract void PrintNormal(PrinterStation station, string data);
        public abstract void PrintBitmap(PrinterStation station, string fileName, int width, int alignment);
        public abstract void SetBitmap(int bitmapNumber, PrinterStation station, string fileName, int width, int alignment);
    }

    public abstract class FiscalPrinter : PosCommon
    {
        public abstract bool CapDuplicateReceipt { get; }
        public abstract int QuantityDecimalPlaces { get; }
        public abstract void BeginFiscalReceipt(bool printHeader);
        public abstract void EndFiscalReceipt(bool printHeader);
        public abstract void PrintRecItem(string description, decimal price, int quantity, int vatInfo, decimal unitPrice, string unitName);
        public abstract void PrintRecItemVoid(string description, decimal price, int quantity, int vatInfo, decimal unitPrice, string unitName);
        public abstract void PrintRecItemAdjustment(FiscalAdjustment adjustmentType, string description, decimal amount, int vatInfo);
        public abstract void PrintRecItemAdjustmentVoid(FiscalAdjustment adjustmentType, string description, decimal amount, int vatInfo);
        public abstract void PrintRecRefund(string description, decimal amount, int vatInfo);
        public abstract void PrintRecRefundVoid(string description, decimal amount, int vatInfo);
        public abstract void PrintRecSubtotal(decimal amount);
        public abstract void PrintRecTotal(decimal total, decimal payment, string description);
        public abstract void PrintRecCash(decimal amount);
        public abstract void PrintRecMessage(string message);
        public abstract void PrintXReport();
        public abstract void PrintZReport();
        public abstract void PrintDuplicateReceipt();
        public abstract void ResetPrinter();
    }

    public abstract class Scale : PosCommon
    {
        public abstract bool CapDisplay { get; }
        public abstract bool CapDisplayText { get; }
        public abstract bool CapPriceCalculating { get; }
        public abstract bool CapStatusUpdate { get; }
        public abstract bool CapTareWeight { get; }
        public abstract bool CapZeroScale { get; }
        public abstract bool AsyncMode { get; set; }
        public abstract int MaxDisplayTextChars { get; }
        public abstract decimal MaximumWeight { get; }
        public abstract decimal SalesPrice { get; }
        public abstract decimal ScaleLiveWeight { get; }
        public abstract StatusNotify StatusNotify { get; set; }
        public abstract decimal TareWeight { get; set; }
        public abstract decimal UnitPrice { get; set; }
        public abstract WeightUnit WeightUnit { get; }
        public abstract void DisplayText(string data);
        public abstract decimal ReadWeight(int timeout);
        public abstract void ZeroScale();
    }
}

namespace Microsoft.PointOfService.BasicServiceObjects
{
    /// <summary>
    /// Base of scale service objects: keeps StatusNotify; the rest is the service object's own.
    /// </summary>
    public abstract class ScaleBasic : Scale
    {
        private StatusNotify statusNotify = StatusNotify.Disabled;

        public override StatusNotify StatusNotify
        {
            get { return statusNotify; }
            set { statusNotify = value; }
        }
    }
}
