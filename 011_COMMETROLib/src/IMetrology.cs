/*
 * Declares the managed view of a dual COM interface for weighing, tare, pricing and display
 * control; every member is an extern runtime stub, so each call goes straight to the COM object
 * with arguments marshaled by the CLR. Most amounts, such as prices, weights, tares and totals,
 * travel as BSTR strings beside int codes for unit of measure, currency and PMQ, and this
 * string-plus-codes shape recurs across setters and getters. Since the interface is ComImport and
 * dual, the declaration order fixes the vtable layout and the DispIds fix late-bound dispatch, so
 * new members belong at the end and existing ones keep their order and ids.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace COMMETROLib
{
    // Attributes
    [ComImport, TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual), Guid("EFE43460-0F23-11D2-8A35-00A0C995395D")]
    public interface IMetrology
    {
        // Methods
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Balance();
        /// <summary>
        /// Price goes in as a BSTR string rather than a number, with UOM, Currency and PMQ as int
        /// codes; the marshaler builds the BSTR from the managed string for the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        void SetUnitPrice([MarshalAs(UnmanagedType.BStr), In] string Price, [In] int UOM, [In] int Currency, [In] int PMQ);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        void SetPrice([In] int PLU, [In] int Department);
        /// <summary>
        /// Unlike ICalibrate.GetWeight, which yields int weight and subdivs, this returns the
        /// weight as a string plus a UOM code and a flags int; all three are out, so no initial
        /// values are needed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)]
        void GetWeight([MarshalAs(UnmanagedType.BStr)] out string iWeight, out int iUOM, out int iWeightFlags);
        /// <summary>
        /// iTType selects which tare is read; the type, string and UOM triple matches the argument
        /// types SetTare takes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)]
        void GetTare([In] int iTType, [MarshalAs(UnmanagedType.BStr)] out string iTare, out int iUOM);
        /// <summary>
        /// Returns the same string, UOM, currency and PMQ shape as GetTotal with an extra iCalc
        /// int; GetEqUnitPrice and GetPiecePrice share this exact signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
        void GetPrice([MarshalAs(UnmanagedType.BStr)] out string iPrice, out int iUOM, out int iCurrency, out int iPMQ, out int iCalc);
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetTotal([MarshalAs(UnmanagedType.BStr)] out string iTotal, out int iUOM, out int iCurrency, out int iPMQ);
        [DispId(8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ClearPrice([In] int TransactionCompleted);
        [DispId(9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetNumberOfItems([In] int nItems);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)]
        void SetUnitOfMeasure([In] int UOM);
        [DispId(11), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetTare([In] int iTType, [In, MarshalAs(UnmanagedType.BStr)] string iTare, [In] int iUOM);
        [DispId(12), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ClearTare([In] int iType);
        /// <summary>
        /// Show, Hide, Move, SetContrast and SetBrightness all pick their target by an iDisplay
        /// int; Move adds Xord and Yord coordinates.
        /// </summary>
        [DispId(13), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Show([In] int iDisplay);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(14)]
        void Hide([In] int iDisplay);
        /// <summary>
        /// OvrUnitPrice and OvrTotalPrice take the same four arguments as SetUnitPrice: a BSTR
        /// amount with UOM, currency and PMQ codes.
        /// </summary>
        [DispId(15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OvrUnitPrice([In, MarshalAs(UnmanagedType.BStr)] string iPrice, [In] int iUOM, [In] int iCurrency, [In] int iPMQ);
        [DispId(16), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OvrTotalPrice([In, MarshalAs(UnmanagedType.BStr)] string iPrice, [In] int iUOM, [In] int iCurrency, [In] int iPMQ);
        [DispId(17), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetWeight([In] int iWeight);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(18)]
        void Move([In] int iDisplay, [In] int Xord, [In] int Yord);
        /// <summary>
        /// Both version strings come back as BSTRs converted to managed strings; MetSum is returned
        /// as a plain int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(19)]
        void GetVersion([MarshalAs(UnmanagedType.BStr)] out string sTranVer, [MarshalAs(UnmanagedType.BStr)] out string sMetVer, out int MetSum);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(20)]
        void GetTotalSaving([MarshalAs(UnmanagedType.BStr)] out string iSaving, out int iUOM, out int iCurrency, out int iPMQ);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(21)]
        void GetPromoInfo(out int UnitOvr, out int TotalOvr, out int PromoActive, out int PromoType);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(22)]
        void GetZero(out int AtZero);
        [DispId(23), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void TogglePriceBase();
        [DispId(24), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void IsTareSet(out int iNet);
        [DispId(25), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Style([In] int iVendorStyle, [In] int iCustomerStyle);
        [DispId(26), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetTareMode(out int iTareMode);
        /// <summary>
        /// All five limits arrive as ints here, whereas GetConfigEx returns maximum, minimum and
        /// interval as strings.
        /// </summary>
        [DispId(27), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetConfig(out int iUnits, out int iWeightDPs, out int iMaxWeight, out int iMinWeight, out int iInterval);
        [DispId(28), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Fix([In] int iState);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(29)]
        void ToggleCurrency([In] int iCurrency);
        /// <summary>
        /// UnmanagedType.Struct marshals the object as a VARIANT, so its runtime type decides the
        /// variant type, for example an int becomes VT_I4 and a string VT_BSTR; a null reference is
        /// sent as an empty variant.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(30)]
        void SetPriceNoDB([In, MarshalAs(UnmanagedType.Struct)] object varprice);
        /// <summary>
        /// From here DispIds are written in hex: 0x1f is 31, continuing the decimal run that ended
        /// at 30.
        /// </summary>
        [DispId(0x1f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetTemperature(out int iValue);
        /// <summary>
        /// iInterval is ref, so the caller must assign it before the call and the COM side may
        /// replace it; iMaxWeight and iMinWeight are out and need no value.
        /// </summary>
        [DispId(0x20), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetConfigEx(out int iUnits, out int iWeightDPs, [MarshalAs(UnmanagedType.BStr)] out string iMaxWeight, [MarshalAs(UnmanagedType.BStr)] out string iMinWeight, [MarshalAs(UnmanagedType.BStr), In, Out] ref string iInterval);
        /// <summary>
        /// rate is passed as a double, the only floating-point parameter on this interface, while
        /// Currency remains an int code.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x21)]
        void SetEuroExchangeRate([In] int Currency, [In] double rate);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x22)]
        void GetQtyFree([MarshalAs(UnmanagedType.BStr)] out string iFree, out int iUOM);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x23)]
        void SetLCDMessage([MarshalAs(UnmanagedType.BStr), In] string iMsg, [In] int iFlags);
        [DispId(0x24), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DisplayTest();
        [DispId(0x25), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetOperator([In] int operID, [In, MarshalAs(UnmanagedType.BStr)] string operName);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x26)]
        void GetErrorCode(out int iValue);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x27)]
        void ShowKeyboard();
        /// <summary>
        /// DispId 40 equals 0x28, so the mixed decimal and hex ids still run in sequence here; the
        /// price comes back in the usual string, UOM, currency and PMQ shape, chosen by PriceType.
        /// </summary>
        [DispId(40), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetFreqShopperPrice([In] int PriceType, [MarshalAs(UnmanagedType.BStr)] out string iStr, out int iUOM, out int iCurrency, out int iPMQ);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x29)]
        void SetScreenMsg([In] int Num, [MarshalAs(UnmanagedType.BStr), In] string Msg);
        /// <summary>
        /// Ten arguments describe a numbered field: State, the Top, Bottom, Left and Right bounds,
        /// a font name as BSTR, FSize, Justify and Attrib; SetScreenState takes just Num and State.
        /// </summary>
        [DispId(0x2a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetScreenField([In] int Num, [In] int State, [In] int Top, [In] int Bottom, [In] int Left, [In] int Right, [MarshalAs(UnmanagedType.BStr), In] string Font, [In] int FSize, [In] int Justify, [In] int Attrib);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x2b)]
        void SetScreenState([In] int Num, [In] int State);
        [DispId(0x2c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetContrastReset(out int ContrastReset);
        [DispId(0x2d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetContrast([In] int iDisplay, [In] int Value);
        [DispId(0x2e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetBrightness([In] int iDisplay, [In] int Value);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x2f)]
        void ResetWtChange();
        /// <summary>
        /// Value and DispValid are both out for the chosen iDisplay; GetBrightness has the same
        /// shape, pairing with the SetContrast and SetBrightness setters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x30)]
        void GetContrast([In] int iDisplay, out int Value, out int DispValid);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x31)]
        void GetBrightness([In] int iDisplay, out int Value, out int DispValid);
        [DispId(50), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetApplicationSkin([In, MarshalAs(UnmanagedType.BStr)] string iApplicationSkin);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x33)]
        void GetEqUnitPrice([MarshalAs(UnmanagedType.BStr)] out string iPrice, out int iUOM, out int iCurrency, out int iPMQ, out int iCalc);
        [DispId(0x34), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetPiecePrice([MarshalAs(UnmanagedType.BStr)] out string iPrice, out int iUOM, out int iCurrency, out int iPMQ, out int iCalc);
        /// <summary>
        /// SetAdvert takes a type code and an options BSTR, while StopAdvert takes no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x35)]
        void SetAdvert([In] int type, [In, MarshalAs(UnmanagedType.BStr)] string options);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x37)]
        void StopAdvert();
        /// <summary>
        /// The serial comes back as a single out BSTR, converted to a managed string by the
        /// marshaler.
        /// </summary>
        [DispId(0x38), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetTransducerSerial([MarshalAs(UnmanagedType.BStr)] out string sTransducerSerial);
    }
}
