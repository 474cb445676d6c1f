/*
 * Declares managed bindings for a COM card-transaction component. The interface fixes dispatch IDs
 * and call signatures, the creatable class hands its members to the registered COM object, and a
 * small helper holds a cookie field for the event interface. A caller creates the class, calls a
 * transaction method with a type string, an integer amount and a reference, and then reads the
 * last-transaction properties.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace TalleLix
{
    /// <summary>
    /// The GUID must match the interface ID registered by the component, or QueryInterface fails.
    /// Because the interface is dual, the order of the members here sets the vtable slots, so
    /// reordering or inserting members sends early-bound calls to the wrong member.
    /// </summary>
    [ComImport]
    [Guid("648EF97E-C722-4BAD-BDE3-CBA3980FE48B")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface ICardTransaction
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        bool ShowConfigDialog();

        /// <summary>
        /// Strings are marshalled as BSTRs, and [In] means the arguments go to the component only
        /// and are not copied back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string DoSwipe([In][MarshalAs(UnmanagedType.BStr)] string txType, [In] int amount, [In][MarshalAs(UnmanagedType.BStr)] string reference);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        void ClearTransactionInfo();

        /// <summary>
        /// Its signature is the same as DoSwipe's, but it has its own dispatch ID, so late-bound
        /// callers reach a separate member.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(18)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Ejecutar([In][MarshalAs(UnmanagedType.BStr)] string txType, [In] int amount, [In][MarshalAs(UnmanagedType.BStr)] string reference);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(19)]
        bool AbrirConfiguracion();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(20)]
        void BorrarInfoTransaccion();

        // Details of the last transaction, read after Ejecutar.

        string CodigoMerchant { get; }

        /// <summary>
        /// These properties have no DispId and follow the methods, so their vtable slots come after
        /// BorrarInfoTransaccion's.
        /// </summary>
        string TCOD { get; }

        string FechaTransaccion { get; }

        string HoraTransaccion { get; }

        string NumeroAutorizacion { get; }

        string NumeroTransaccionPayLINK { get; }

        /// <summary>
        /// Unlike the other properties, this one is an integer rather than a string.
        /// </summary>
        int ImporteCentimos { get; }

        string RespuestaHost { get; }

        string NumeroTarjeta { get; }

        string CaducidadTarjeta { get; }

        string TipoTransaccion { get; }

        string CodigoResultado { get; }
    }

    /// <summary>
    /// The GUID is the class ID used when this class is instantiated, so new activates the
    /// registered COM object instead of running managed code. The source-interfaces argument is a
    /// null-separated list that names a single event interface.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("PayLINKClient._ICardTransactionEvents\0\0")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("05E30B74-EFEC-44A1-B667-61C0192D3D77")]
    public class CCardTransactionClass : ICardTransaction, CCardTransaction, _ICardTransactionEvents_Event
    {
        /// <summary>
        /// Extern members have no managed body, and the runtime forwards each call to the COM
        /// object. A failing HRESULT reaches the caller as an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern bool ShowConfigDialog();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(2)]
        public virtual extern string DoSwipe([In][MarshalAs(UnmanagedType.BStr)] string txType, [In] int amount, [In][MarshalAs(UnmanagedType.BStr)] string reference);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        public virtual extern void ClearTransactionInfo();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(18)]
        public virtual extern string Ejecutar([In][MarshalAs(UnmanagedType.BStr)] string txType, [In] int amount, [In][MarshalAs(UnmanagedType.BStr)] string reference);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(19)]
        public virtual extern bool AbrirConfiguracion();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(20)]
        public virtual extern void BorrarInfoTransaccion();

        /// <summary>
        /// The property is read-only, and each read calls into the component.
        /// </summary>
        public virtual extern string CodigoMerchant { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern string TCOD { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern string FechaTransaccion { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern string HoraTransaccion { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern string NumeroAutorizacion { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern string NumeroTransaccionPayLINK { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern int ImporteCentimos { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern string RespuestaHost { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern string NumeroTarjeta { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern string CaducidadTarjeta { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern string TipoTransaccion { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern string CodigoResultado { [MethodImpl(MethodImplOptions.InternalCall)] get; }
    }

    /// <summary>
    /// The constructor is internal, so only this assembly can create instances.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _ICardTransactionEvents_SinkHelper : _ICardTransactionEvents
    {
        /// <summary>
        /// The field is public and starts at zero. Nothing in this class reads it or changes it
        /// afterward.
        /// </summary>
        public int m_dwCookie;

        internal _ICardTransactionEvents_SinkHelper()
        {
            m_dwCookie = 0;
        }
    }
}
