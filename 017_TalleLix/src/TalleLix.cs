using System.Runtime.InteropServices;

namespace TalleLix
{
    /// <summary>
    /// Coclass interface: "new CCardTransaction()" creates the CoClass (the card terminal stand-in: no COM under Mono).
    /// </summary>
    [ComImport]
    [Guid("648EF97E-C722-4BAD-BDE3-CBA3980FE48B")]
    [CoClass(typeof(CardTerminal))]
    public interface CCardTransaction : ICardTransaction, _ICardTransactionEvents_Event
    {
    }

    /// <summary>
    /// Source interface of the card client; the IID is the one the event provider connects to.
    /// </summary>
    [ComImport]
    [Guid("F76A9BA3-104A-401E-A210-90CB2AC035EA")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _ICardTransactionEvents
    {
    }

    [ComEventInterface(typeof(_ICardTransactionEvents), typeof(_ICardTransactionEvents_EventProvider))]
    [ComVisible(false)]
    public interface _ICardTransactionEvents_Event
    {
    }
}
