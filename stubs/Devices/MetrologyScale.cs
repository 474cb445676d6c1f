// Stands in for the COM server of the metrology scale (coclass MetrologyClass of COMMETROLib), which Mono cannot create.
// Compiled into 011_COMMETROLib; "New COMMETROLib.Metrology" creates it (Metrology's CoClass).
// A plain scale: GetWeight answers the weight last given by SetWeight (grams; at creation, the grams written in
// Metrology.txt beside the program, if that file exists) less the tare, in kilograms.
using System;
using System.Globalization;
using System.IO;

namespace COMMETROLib
{
    public class MetrologyScale : Metrology
    {
        private decimal weight;
        private decimal tare;
        private int shown;
        private string unitPrice;

        public MetrologyScale()
        {
            string file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Metrology.txt");
            if (File.Exists(file))
                weight = decimal.Parse(File.ReadAllText(file).Trim(), CultureInfo.InvariantCulture);
        }

        public event IEvents_OnReturnToZeroEventHandler OnReturnToZero;

        /// <summary>
        /// Each explicit IMetrology member in this stub, this one included, throws
        /// NotSupportedException, so a call made through the interface fails here, where the COM
        /// scale server carries the call out.
        /// </summary>
        void IMetrology.Balance()
        { throw new NotSupportedException("Balance: not in the scale stand-in"); }

        public void SetUnitPrice(string Price, int UOM, int Currency, int PMQ)
        { unitPrice = Price; }

        public void SetPrice(int PLU, int Department)
        { unitPrice = null; }

        public void GetWeight(out string iWeight, out int iUOM, out int iWeightFlags)
        { iWeight = ((weight - tare) / 1000m).ToString("0.000", CultureInfo.CurrentCulture); iUOM = 0; iWeightFlags = 0; }

        void IMetrology.GetTare(int iTType, out string iTare, out int iUOM)
        { throw new NotSupportedException("GetTare: not in the scale stand-in"); }

        void IMetrology.GetPrice(out string iPrice, out int iUOM, out int iCurrency, out int iPMQ, out int iCalc)
        { throw new NotSupportedException("GetPrice: not in the scale stand-in"); }

        void IMetrology.GetTotal(out string iTotal, out int iUOM, out int iCurrency, out int iPMQ)
        { throw new NotSupportedException("GetTotal: not in the scale stand-in"); }

        void IMetrology.ClearPrice(int TransactionCompleted)
        { throw new NotSupportedException("ClearPrice: not in the scale stand-in"); }

        void IMetrology.SetNumberOfItems(int nItems)
        { throw new NotSupportedException("SetNumberOfItems: not in the scale stand-in"); }

        void IMetrology.SetUnitOfMeasure(int UOM)
        { throw new NotSupportedException("SetUnitOfMeasure: not in the scale stand-in"); }

        public void SetTare(int iTType, string iTare, int iUOM)
        { tare = decimal.Parse(iTare, CultureInfo.InvariantCulture) * 1000m; }

        public void ClearTare(int iType)
        { tare = 0; }

        public void Show(int iDisplay)
        { shown |= iDisplay; }

        public void Hide(int iDisplay)
        { shown &= ~iDisplay; }

        void IMetrology.OvrUnitPrice(string iPrice, int iUOM, int iCurrency, int iPMQ)
        { throw new NotSupportedException("OvrUnitPrice: not in the scale stand-in"); }

        void IMetrology.OvrTotalPrice(string iPrice, int iUOM, int iCurrency, int iPMQ)
        { throw new NotSupportedException("OvrTotalPrice: not in the scale stand-in"); }

        public void SetWeight(int iWeight)
        { weight = iWeight; }

        void IMetrology.Move(int iDisplay, int Xord, int Yord)
        { throw new NotSupportedException("Move: not in the scale stand-in"); }

        void IMetrology.GetVersion(out string sTranVer, out string sMetVer, out int MetSum)
        { throw new NotSupportedException("GetVersion: not in the scale stand-in"); }

        void IMetrology.GetTotalSaving(out string iSaving, out int iUOM, out int iCurrency, out int iPMQ)
        { throw new NotSupportedException("GetTotalSaving: not in the scale stand-in"); }

        void IMetrology.GetPromoInfo(out int UnitOvr, out int TotalOvr, out int PromoActive, out int PromoType)
        { throw new NotSupportedException("GetPromoInfo: not in the scale stand-in"); }

        public void GetZero(out int AtZero)
        { AtZero = weight == 0 ? 1 : 0; }

        void IMetrology.TogglePriceBase()
        { throw new NotSupportedException("TogglePriceBase: not in the scale stand-in"); }

        void IMetrology.IsTareSet(out int iNet)
        { throw new NotSupportedException("IsTareSet: not in the scale stand-in"); }

        void IMetrology.Style(int iVendorStyle, int iCustomerStyle)
        { throw new NotSupportedException("Style: not in the scale stand-in"); }

