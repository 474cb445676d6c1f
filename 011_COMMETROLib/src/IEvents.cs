/*
 * IUnknown-based COM event interface named by MetrologyClass as its event source; a sink
 * implements its single parameterless callback.
 */
using System;
using System.Runtime.InteropServices;

namespace COMMETROLib
{
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("EFE4345F-0F23-11D2-8A35-00A0C995395D")]
    public interface IEvents
    {
        void OnMetrologyTare();
    }
}
