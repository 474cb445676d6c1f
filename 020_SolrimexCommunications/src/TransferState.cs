namespace Solrimex.Communications
{
    /// <summary>
    /// Outcome or progress of a file transfer.
    /// </summary>
    public enum TransferState
    {
        TransferOK,
        TransferNotRunning,
        TransferFailure,
        TransferCancelLocal,
        TransferCancelRemote,
        TransferAborting,
        TransferInitializationFailed
    }

    /// <summary>
    /// Whether the local side sends (Upload) or receives (Download) the file.
    /// </summary>
    public enum TransferDirection
    {
        Upload,
        Download
    }

    /// <summary>
    /// Batch: each file goes as a header block (file name and size) followed by its data blocks and EOT.
    /// </summary>
    public enum TransferProtocol
    {
        Batch
    }

    public enum CommStopBits
    {
        One,
        OnePointFive,
        Two
    }

    /// <summary>
    /// How a connection waits for incoming data.
    /// </summary>
    public enum WaitMethod
    {
        Automatic
    }
}
