using System;
using System.Text;
using System.ComponentModel;

namespace Solrimex.Communications
{
    /// <summary>
    /// This class is the base implementation for connections that may lock a device (such as a modem.)
    /// </summary>
	public abstract partial class Connection : Component
	{
        private Encoding mEncoding;
        protected internal WaitMethod m_WaitMethod;
        private ConnectionKey _LockObject;
        
		/// <summary>
		/// Standard construction.
		/// </summary>
		public Connection()
		{
            InitializeCommon();
		}

		/// <summary>
		/// Initializes fields to standard defaults.
		/// </summary>
        private void InitializeCommon()
        {
            mEncoding = new ASCIIEncoding();
            m_WaitMethod = WaitMethod.Automatic;
        }
        
        /// <summary>
        /// This method locks the connection, preventing other objects from accessing the resource.
        /// </summary>
        /// <param name="key">A connection key.</param>
        /// <exception cref="CommunicationsLockedPortException">The port is already locked by another object.</exception>
        /// <seealso cref="EndLock"/>
        public void BeginLock(ConnectionKey key)
        {
            if( _LockObject != null )
                throw new CommunicationsLockedPortException("Attempting to lock connection which is already locked.");

            _LockObject = key;
        }

        /// <summary>
        /// This method unlocks the connection. 
        /// </summary>
        /// <param name="key">An object that was used to lock the connection.</param>
        /// <exception cref="CommunicationsLockedPortException">The port is locked with a different key or not locked.</exception>
        /// <seealso cref="BeginLock"/>	
        public void EndLock(ConnectionKey key)
        {
            if( _LockObject != key )
            {
                if( _LockObject == null )
                {
                    throw new CommunicationsLockedPortException("Attempting to unlock connection which is not locked.");
                }
                else
                {
                    throw new CommunicationsLockedPortException("Attempting to unlock connection with the wrong key.");
                }
            }

            _LockObject = null;
        }

        /// <summary>
        /// Returns true if the key matches the key that locked the connection.
        /// </summary>
        /// <param name="key"></param>
        protected internal bool ValidKey(ConnectionKey key)
        {
            return ConnectionKey.Compare(_LockObject, key);
        }

        /// <summary>
        /// Reads a short value from the connection.
        /// </summary>
        internal short ReadShortValue(ConnectionKey key)
        {
            byte[] buff = new byte[2];

            if( Read(buff,0,2,key) < 2 )
                throw new ConnectionReadException("Unable to read short value");

            return (short)((buff[0]*256) + buff[1]);
        }
        
        /// <summary>
        /// Returns or sets the character-encoding for this connection.
        /// </summary>
        [Browsable(false)]
        public Encoding Encoding
        {
            get{ return mEncoding; }
            set{ mEncoding = value; }
        }

        /// <summary>
        /// Defines the method of waiting for input used by this connection. (It has no use in some connections.)
        /// </summary>
        [Browsable(true)]
        [Category("Behavior")]
        [Description("Defines the method used when waiting for data.")]
        [DefaultValue(WaitMethod.Automatic)]
        public WaitMethod WaitMethod
        {
            get{ return m_WaitMethod; }
            set { m_WaitMethod = value; }
        }

        /// <summary>
        /// Overload method that reads a specific number of characters from the connection.
        /// </summary>
        /// <param name="count">The number of characters to read.</param>
        /// <returns>A string containing the read characters.</returns>
        public string Read(int count)
        {
		    byte[] buff = new byte[count];
            int retVal = Read(buff, 0, count);
            return mEncoding.GetString(buff, 0, retVal);
        }

        /// <summary>
        /// This method reads a line from the connection. The method returns when a LF, a CR, a CRLF or no data is received.
        /// </summary>
        /// <returns>A string containing the read characters, not including the line end.</returns>
        public string ReadLine()
        {
            StringBuilder sb = new StringBuilder();
            bool done = false;

            while( !done )
            {
                int nextByte = Read();
                switch(nextByte)
                {
                    case -1:
                    case 10:
                        done = true;
                        break;
                    case 13:
                        if( Peek() == 10 )
                            Read();
                        done = true;
                        break;
                    default:
                        sb.Append((char)nextByte);
                        break;
                }
            }

            return sb.ToString();
        }

        /// <summary>
        /// Reads from the connection until the supplied string is reached.
        /// </summary>
        /// <param name="maxCount">The maximum number of characters to read before giving up.</param>
        /// <param name="match">The string to match before returning.</param>
        /// <param name="found">This reference will be true if the text was found before max character limit was reached.</param>
        /// <returns>Text which was read from the connection.</returns>
        public string ReadUntil(int maxCount, string match, ref bool found)
        {
            CircularStringBuffer csb = new CircularStringBuffer(match.Length);
            StringBuilder sb = new StringBuilder();
            found = false;
            
            for(int count = 0; count < maxCount; ++count)
            {
                int nextByte = Read();
                if( nextByte == -1 )
                    break;

                sb.Append((char)nextByte);
                csb.Write((char)nextByte);

                if( csb.equals(match) )
                {
                    found = true;
                    break;
                }
            }

            return sb.ToString();
        }

