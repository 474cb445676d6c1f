/*
 * Gives .NET code an event view of IEvents, linked to IEvents_EventProvider; ComVisible(false)
 * keeps it hidden from COM clients.
 */
using System.Runtime.InteropServices;

namespace COMMETROLib
{
    [ComEventInterface(typeof(IEvents), typeof(IEvents_EventProvider))]
    [ComVisible(false)]
    public interface IEvents_Event
    {
        event IEvents_OnReturnToZeroEventHandler OnReturnToZero;
    }
}
