/*
 * Declares managed bindings for a COM calibration object: CalibrateClass is the creatable coclass,
 * ICalibrate its dual interface, and IEvents an automation interface with the single
 * OnReturnToZero callback. No method has a managed body; each is an extern runtime-implemented
 * stub, so the CLR forwards every call to the COM object and marshals the arguments. Because the
 * types are ComImport, the order of members in ICalibrate is the order of its COM vtable slots and
 * each DispId must match the type library, so members are not to be reordered or renumbered. The
 * three calibration calls hand back the same four out values, including a messageId of the kind
 * GetMessageText accepts.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace COMMETROLib
{
    /// <summary>
    /// ClassInterfaceType.None means no class interface is generated, so callers reach these
    /// members through ICalibrate or the other listed interface; with ComImport, constructing this
    /// class with new creates the COM object registered under this Guid.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("4E43B19F-4011-11D3-8BA6-00A0C9953937")]
    [ComImport]
    public class CalibrateClass : ICalibrate, Calibrate
    {
        // Methods
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetPort([In] int port);
        /// <summary>
        /// finished, messageId, options and step are all out parameters, so callers need not
        /// initialise them before the call.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void StartCalibration(out int finished, out int messageId, out int options, out int step);
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void PerformCalibrationStep(out int finished, out int messageId, out int options, out int step);
        /// <summary>
        /// format is ref, so the caller's value is sent in and may come back changed, while weight
        /// and subdivs are out only.
        /// </summary>
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetWeight(out int weight, out int subdivs, ref int format);
        /// <summary>
        /// The BSTR returned by the COM side is converted by the marshaler into a managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetMessageText([In] int messageId);
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AbortCalibration(out int finished, out int messageId, out int options, out int step);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)]
        public virtual extern void GetCalSwitch(out int CalSwitch);
        /// <summary>
        /// Gravity factors are read and written per integer location, as plain ints.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)]
        public virtual extern void GetGravityFactor([In] int location, out int Value);
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetGravityFactor([In] int location, [In] int Value);
    }

    // Attributes
    [ComImport, Guid("4E43B19E-4011-11D3-8BA6-00A0C9953937"), TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
    public interface ICalibrate
    {
        // Methods
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        void SetPort([In] int port);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        void StartCalibration(out int finished, out int messageId, out int options, out int step);
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PerformCalibrationStep(out int finished, out int messageId, out int options, out int step);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)]
        void GetWeight(out int weight, out int subdivs, ref int format);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageText([In] int messageId);
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AbortCalibration(out int finished, out int messageId, out int options, out int step);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)]
        void GetCalSwitch(out int CalSwitch);
        [DispId(9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetGravityFactor([In] int location, out int Value);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)]
        void SetGravityFactor([In] int location, [In] int Value);
    }

    // Attributes
    [ComImport, Guid("EC78E730-47BA-11D2-8A67-00A0C995395D"), TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation)]
    public interface IEvents
    {
        // Methods
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnReturnToZero();
    }
}