        /// <summary>
        /// Reads from the connection until one of the supplied strings is reached, or until maxCount characters have been read from the connection.
        /// </summary>
        /// <remarks>The method also returns when no more data can be read from the connection.</remarks>
        /// <param name="maxCount"></param>
        /// <param name="matches"></param>
		/// <param name="matchIndex">Returns the index or -1 when no match is made.</param>
        /// <returns></returns>
        public string ReadUntil(int maxCount, string[] matches, ref int matchIndex)
        {
            StringBuilder sb = new StringBuilder();
            int maxStr = 0;
            
            for(int i = 0; i < matches.Length; ++i)
                if( maxStr < matches[i].Length )
                    maxStr = matches[i].Length;

            CircularStringBuffer csb = new CircularStringBuffer(maxStr);
            matchIndex = -1;
            
            for(int count = 0; count < maxCount; ++count)
            {
                int nextByte = Read();
                if( nextByte == -1 )
                    break;

                sb.Append((char)nextByte);
                csb.Write((char)nextByte);

                for(int i = 0; i < matches.Length; ++i )
                {
                    if( csb.equals(matches[i]) )
                    {
                        matchIndex = i;
                        return sb.ToString();
                    }
                }
            }

            return sb.ToString();
        }

        /// <summary>
        /// Writes a string to the outgoing data stream.
        /// </summary>
        /// <param name="text">The string to write.</param>
        public void Write(string text)
        {
	        byte[] buff = mEncoding.GetBytes(text);
            Write(buff, 0, buff.Length);
		}

        /// <summary>
        /// Flushes the input buffer.
        /// </summary>
        public void Flush()
        {
            Flush(false);
        }

        protected internal virtual bool SupportsEightBitProtocol()
        {
            return true;
        }

        /// <summary>
        /// Reads bytes from a locked connection into the buffer.
        /// </summary>
        /// <returns>The number of bytes read.</returns>
        public abstract int Read(byte[] buffer, int offset, int count, ConnectionKey key);

        /// <summary>
        /// Returns the next character value that can be read from a locked connection.
        /// </summary>
        public abstract int Read(ConnectionKey key);

        /// <summary>
        /// Writes bytes from the buffer to a locked connection.
        /// </summary>
        /// <returns>The number of bytes written.</returns>
        public abstract int Write(byte[] buffer, int offset, int count, ConnectionKey key);

        /// <summary>
        /// Writes a byte value to a locked connection.
        /// </summary>
        public abstract void Write(byte b, ConnectionKey key);

        /// <summary>
        /// Returns the handle of the underlying device.
        /// </summary>
        public abstract IntPtr Handle
        {
            get;
        }

        /// <summary>
        /// Reads bytes from the connection into the buffer.
        /// </summary>
        /// <returns>The number of bytes read.</returns>
        public abstract int Read(byte[] buffer, int offset, int count);

        /// <summary>
        /// Writes bytes from the buffer to the connection.
        /// </summary>
        /// <returns>The number of bytes written.</returns>
        public abstract int Write(byte[] buffer, int offset, int count);

        /// <summary>
        /// Returns the next character value without removing it from the connection.
        /// </summary>
        public abstract int Peek();

        /// <summary>
        /// Returns the next character value without removing it from a locked connection.
        /// </summary>
        public abstract int Peek(ConnectionKey key);

        /// <summary>
        /// Returns the number of bytes available for reading.
        /// </summary>
        public abstract int Available
        {
            get;
        }

        /// <summary>
        /// Waits until the given number of bytes is available.
        /// </summary>
        /// <returns>True if the data is available.</returns>
        protected internal abstract bool WaitForInput(int count);

        /// <summary>
        /// Waits until the given number of bytes is available, using the supplied timing values.
        /// </summary>
        /// <returns>True if the data is available.</returns>
        protected internal abstract bool WaitForInput(int count, int WaitConst, int WaitMult);

        /// <summary>
        /// Returns or sets the read timeout in milliseconds.
        /// </summary>
        public abstract int ReadTimeOut
        {
            get;
            set;
        }

        /// <summary>
        /// Defines the write timeout in milliseconds.
        /// </summary>
        public abstract int WriteTimeOut
        {
            get;
            set;
        }

        /// <summary>
        /// This method opens the connection to an endpoint resource.
        /// </summary>
        public abstract void Open();

        /// <summary>
        /// This method closes the connection opened by Open.
        /// </summary>
        public abstract void Close();

        /// <summary>
        /// Returns true if the connection is currently opened.
        /// </summary>
        public abstract bool IsOpen
        {
            get;
        }

		/// <summary>
		/// Returns the next character value that can be read from this connection.
		/// </summary>
        /// <returns>An integer representing the value.</returns>
		public abstract int Read();

        /// <summary>
        /// Writes a byte value to the connection without regard to any locks.
        /// </summary>
        /// <param name="b">The byte value to write.</param>
        /// <exception cref="InvalidOperationException">The connection is not open.</exception>
        /// <exception cref="TimeoutException">The write operation timed out.</exception>
        public abstract void Write(byte b);

        /// <summary>
        /// Flushes any pending input.
        /// </summary>
        /// <param name="discard">True if actual storage should be de-allocated.</param>
        public abstract void Flush(bool discard);

        /// <summary>
        /// Waits until the receive queue is empty.
        /// </summary>
        /// <param name="timeout">Time to wait for the queue to empty, measured in milliseconds.</param>
		/// <param name="key"></param>
        /// <returns>True if the queue is empty before the specified timeout.</returns>
        protected internal abstract bool EmptyReceiveQueue(int timeout, ConnectionKey key);
	}
}
