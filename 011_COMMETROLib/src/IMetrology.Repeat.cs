/*
 * Managed declaration of a dual COM interface for a metrology component, which MetrologyClass
 * implements member for member. Every method returns void and hands results back through out
 * parameters: text values such as iWeight, iTare, iPrice and iTotal cross as BSTR strings, while
 * codes such as iUOM and iCurrency are ints. Because the interface is ComImport, declaration order
 * fixes each method's vtable slot and each DispId fixes its late-bound dispatch number, so both
 * must match the component and neither may be reordered.
 */
using System;
using System.Runtime.InteropServices;

namespace COMMETROLib
{
    /// <summary>
    /// InterfaceIsDual lets a caller bind either through the vtable or through IDispatch::Invoke
    /// with the DispIds; the GUID is the interface ID the runtime queries the object for when it is
    /// cast to this type.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [Guid("EFE43461-0F22-11D2-8A35-00A0C995395D")]
    public interface IMetrology
    {
        [DispId(1)]
        void Balance();

        [DispId(2)]
        void SetUnitPrice([MarshalAs(UnmanagedType.BStr), In] string Price, [In] int UOM, [In] int Currency, [In] int PMQ);

        [DispId(3)]
        void SetPrice([In] int PLU, [In] int Department);

        /// <summary>
        /// Without PreserveSig, a failing HRESULT is thrown as a COMException, so the three outs
        /// are meaningful only after a normal return; the BSTR the component allocates is copied
        /// into a managed string and freed by the marshaler.
        /// </summary>
        [DispId(4)]
        void GetWeight([MarshalAs(UnmanagedType.BStr)] out string iWeight, out int iUOM, out int iWeightFlags);

        /// <summary>
        /// iTType is the only input here; SetTare takes the same int in the same first position,
        /// ahead of the tare text and unit.
        /// </summary>
        [DispId(5)]
        void GetTare([In] int iTType, [MarshalAs(UnmanagedType.BStr)] out string iTare, out int iUOM);

        [DispId(6)]
        void GetPrice([MarshalAs(UnmanagedType.BStr)] out string iPrice, out int iUOM, out int iCurrency, out int iPMQ, out int iCalc);

        [DispId(7)]
        void GetTotal([MarshalAs(UnmanagedType.BStr)] out string iTotal, out int iUOM, out int iCurrency, out int iPMQ);

        [DispId(8)]
        void ClearPrice([In] int TransactionCompleted);

        [DispId(9)]
        void SetNumberOfItems([In] int nItems);

        [DispId(10)]
        void SetUnitOfMeasure([In] int UOM);

        [DispId(11)]
        void SetTare([In] int iTType, [MarshalAs(UnmanagedType.BStr), In] string iTare, [In] int iUOM);

        [DispId(12)]
        void ClearTare([In] int iType);

        [DispId(13)]
        void Show([In] int iDisplay);

        [DispId(14)]
        void Hide([In] int iDisplay);

        [DispId(15)]
        void OvrUnitPrice([MarshalAs(UnmanagedType.BStr), In] string iPrice, [In] int iUOM, [In] int iCurrency, [In] int iPMQ);

        [DispId(16)]
        void OvrTotalPrice([MarshalAs(UnmanagedType.BStr), In] string iPrice, [In] int iUOM, [In] int iCurrency, [In] int iPMQ);

        [DispId(17)]
        void SetWeight([In] int iWeight);

        [DispId(18)]
        void Move([In] int iDisplay, [In] int Xord, [In] int Yord);

        [DispId(19)]
        void GetVersion([MarshalAs(UnmanagedType.BStr)] out string sTranVer, [MarshalAs(UnmanagedType.BStr)] out string sMetVer, out int MetSum);

        [DispId(20)]
        void GetTotalSaving([MarshalAs(UnmanagedType.BStr)] out string iSaving, out int iUOM, out int iCurrency, out int iPMQ);

        [DispId(21)]
        void GetPromoInfo(out int UnitOvr, out int TotalOvr, out int PromoActive, out int PromoType);

        [DispId(22)]
        void GetZero(out int AtZero);

        [DispId(23)]
        void TogglePriceBase();

        [DispId(24)]
        void IsTareSet(out int iNet);

        [DispId(25)]
        void Style([In] int iVendorStyle, [In] int iCustomerStyle);

        [DispId(26)]
        void GetTareMode(out int iTareMode);

