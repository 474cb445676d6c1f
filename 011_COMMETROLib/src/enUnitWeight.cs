namespace COMMETROLib
{
    /// <summary>
    /// Tare kinds passed as iTType to SetTare, ClearTare and GetTare.
    /// </summary>
    public enum enUnitWeight
    {
        iWeightTare = 1
    }
}
