using System.Runtime.InteropServices;

namespace COMMETROLib
{
    /// <summary>
    /// Coclass interface of CalibrateClass: shares its GUID, so "new Calibrate()" creates CalibrateClass.
    /// </summary>
    [ComImport]
    [Guid("4E43B19F-4011-11D3-8BA6-00A0C9953937")]
    [CoClass(typeof(CalibrateClass))]
    public interface Calibrate : ICalibrate
    {
    }
}