        [DispId(27)]
        void GetConfig(out int iUnits, out int iWeightDPs, out int iMaxWeight, out int iMinWeight, out int iInterval);

        [DispId(28)]
        void Fix([In] int iState);

        [DispId(29)]
        void ToggleCurrency([In] int iCurrency);

        /// <summary>
        /// UnmanagedType.Struct marshals the object as a VARIANT, so the caller picks the type: a
        /// boxed int goes as VT_I4, a string as VT_BSTR, and null as VT_EMPTY.
        /// </summary>
        [DispId(30)]
        void SetPriceNoDB([MarshalAs(UnmanagedType.Struct), In] object varprice);

        [DispId(31)]
        void GetTemperature(out int iValue);

        /// <summary>
        /// Unlike GetConfig, max, min and interval come back as strings; iInterval is ref rather
        /// than out, so C# requires it to be assigned before the call, its value is marshaled in,
        /// and the component may replace it.
        /// </summary>
        [DispId(32)]
        void GetConfigEx(out int iUnits, out int iWeightDPs, [MarshalAs(UnmanagedType.BStr)] out string iMaxWeight, [MarshalAs(UnmanagedType.BStr)] out string iMinWeight, [MarshalAs(UnmanagedType.BStr)] ref string iInterval);

        [DispId(33)]
        void SetEuroExchangeRate([In] int Currency, [In] double rate);

        [DispId(34)]
        void GetQtyFree([MarshalAs(UnmanagedType.BStr)] out string iFree, out int iUOM);

        [DispId(35)]
        void SetLCDMessage([MarshalAs(UnmanagedType.BStr), In] string iMsg, [In] int iFlags);

        [DispId(36)]
        void DisplayTest();

        [DispId(37)]
        void SetOperator([In] int operID, [MarshalAs(UnmanagedType.BStr), In] string operName);

        [DispId(38)]
        void GetErrorCode(out int iValue);

        [DispId(39)]
        void ShowKeyboard();

        [DispId(40)]
        void GetFreqShopperPrice([In] int PriceType, [MarshalAs(UnmanagedType.BStr)] out string iStr, out int iUOM, out int iCurrency, out int iPMQ);

        [DispId(41)]
        void SetScreenMsg([In] int Num, [MarshalAs(UnmanagedType.BStr), In] string Msg);

        /// <summary>
        /// Ten positional arguments, with Font the only string; COM binds by position, so the order
        /// must match the component exactly.
        /// </summary>
        [DispId(42)]
        void SetScreenField([In] int Num, [In] int State, [In] int Top, [In] int Bottom, [In] int Left, [In] int Right, [MarshalAs(UnmanagedType.BStr), In] string Font, [In] int FSize, [In] int Justify, [In] int Attrib);

        [DispId(43)]
        void SetScreenState([In] int Num, [In] int State);

        [DispId(44)]
        void GetContrastReset(out int ContrastReset);

        [DispId(45)]
        void SetContrast([In] int iDisplay, [In] int Value);

        [DispId(46)]
        void SetBrightness([In] int iDisplay, [In] int Value);

        [DispId(47)]
        void ResetWtChange();

        [DispId(48)]
        void GetContrast([In] int iDisplay, out int Value, out int DispValid);

        [DispId(49)]
        void GetBrightness([In] int iDisplay, out int Value, out int DispValid);

        [DispId(50)]
        void SetApplicationSkin([MarshalAs(UnmanagedType.BStr), In] string iApplicationSkin);

        [DispId(51)]
        void GetEqUnitPrice([MarshalAs(UnmanagedType.BStr)] out string iPrice, out int iUOM, out int iCurrency, out int iPMQ, out int iCalc);

        [DispId(52)]
        void GetPiecePrice([MarshalAs(UnmanagedType.BStr)] out string iPrice, out int iUOM, out int iCurrency, out int iPMQ, out int iCalc);

        [DispId(53)]
        void SetAdvert([In] int type, [MarshalAs(UnmanagedType.BStr), In] string options);

        /// <summary>
        /// DispId 54 is unused and StopAdvert keeps 55; renumbering it to close the gap would make
        /// late-bound callers invoke 54 instead.
        /// </summary>
        [DispId(55)]
        void StopAdvert();

        /// <summary>
        /// Last vtable slot; any new member belongs after it so the offsets of all earlier methods
        /// stay unchanged.
        /// </summary>
        [DispId(56)]
        void GetTransducerSerial([MarshalAs(UnmanagedType.BStr)] out string sTransducerSerial);
    }
}
