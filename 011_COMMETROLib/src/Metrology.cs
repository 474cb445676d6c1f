using System;
using System.Runtime.InteropServices;

namespace COMMETROLib
{
    /// <summary>
    /// Shares its GUID with MetrologyClass; CoClass lets "new Metrology()" create MetrologyScale (the scale stand-in: no COM under Mono).
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [Guid("EFE43461-0F23-11D2-8A35-00A0C995395D")]
    [CoClass(typeof(MetrologyScale))]
    public interface Metrology : IMetrology, IEvents_Event
    {
    }
}
