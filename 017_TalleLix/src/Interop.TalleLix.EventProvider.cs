/*
 * Links a COM object's connection point for card transaction events to local sink helpers. The
 * constructor only stores the container, while Init looks up the connection point and creates an
 * empty helper list, so Init must run before either field is used. Dispose runs finalization
 * early.
 */
namespace TalleLix
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Runtime.CompilerServices;

    internal sealed partial class _ICardTransactionEvents_EventProvider : _ICardTransactionEvents_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        private void Init()
        {
            IConnectionPoint point = null;
            Guid tIID;
            // Interface ID of the event interface whose connection point is requested.
            tIID = new Guid(new byte[] { 0xa3,0x9b, 0x6a, 0xf7, 0x4a, 0x10, 0x1e, 0x40, 0xa2, 0x10, 0x90, 0xcb, 0x2a, 0xc0, 0x35, 0xea });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tIID, out point);
            this.m_ConnectionPoint = (IConnectionPoint) point;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public _ICardTransactionEvents_EventProvider(object connectionPointContainer)
        {
            // The cast throws InvalidCastException if the object does not implement
            // IConnectionPointContainer.
            this.m_ConnectionPointContainer = (IConnectionPointContainer) connectionPointContainer;
        }

        public void Dispose()
        {
            // Invokes Finalize through reflection because it is protected; SuppressFinalize then
            // stops the collector running it a second time.
            this.GetType().GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}
