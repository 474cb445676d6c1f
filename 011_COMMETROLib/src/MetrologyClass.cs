/*
 * Runtime-callable wrapper class for the COM object whose class ID is the GUID on it: with
 * ComImport and FCanCreate, new MetrologyClass() asks COM to create that object, and a failed
 * creation surfaces as a COMException. Each member is an extern InternalCall stub with no managed
 * body, so the runtime forwards every call to the COM object. ClassInterface None means no class
 * interface is generated, leaving the implemented interfaces as the way in. The
 * ComSourceInterfaces string, a null-separated list ending in a double null, names IEvents as the
 * event source behind OnReturnToZero.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace COMMETROLib
{
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("EFE43461-0F23-11D2-8A35-00A0C995395D")]
    [ComSourceInterfaces("COMMETROLib.IEvents\0\0")]
    public partial class MetrologyClass : IMetrology, Metrology, IEvents_Event
    {
        /// <summary>
        /// Members match IMetrology in name, parameter types and ref/out, which is how they
        /// implement the interface implicitly; changing a signature here alone leaves the
        /// IMetrology member unimplemented and the class stops compiling.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void Balance();

        /// <summary>
        /// [In, MarshalAs] here and [MarshalAs, In] on IMetrology mean the same, since attribute
        /// order carries no meaning, so the string still crosses in only, as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void SetUnitPrice([In, MarshalAs(UnmanagedType.BStr)] string Price, [In] int UOM, [In] int Currency, [In] int PMQ);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void SetPrice([In] int PLU, [In] int Department);

        /// <summary>
        /// The three outs are filled by the COM object; when the call fails, a COMException is
        /// thrown instead and the outs should not be read.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void GetWeight([MarshalAs(UnmanagedType.BStr)] out string iWeight, out int iUOM, out int iWeightFlags);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern void GetTare([In] int iTType, [MarshalAs(UnmanagedType.BStr)] out string iTare, out int iUOM);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern void GetPrice([MarshalAs(UnmanagedType.BStr)] out string iPrice, out int iUOM, out int iCurrency, out int iPMQ, out int iCalc);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern void GetTotal([MarshalAs(UnmanagedType.BStr)] out string iTotal, out int iUOM, out int iCurrency, out int iPMQ);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void ClearPrice([In] int TransactionCompleted);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern void SetNumberOfItems([In] int nItems);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void SetUnitOfMeasure([In] int UOM);

        /// <summary>
        /// Counterpart to GetTare: the tare text goes in as a BSTR where GetTare returns it as an
        /// out BSTR, and both take iTType first.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern void SetTare([In] int iTType, [In, MarshalAs(UnmanagedType.BStr)] string iTare, [In] int iUOM);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern void ClearTare([In] int iType);

        /// <summary>
        /// Show, Hide, Move, SetContrast, SetBrightness, GetContrast and GetBrightness all take the
        /// iDisplay int as their first argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern void Show([In] int iDisplay);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern void Hide([In] int iDisplay);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(15)]
        public virtual extern void OvrUnitPrice([In, MarshalAs(UnmanagedType.BStr)] string iPrice, [In] int iUOM, [In] int iCurrency, [In] int iPMQ);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern void OvrTotalPrice([In, MarshalAs(UnmanagedType.BStr)] string iPrice, [In] int iUOM, [In] int iCurrency, [In] int iPMQ);

        /// <summary>
        /// Takes the weight as an int while GetWeight returns it as a string, so GetWeight's result
        /// cannot be passed back here without converting it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        public virtual extern void SetWeight([In] int iWeight);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(18)]
        public virtual extern void Move([In] int iDisplay, [In] int Xord, [In] int Yord);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(19)]
        public virtual extern void GetVersion([MarshalAs(UnmanagedType.BStr)] out string sTranVer, [MarshalAs(UnmanagedType.BStr)] out string sMetVer, out int MetSum);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(20)]
        public virtual extern void GetTotalSaving([MarshalAs(UnmanagedType.BStr)] out string iSaving, out int iUOM, out int iCurrency, out int iPMQ);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(21)]
        public virtual extern void GetPromoInfo(out int UnitOvr, out int TotalOvr, out int PromoActive, out int PromoType);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(22)]
        public virtual extern void GetZero(out int AtZero);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(23)]
        public virtual extern void TogglePriceBase();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(24)]
        public virtual extern void IsTareSet(out int iNet);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(25)]
        public virtual extern void Style([In] int iVendorStyle, [In] int iCustomerStyle);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(26)]
        public virtual extern void GetTareMode(out int iTareMode);

        /// <summary>
        /// Returns max, min and interval as ints; GetConfigEx returns those three as strings
        /// instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(27)]
        public virtual extern void GetConfig(out int iUnits, out int iWeightDPs, out int iMaxWeight, out int iMinWeight, out int iInterval);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(28)]
        public virtual extern void Fix([In] int iState);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(29)]
        public virtual extern void ToggleCurrency([In] int iCurrency);

        /// <summary>
        /// The object becomes a VARIANT on the way in; it is the only argument in the class not
        /// fixed to one type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(30)]
        public virtual extern void SetPriceNoDB([In, MarshalAs(UnmanagedType.Struct)] object varprice);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(31)]
        public virtual extern void GetTemperature(out int iValue);

        /// <summary>
        /// iInterval is ref: the string the caller holds is sent in as a BSTR and may be replaced
        /// on return, so it must be definitely assigned beforehand, null included.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(32)]
        public virtual extern void GetConfigEx(out int iUnits, out int iWeightDPs, [MarshalAs(UnmanagedType.BStr)] out string iMaxWeight, [MarshalAs(UnmanagedType.BStr)] out string iMinWeight, [MarshalAs(UnmanagedType.BStr)] ref string iInterval);

        /// <summary>
        /// rate is the class's only floating-point argument and passes as an 8-byte double.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(33)]
        public virtual extern void SetEuroExchangeRate([In] int Currency, [In] double rate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(34)]
        public virtual extern void GetQtyFree([MarshalAs(UnmanagedType.BStr)] out string iFree, out int iUOM);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(35)]
        public virtual extern void SetLCDMessage([In, MarshalAs(UnmanagedType.BStr)] string iMsg, [In] int iFlags);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(36)]
        public virtual extern void DisplayTest();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(37)]
        public virtual extern void SetOperator([In] int operID, [In, MarshalAs(UnmanagedType.BStr)] string operName);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(38)]
        public virtual extern void GetErrorCode(out int iValue);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(39)]
        public virtual extern void ShowKeyboard();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(40)]
        public virtual extern void GetFreqShopperPrice([In] int PriceType, [MarshalAs(UnmanagedType.BStr)] out string iStr, out int iUOM, out int iCurrency, out int iPMQ);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(41)]
        public virtual extern void SetScreenMsg([In] int Num, [In, MarshalAs(UnmanagedType.BStr)] string Msg);

        /// <summary>
        /// Ten In arguments passed by position: swapping two ints, such as Top and Bottom, still
        /// compiles but delivers each value to the wrong parameter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(42)]
        public virtual extern void SetScreenField([In] int Num, [In] int State, [In] int Top, [In] int Bottom, [In] int Left, [In] int Right, [In, MarshalAs(UnmanagedType.BStr)] string Font, [In] int FSize, [In] int Justify, [In] int Attrib);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(43)]
        public virtual extern void SetScreenState([In] int Num, [In] int State);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(44)]
        public virtual extern void GetContrastReset(out int ContrastReset);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(45)]
        public virtual extern void SetContrast([In] int iDisplay, [In] int Value);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(46)]
        public virtual extern void SetBrightness([In] int iDisplay, [In] int Value);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(47)]
        public virtual extern void ResetWtChange();

        /// <summary>
        /// One int goes in and two ints come out; GetBrightness follows the same shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(48)]
        public virtual extern void GetContrast([In] int iDisplay, out int Value, out int DispValid);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(49)]
        public virtual extern void GetBrightness([In] int iDisplay, out int Value, out int DispValid);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(50)]
        public virtual extern void SetApplicationSkin([In, MarshalAs(UnmanagedType.BStr)] string iApplicationSkin);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(51)]
        public virtual extern void GetEqUnitPrice([MarshalAs(UnmanagedType.BStr)] out string iPrice, out int iUOM, out int iCurrency, out int iPMQ, out int iCalc);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(52)]
        public virtual extern void GetPiecePrice([MarshalAs(UnmanagedType.BStr)] out string iPrice, out int iUOM, out int iCurrency, out int iPMQ, out int iCalc);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(53)]
        public virtual extern void SetAdvert([In] int type, [In, MarshalAs(UnmanagedType.BStr)] string options);

        /// <summary>
        /// DispId 55 follows 53 with no 54, matching IMetrology; keep the numbers equal between the
        /// two declarations.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(55)]
        public virtual extern void StopAdvert();

        /// <summary>
        /// The single output is a BSTR, copied into a managed string on return.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(56)]
        public virtual extern void GetTransducerSerial([MarshalAs(UnmanagedType.BStr)] out string sTransducerSerial);

        /// <summary>
        /// Extern event with no managed add or remove bodies; subscription goes through
        /// IEvents_Event, whose ComEventInterface attribute names IEvents and IEvents_EventProvider
        /// for the add and remove calls that connect a handler to the COM object.
        /// </summary>
        public virtual extern event IEvents_OnReturnToZeroEventHandler OnReturnToZero;
    }
}
