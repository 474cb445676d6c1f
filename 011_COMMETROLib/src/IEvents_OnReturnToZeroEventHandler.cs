using System.Runtime.InteropServices;

namespace COMMETROLib
{
    // Attributes
    [ComVisible(false)]
    public delegate void IEvents_OnReturnToZeroEventHandler();
}
