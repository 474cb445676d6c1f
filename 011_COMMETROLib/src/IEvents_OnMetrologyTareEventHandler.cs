/*
 * Void, parameterless delegate whose signature matches the OnMetrologyTare method declared in
 * IEvents.
 */
namespace COMMETROLib
{
    public delegate void IEvents_OnMetrologyTareEventHandler();
}
