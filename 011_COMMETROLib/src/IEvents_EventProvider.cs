/*
 * Bridges a COM connection point to a .NET event. Adding a handler finds the connection point on
 * the wrapped container if none is held, advises a new sink helper that carries the delegate, and
 * keeps the helper with its cookie in a list. Removing a handler finds the first helper whose
 * delegate equals it and unadvises its cookie; if it was the last helper, the connection point is
 * released and the next add looks it up again. Both paths lock on the instance, so the list and
 * the connection point change together.
 */
namespace COMMETROLib
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;

    internal sealed class IEvents_EventProvider : IEvents_Event, IDisposable
    {
        /// <summary>
        /// Looks up the connection point for the event interface given by the fixed GUID bytes and
        /// starts an empty helper list; runs only when no connection point is held.
        /// </summary>
        private void Init()
        {
            IConnectionPoint cpoint = null;
            Guid iidsrc = new Guid( new Byte[] { 0x30, 0xE7, 0x78, 0xEC, 0xBA, 0x47, 0xD2, 0x11, 0x8A, 0x67, 0x0, 0xA0, 0xC9, 0x95, 0x39, 0x5D } );
            this.m_ConnectionPointContainer.FindConnectionPoint( ref iidsrc, out cpoint );
            m_ConnectionPoint = (IConnectionPoint) cpoint;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        public void AddOnReturnToZero( IEvents_OnReturnToZeroEventHandler handler )
        {
            lock( this )
            {
                if( this.m_ConnectionPoint == null )
                    this.Init();
                
                // Each added handler gets its own helper and advise cookie, so it can be unadvised
                // alone.
                IEvents_SinkHelper helper = new IEvents_SinkHelper();
                Int32 cookie = 0;
                this.m_ConnectionPoint.Advise( helper,  out cookie );
                helper.m_dwCookie = cookie;
                helper.m_OnReturnToZeroDelegate = handler;
                this.m_aEventSinkHelpers.Add( helper );
            }
        }

        public void RemoveOnReturnToZero( IEvents_OnReturnToZeroEventHandler handler )
        {
            lock( this )
            {
                if( this.m_aEventSinkHelpers != null )
                {
                    // The count is taken before removal, so 1 means the matched helper was the
                    // last. With 3 helpers, only the matched one is unadvised and the connection
                    // point is kept.
                    Int32 aEventSinkHelpersCntM1 = this.m_aEventSinkHelpers.Count;
                    for( Int32 index=0; index<aEventSinkHelpersCntM1; index++ )
                    {
                        IEvents_SinkHelper helper = (IEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        // Only the first equal delegate is removed, so a handler added twice needs
                        // two removals.
                        if( helper.m_OnReturnToZeroDelegate != null && ((Delegate) (helper.m_OnReturnToZeroDelegate)).Equals( handler ) != false )
                        {
                            this.m_aEventSinkHelpers.RemoveAt( index );
                            this.m_ConnectionPoint.Unadvise( helper.m_dwCookie );
                            if( aEventSinkHelpersCntM1 <= 1 )
                            {
                                // The list is dropped as well, which makes the next add run Init
                                // again.
                                Marshal.ReleaseComObject( this.m_ConnectionPoint );
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        public event IEvents_OnReturnToZeroEventHandler OnReturnToZero
        {
            add { AddOnReturnToZero( value ); }
            remove { RemoveOnReturnToZero( value ); }
        }

        public IEvents_EventProvider( Object container )
        {
            // The cast throws if the container does not implement IConnectionPointContainer.
            this.m_ConnectionPointContainer = (IConnectionPointContainer) container;
        }

        public void Dispose()
        {
            typeof( Object ).GetMethod( "Finalize", BindingFlags.NonPublic | BindingFlags.Instance ).Invoke( this, null );
            GC.SuppressFinalize( this );
        }
        
        private IConnectionPointContainer m_ConnectionPointContainer;
        private System.Collections.ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;
    }
}
