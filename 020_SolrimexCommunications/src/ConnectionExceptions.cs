using System;

namespace Solrimex.Communications
{
    /// <summary>
    /// No data came in time, or less than was needed.
    /// </summary>
    public class ConnectionReadException : Exception
    {
        public ConnectionReadException() : base("Unable to read from the connection.")
        {
        }

        public ConnectionReadException(string message) : base(message)
        {
        }
    }

    /// <summary>
    /// The connection is locked by another key, or not locked when unlocking.
    /// </summary>
    public class CommunicationsLockedPortException : Exception
    {
        public CommunicationsLockedPortException(string message) : base(message)
        {
        }
    }
}
