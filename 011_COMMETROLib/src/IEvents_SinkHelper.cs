/*
 * Receives the COM OnReturnToZero callback through IEvents and forwards it to the attached
 * delegate, if any; delegate and cookie start cleared.
 */
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace COMMETROLib
{
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class IEvents_SinkHelper : IEvents
    {
        public IEvents_OnReturnToZeroEventHandler m_OnReturnToZeroDelegate;
        public int m_dwCookie;
        public void OnReturnToZero()
        {
            // Null until a handler is assigned, so an event arriving earlier is ignored.
            if (m_OnReturnToZeroDelegate != null)
            {
                m_OnReturnToZeroDelegate();
            }
        }
        internal IEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnReturnToZeroDelegate = null;
        }
    }
}