        void IMetrology.GetTareMode(out int iTareMode)
        { throw new NotSupportedException("GetTareMode: not in the scale stand-in"); }

        void IMetrology.GetConfig(out int iUnits, out int iWeightDPs, out int iMaxWeight, out int iMinWeight, out int iInterval)
        { throw new NotSupportedException("GetConfig: not in the scale stand-in"); }

        void IMetrology.Fix(int iState)
        { throw new NotSupportedException("Fix: not in the scale stand-in"); }

        void IMetrology.ToggleCurrency(int iCurrency)
        { throw new NotSupportedException("ToggleCurrency: not in the scale stand-in"); }

        void IMetrology.SetPriceNoDB(object varprice)
        { throw new NotSupportedException("SetPriceNoDB: not in the scale stand-in"); }

        void IMetrology.GetTemperature(out int iValue)
        { throw new NotSupportedException("GetTemperature: not in the scale stand-in"); }

        void IMetrology.GetConfigEx(out int iUnits, out int iWeightDPs, out string iMaxWeight, out string iMinWeight, ref string iInterval)
        { throw new NotSupportedException("GetConfigEx: not in the scale stand-in"); }

        void IMetrology.SetEuroExchangeRate(int Currency, double rate)
        { throw new NotSupportedException("SetEuroExchangeRate: not in the scale stand-in"); }

        void IMetrology.GetQtyFree(out string iFree, out int iUOM)
        { throw new NotSupportedException("GetQtyFree: not in the scale stand-in"); }

        void IMetrology.SetLCDMessage(string iMsg, int iFlags)
        { throw new NotSupportedException("SetLCDMessage: not in the scale stand-in"); }

        void IMetrology.DisplayTest()
        { throw new NotSupportedException("DisplayTest: not in the scale stand-in"); }

        void IMetrology.SetOperator(int operID, string operName)
        { throw new NotSupportedException("SetOperator: not in the scale stand-in"); }

        public void GetErrorCode(out int iValue)
        { iValue = 0; }

        void IMetrology.ShowKeyboard()
        { throw new NotSupportedException("ShowKeyboard: not in the scale stand-in"); }

        void IMetrology.GetFreqShopperPrice(int PriceType, out string iStr, out int iUOM, out int iCurrency, out int iPMQ)
        { throw new NotSupportedException("GetFreqShopperPrice: not in the scale stand-in"); }

        void IMetrology.SetScreenMsg(int Num, string Msg)
        { throw new NotSupportedException("SetScreenMsg: not in the scale stand-in"); }

        void IMetrology.SetScreenField(int Num, int State, int Top, int Bottom, int Left, int Right, string Font, int FSize, int Justify, int Attrib)
        { throw new NotSupportedException("SetScreenField: not in the scale stand-in"); }

        void IMetrology.SetScreenState(int Num, int State)
        { throw new NotSupportedException("SetScreenState: not in the scale stand-in"); }

        void IMetrology.GetContrastReset(out int ContrastReset)
        { throw new NotSupportedException("GetContrastReset: not in the scale stand-in"); }

        void IMetrology.SetContrast(int iDisplay, int Value)
        { throw new NotSupportedException("SetContrast: not in the scale stand-in"); }

        void IMetrology.SetBrightness(int iDisplay, int Value)
        { throw new NotSupportedException("SetBrightness: not in the scale stand-in"); }

        void IMetrology.ResetWtChange()
        { throw new NotSupportedException("ResetWtChange: not in the scale stand-in"); }

        void IMetrology.GetContrast(int iDisplay, out int Value, out int DispValid)
        { throw new NotSupportedException("GetContrast: not in the scale stand-in"); }

        void IMetrology.GetBrightness(int iDisplay, out int Value, out int DispValid)
        { throw new NotSupportedException("GetBrightness: not in the scale stand-in"); }

        void IMetrology.SetApplicationSkin(string iApplicationSkin)
        { throw new NotSupportedException("SetApplicationSkin: not in the scale stand-in"); }

        void IMetrology.GetEqUnitPrice(out string iPrice, out int iUOM, out int iCurrency, out int iPMQ, out int iCalc)
        { throw new NotSupportedException("GetEqUnitPrice: not in the scale stand-in"); }

        void IMetrology.GetPiecePrice(out string iPrice, out int iUOM, out int iCurrency, out int iPMQ, out int iCalc)
        { throw new NotSupportedException("GetPiecePrice: not in the scale stand-in"); }

        void IMetrology.SetAdvert(int type, string options)
        { throw new NotSupportedException("SetAdvert: not in the scale stand-in"); }

        void IMetrology.StopAdvert()
        { throw new NotSupportedException("StopAdvert: not in the scale stand-in"); }

        void IMetrology.GetTransducerSerial(out string sTransducerSerial)
        { throw new NotSupportedException("GetTransducerSerial: not in the scale stand-in"); }
    }
}
