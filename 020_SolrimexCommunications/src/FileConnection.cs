using System;
using System.IO;
using System.Text;
using System.ComponentModel;
using System.Windows.Forms;

namespace Solrimex.Communications
{
    /// <summary>
    /// This abstract refinement of the Connection class provides methods and protocols for file transfers.
    /// </summary>
    /// <example>
    /// This code shows how a program may interact with any serial device.
    /// <code>
    /// private void cmdUpload_Click(object sender, System.EventArgs e)
    /// {
    ///     try
    ///     {
    ///         XModem x = new XModem();
    ///         x.PortNumber = ComPortNumber.Com2;
    /// 
    ///         x.Open();
    /// 
    ///         if(m_Transfer == 'U')
    ///         {
    ///             x.Upload(mFilename);
    ///         }
    ///         else
    ///         {
    ///             x.Download(mFilename);
    ///         }
    /// 
    ///         x.Close();
    ///     }
    ///     catch(Exception ex)
    ///     {
    ///         MessageBox.Show(ex.Message);
    ///     }
    /// }
    /// </code>
    /// </example>
    public abstract partial class FileConnection : Connection
    {
        private const byte NUL = 0x00;
        private const byte SOH = 0x01;
        private const byte EOT = 0x04;
        private const byte ACK = 0x06;
        private const byte DLE = 0x10;
        private const byte NAK = 0x15;
        private const byte STX = 0x02;
        private const byte CAN = 0x18;
        private const byte XON = 0x11;
        private const byte EM = 0x19;
        private const byte SYN = 0x16;
        private const byte CPMEOF = 0x1A;
        
        private long mDefaultFilenameCount;
        bool mCancel;
        bool mSkip;

        TransferState mTransferState;
        TransferDirection mTransferDirection;

        string mTransferPath;

        string mLocalFilename;
        string mRemoteFilename;
        long mTotalFileSize;
        long mTransferTotalBytes;
        long mTransferCurrentBytes;
        long mTransferBlock;
        DateTime mTransferTimeBegin;
        DateTime mTransferTimeTotal;
        
        TransferProtocol mTransferProtocol;
        Crc16 mCrc16;
        ConnectionKey _LockObject;

        BeginFileTransferEventHandler BeginFileTransferEvent;
        EndFileTransferEventHandler EndFileTransferEvent;
        TransferBlockEventHandler TransferBlockEvent;

        #region Constructors
        /// <summary>
        /// Standard construction.
        /// </summary>
    	public FileConnection()
        {
            InitializeCommon();
        }

        /// <summary>
        /// Constructs a new instance of the FileConnection class with the specified container.
        /// </summary>
        /// <param name="container">An IContainer that represents the container for the FileConnection.</param>
        public FileConnection(System.ComponentModel.IContainer container) : base(container)
        {
            InitializeCommon();
        }

        void InitializeCommon()
        {
            _LockObject = null;
            
            mTransferProtocol = TransferProtocol.Batch;
            mTransferState = TransferState.TransferNotRunning;
            mTransferDirection = TransferDirection.Download;
            mTransferPath = null;
            mLocalFilename = null;
            mRemoteFilename = null;

            mCrc16 = null;
        
            InitializeInternal();
        }

        /// <summary>
        /// Initializes fields related to a file transfer.
        /// </summary>
        void InitializeFileTransferDefaults()
        {
            mCancel = false;
            mTransferCurrentBytes = 0;
            mTransferTotalBytes = 0;
            mTransferBlock = 0;
            mTransferTimeBegin = System.DateTime.Now;
        }
        
        void InitializeInternal()
        {
            InitializeFileTransferDefaults();

            mDefaultFilenameCount = 0;
            mSkip = false;

            mTotalFileSize = 0;
            mTransferTimeTotal = mTransferTimeBegin;
        }
        #endregion
        
        internal bool WaitForAcknowledgment(byte[] bin, int packetLength, int sizeReceived, char flag)
        {
            //Add protocol overhead to packet.
            AppendRawOverhead(bin, packetLength, sizeReceived, flag);

            SendData(bin, packetLength, flag);

            if( mCancel || mTransferState == TransferState.TransferCancelLocal )
            {
                mTransferState = TransferState.TransferCancelLocal;
                return false;
            }

            int cancelCount = 0;
            int errorCount = 0;

            for(int waitTime = 0; waitTime < 10; ++waitTime)
            {
                if( !WaitForInput(1) )
                    continue;

                int handshake = Read(_LockObject);
                if( handshake == -1 ) //-1 indicates a timeout
                    continue;

                switch(handshake)
                {
                    case ACK:
                        return true;

                    case NAK:
                        //Re-send data.
                        SendData(bin, packetLength, flag);

                        if( mCancel || mTransferState == TransferState.TransferCancelLocal )
                        {
                            mTransferState = TransferState.TransferCancelLocal;
                            return false;
                        }

                        ++errorCount;
                        waitTime = 0;
                        break;

                    case CAN:
                        //Need two in a row to indicate remote cancel.
                        ++cancelCount;
                        if( cancelCount > 1 )
                        {
                            mTransferState = TransferState.TransferCancelRemote;
                            return false;
                        }
                        break;

                    default:
                        ++errorCount;
                        break;
                }

                if( handshake != CAN && cancelCount != 0 )
                {
                    cancelCount = 0;
                    ++errorCount;
                }

                if( errorCount >= 10 )
                {
                    mTransferState = TransferState.TransferFailure;
                    return false;
                }
            }

            mTransferState = TransferState.TransferFailure;
            return false;
        }

        internal void AppendRawOverhead(byte[] bin, int packetLength, int sizeReceived, char flag)
        {
            int packetSize = 128; //Protocol is 128, turned to 1024 when necessary.
                    
            if( bin[0] == STX )
                packetSize = 1024;
            
            while(sizeReceived < packetSize)
                bin[3+sizeReceived++] = CPMEOF;
            
            if( flag == 'C' )
            {
                short checksum = mCrc16.Calculate(bin,3,packetSize);
                bin[3+packetSize]   = (byte)((checksum>>8) & 0xFF);
                bin[3+packetSize+1] = (byte)((checksum   ) & 0xFF);
            }
            else
            {
                int checksum = 0;
                
                for(int i = 0; i < packetSize; ++i )
                    checksum += bin[3+i];

                bin[3+packetSize] = (byte)((checksum) & 0xFF);
            }    
        }
        
        internal void SendData(byte[] bin, int packetLength, char flag)
        {
            CallTransferBlockEvent();

            if( Application.MessageLoop )
                Application.DoEvents();

            if( mTransferState == TransferState.TransferCancelLocal )
            {
                // Needs to receive two in a row. (We assume the other won't just stop talking.)
                Write(CAN, _LockObject);
                Write(CAN, _LockObject);
                EmptyReceiveQueue(10000, _LockObject);
            }
            else if( mTransferState != TransferState.TransferCancelRemote )
            {
                Write(bin, 0, packetLength, _LockObject);
                ++mTransferBlock;
            }
        }
        
        private bool DownloadFile(char flag)
        {
            for(;;)
            {
                WaitForInputOrFail(1);

                int handshake = Peek(_LockObject);

                if( handshake == SOH )
                {
                    byte[] bin = new byte[1024];
                    byte[] msg = new byte[3];
                    
                    int sizeReceived = DownloadRawPacket(0, msg, bin, flag);

                    if( mTransferState == TransferState.TransferCancelLocal )
                        return false;

                    if( sizeReceived != 0 )
                    {
                        int dataSize = (msg[0] == SOH) ? 128 : 1024;

                        //The filename ends at the first padding character.
                        StringBuilder sb = new StringBuilder(64, dataSize);
                        int i = 0;
                        while( i < dataSize && bin[i] != NUL )
                        {
                            sb.Append((char)bin[i]);
                            ++i;
                        }

                        if( i < 1 )
                        {
                            mTransferState = TransferState.TransferFailure;
                            return false;
                        }

                        mLocalFilename = sb.ToString();

                        // The file size follows the name's NUL as decimal digits.
                        long size = 0;
                        for( ++i; i < dataSize && bin[i] >= '0' && bin[i] <= '9'; ++i )
                            size = size * 10 + (bin[i] - '0');
                        mTotalFileSize = size;
                        ++mTransferBlock;
                    }

                    Write(ACK, _LockObject);
                    Write((byte)flag, _LockObject);
                    return true;
                }
                else if( handshake == EOT )
                {
                    mTransferState = TransferState.TransferOK;

                    Write(ACK, _LockObject);
                    Write((byte)flag, _LockObject);
                    return false;
                }
                else if( handshake == CAN )
                {
                    // Remote wants to cancel.
                    mTransferState = TransferState.TransferCancelRemote;
                    return false;
                }

                //Discard unexpected data.
                Read(_LockObject);
            }
        }
        
        internal void WaitForInputOrFail(int count)
        {
            for(int i = 0; i < 10; ++i )
            {
                if( WaitForInput(count) )
                    return;
            }

            throw new ConnectionReadException();
        }
        
        internal void SkipDownload()
        {
            CancelDownload(0);
        }
        
        internal void CancelDownload(int extrasec)
        {
            EmptyReceiveQueue((10+extrasec)*1000, _LockObject);
            Write(NAK, _LockObject);
            Write(NAK, _LockObject);
        }
                
        internal int DownloadRawPacket(int maxRetry, byte[] msg, byte[] bin, char flag)
        {
            CallTransferBlockEvent();
                
            if( mTransferState == TransferState.TransferCancelLocal )
            {
                Write(CAN, _LockObject);
                Write(CAN, _LockObject);

                //Needs to receive two...
                EmptyReceiveQueue(10000, _LockObject);
            }

            switch(mTransferState)
            {
                case TransferState.TransferAborting:
                case TransferState.TransferCancelLocal:
                case TransferState.TransferCancelRemote:
                case TransferState.TransferFailure:
                case TransferState.TransferInitializationFailed:
                    return maxRetry;
            }

            WaitForInputOrFail(3);

            if (Read(msg, 0, 3, _LockObject) < 3)
            {
                SkipDownload();
                return maxRetry;
            }

            // Receive the header: SOH for a 128 byte block, STX for a 1024 byte block.
            // Received [1] should be block number
            // Received [2] should be 255 - Received[1]

            if( msg[2] != 0xFF - msg[1] ) //Evaluate block number.
            {
                SkipDownload();
                return maxRetry;
            }

            int dataSize = (msg[0] == STX) ? 1024 : 128;
                
            WaitForInputOrFail(dataSize);
                
            if( dataSize != Read(bin, 0, dataSize, _LockObject) )
            {
                SkipDownload();
                return maxRetry;
            }

            if( flag == 'C' )
            {
                WaitForInputOrFail(2);

                try
                {
                    short receivedCRC = ReadShortValue(_LockObject);
                    short calculatedCRC = mCrc16.Calculate(bin, 0, dataSize);

                    if (receivedCRC != calculatedCRC)
                    {
                        SkipDownload();
                        return maxRetry;
                    }
                }
                catch(ConnectionReadException)
                {
                    SkipDownload();
                    return maxRetry;
                }
            }
            else
            {
                WaitForInputOrFail(1);

                byte receivedChkSum = (byte)Read(_LockObject);
                int calculatedChkSum = 0;
                    
                for (int i = 0; i < dataSize; i++)
                    calculatedChkSum = calculatedChkSum + bin[i];
                        
                if( receivedChkSum != (calculatedChkSum & 0xFF) )
                {
                    SkipDownload();
                    return maxRetry;
                }
            }

            return maxRetry + 1;
        }


        #region IOSubset

        /// <summary>
        /// Uploads the contents of the local stream to the remote connection.
        /// </summary>
        /// <param name="inputStream">The stream to read data from and send to the remote connection.</param>
        /// <param name="destinationFilename">The destination filename.</param>
        /// <returns>A value of the TransferState, TransferOK if okay, various error values otherwise.</returns>
        /// <exception cref="InvalidOperationException">Thrown if the connection is not open.</exception>
		public TransferState Upload(Stream inputStream, string destinationFilename)
		{
			mLocalFilename = null;
			return ConnectUpload(inputStream, destinationFilename);
		}
		
        /// <summary>
        /// Uploads the contents of the local stream to the remote connection.
        /// </summary>
        /// <param name="inputStream">The stream to read data from and send to the remote connection.</param>
        /// <returns>A value of the TransferState, TransferOK if okay, various error values otherwise.</returns>
        /// <exception cref="InvalidOperationException">Thrown if the connection is not open.</exception>
        public TransferState Upload(Stream inputStream)
        {
            return Upload(inputStream, DefaultFilename());
        }

        /// <summary>
        /// Uploads the contents of the local streams to the remote connection.
        /// </summary>
        /// <param name="inputStreams">The streams to read data from and send to the remote connection.</param>
        /// <returns>A value of the TransferState, TransferOK if okay, various error values otherwise.</returns>
        /// <exception cref="InvalidOperationException">Thrown if the connection is not open.</exception>
        public TransferState Upload(Stream[] inputStreams)
        {
            TransferState rv = TransferState.TransferOK;
            foreach (Stream stream in inputStreams)
                rv = CheckState(rv, Upload(stream));

            return rv;
        }

        /// <summary>
        /// Uploads the contents of the local streams to the remote connection.
        /// </summary>
        /// <param name="inputStreams">The streams to read data from and send to the remote connection.</param>
        /// <param name="remoteFilenames">The remote names of the files.</param>
        /// <remarks>Streams without a remote filename are sent with a default filename.</remarks>
        /// <returns>A value of the TransferState, TransferOK if okay, various error values otherwise.</returns>
        /// <exception cref="InvalidOperationException">Thrown if the connection is not open.</exception>
        public TransferState Upload(Stream[] inputStreams, string[] remoteFilenames)
        {
            TransferState rv = TransferState.TransferOK;

            for( int i = 0; i < inputStreams.Length; ++i )
            {
				if( remoteFilenames.Length <= i )
				{
					rv = CheckState(rv, Upload(inputStreams[i]));
				}
				else
				{
					rv = CheckState(rv, Upload(inputStreams[i], remoteFilenames[i]));
				}
            }

            return rv;
        }
        
        /// <summary>
        /// Downloads the remote data from the remote connection to a local stream.
        /// </summary>
        /// <param name="outputStream">The stream to read data from and write to the remote connection.</param>
        /// <returns>A value of the TransferState, TransferOK if okay, various error values otherwise.</returns>
        /// <exception cref="InvalidOperationException">Thrown if the connection is not open.</exception>
        public TransferState Download(Stream outputStream)
        {
            mLocalFilename = null;
            mTransferTimeTotal = mTransferTimeBegin;
            return ConnectDownload(outputStream);
        }
        
        /// <summary>
        /// Downloads the remote data from the remote connection to a local stream.
        /// </summary>
        /// <param name="outputStreams">The streams to read data from and write to the remote connection.</param>
        /// <returns>A value of the TransferState, TransferOK if okay, various error values otherwise.</returns>
        /// <exception cref="InvalidOperationException">Thrown if the connection is not open.</exception>
        public TransferState Download(Stream[] outputStreams)
        {
            TransferState rv = TransferState.TransferOK;

            foreach (Stream stream in outputStreams)
                rv = CheckState(rv, Download(stream));

            return rv;
        }

        #endregion

        /// <summary>
        /// Uploads a local file to a remote computer.
        /// </summary>
        /// <exception cref="InvalidOperationException">Thrown if the connection is not open.</exception>
        /// <exception cref="FileNotFoundException">Thrown if the filename is not found.</exception>
        /// <exception cref="ArgumentNullException">Thrown if the filename is null.</exception>
        /// <exception cref="ArgumentException">Thrown if the filename is empty.</exception>
        /// <param name="localFilename">The name of the file to send.</param>
        /// <param name="destinationFilename">The name of the file on the remote computer.</param>
        /// <returns>A value of the TransferState, TransferOK if okay, various error values otherwise.</returns>
        public TransferState Upload(string localFilename, string destinationFilename)
        {
            mLocalFilename = localFilename;
            mRemoteFilename = destinationFilename;
            Stream inputStream = new FileStream(localFilename, FileMode.Open, FileAccess.Read);
            TransferState rv = ConnectUpload(inputStream, destinationFilename);
            inputStream.Close();
            return rv;
        }

        /// <summary>
        /// Uploads a local file to a remote computer.
        /// </summary>
        /// <exception cref="InvalidOperationException">Thrown if the connection is not open.</exception>
        /// <exception cref="FileNotFoundException">Thrown if the filename is not found.</exception>
        /// <exception cref="ArgumentNullException">Thrown if the filename is null.</exception>
        /// <exception cref="ArgumentException">Thrown if the filename is empty.</exception>
        /// <param name="localFilename">The name of the file to send.</param>
        /// <returns>A value of the TransferState, TransferOK if okay, various error values otherwise.</returns>
        public TransferState Upload(string localFilename)
        {
            return Upload(localFilename, Path.GetFileName(localFilename));
        }

        /// <summary>
        /// Uploads a list of local files to a remote computer.
        /// </summary>
        /// <exception cref="InvalidOperationException">Thrown if the connection is not open.</exception>
        /// <exception cref="FileNotFoundException">Thrown if the filename is not found.</exception>
        /// <exception cref="ArgumentNullException">Thrown if the filename is null.</exception>
        /// <exception cref="ArgumentException">Thrown if the filename is empty.</exception>
        /// <param name="filenames">The names of the files to send.</param>
        /// <returns>A value of the TransferState, TransferOK if okay, various error values otherwise.</returns>
        public TransferState Upload(string[] filenames)
        {
            TransferState rv = TransferState.TransferOK;

            foreach (string filename in filenames)
                rv = CheckState(rv, Upload(filename));

            return rv;
        }

        /// <summary>
        /// Uploads a list of local files to a remote computer.
        /// </summary>
        /// <exception cref="InvalidOperationException">Thrown if the connection is not open.</exception>
        /// <exception cref="FileNotFoundException">Thrown if the filename is not found.</exception>
        /// <exception cref="ArgumentNullException">Thrown if the filename is null.</exception>
        /// <exception cref="ArgumentException">Thrown if the filename is empty.</exception>
        /// <param name="localFilenames">The names of the files to send.</param>
        /// <param name="remoteFilenames">The remote names of the files.</param>
        /// <returns>A value of the TransferState, TransferOK if okay, various error values otherwise.</returns>
        public TransferState Upload(string[] localFilenames, string[] remoteFilenames)
        {
			TransferState rv = TransferState.TransferOK;

			for( int i = 0; i < localFilenames.Length; ++i )
			{
				if( remoteFilenames.Length <= i )
				{
					rv = CheckState(rv, Upload(localFilenames[i]));
				}
				else
				{
					rv = CheckState(rv, Upload(localFilenames[i], remoteFilenames[i]));
				}
			}

			return rv;
        }

        /// <summary>
        /// Downloads a remote computer's default file.
        /// </summary>
        /// <exception cref="InvalidOperationException">Thrown if the connection is not open.</exception>
        /// <returns>A value of the TransferState, TransferOK if okay, various error values otherwise.</returns>
        public TransferState Download()
        {
            return Download(DefaultFilename());
        }

        /// <summary>
        /// Downloads a remote computer's default file.
        /// </summary>
        /// <exception cref="InvalidOperationException">Thrown if the connection is not open.</exception>
        /// <exception cref="ArgumentNullException">Thrown if the filename is null.</exception>
        /// <exception cref="ArgumentException">Thrown if the filename is empty.</exception>
        /// <param name="localFilename">The local filename for the downloaded file.</param>
        /// <returns>A value of the TransferState, TransferOK if okay, various error values otherwise.</returns>
        public TransferState Download(string localFilename)
        {
            mLocalFilename = localFilename;
            Stream outputStream = new FileStream(localFilename, FileMode.Create);
            TransferState rv = ConnectDownload(outputStream);
            outputStream.Close();
            return rv;
        }

        /// <summary>
        /// Downloads a remote computer's default files.
        /// </summary>
        /// <exception cref="InvalidOperationException">Thrown if the connection is not open.</exception>
        /// <exception cref="ArgumentNullException">Thrown if the filename is null.</exception>
        /// <exception cref="ArgumentException">Thrown if the filename is empty.</exception>
        /// <param name="localFilenames">The local filenames for the downloaded files.</param>
        /// <returns>A value of the TransferState, TransferOK if okay, various error values otherwise.</returns>
        public TransferState Download(string[] localFilenames)
        {
            TransferState rv = TransferState.TransferOK;

            foreach (string filename in localFilenames)
                rv = CheckState(rv, Download(filename));

            return rv;
        }

        /// <summary>
        /// Indicates if this method supports an 8-bit clean data path for file transfers.
        /// </summary>
        /// <returns>False.</returns>
        internal bool SupportsEightBitClean()
        {
            return false;
        }

        internal bool SupportsNegotiatedPackets()
        {
            return false;
        }
        
        /// <summary>
        /// Given different transfer status values, this method decides which status value has priority.
        /// This method is good for combining a transfer status from several transfers of a similar type.
        /// </summary>
        /// <param name="oldStatus">The old status that should be checked against.</param>
        /// <param name="currentStatus">The current status of the transfer.</param>
        /// <returns>The status that takes highest precedence.</returns>
        TransferState CheckState(TransferState oldStatus, TransferState currentStatus)
        {
            TransferState rv = oldStatus;

            switch(currentStatus)
            {
                case TransferState.TransferCancelRemote:
                case TransferState.TransferCancelLocal:
                    if( oldStatus == TransferState.TransferOK )
                        rv = currentStatus;
                    break;
                case TransferState.TransferFailure:
                    if( oldStatus != TransferState.TransferNotRunning )
                        rv = currentStatus;
                    break;
                case TransferState.TransferNotRunning:
                    rv = currentStatus;
                    break;
                default:
                    break;
            }

            return rv;
        }

        /// <summary>
        /// Returns the next default local filename that does not exist in the transfer path.
        /// </summary>
        internal string DefaultFilename()
        {
            string defaultFilename = null;

            for( ; ; )
            {
                string path = mTransferPath;
                if( path == null || path.Length < 1 )
                {
                    path = Directory.GetCurrentDirectory();
                }

                if( path.Length > 0 )
                {
                    if( path[path.Length-1] != Path.DirectorySeparatorChar )
                    {
                        if( path[path.Length-1] != Path.AltDirectorySeparatorChar )
                        {
                            path += Path.DirectorySeparatorChar;
                        }
                    }
                }

                StringBuilder sb = new StringBuilder();
                sb.Append("Untitled.");
                if( mDefaultFilenameCount < 100 )
                {
                    sb.Append("0");
                    if( mDefaultFilenameCount < 10 )
                    {
                        sb.Append("0");
                    }
                }

                sb.AppendFormat(null, "{0}", mDefaultFilenameCount);

                ++mDefaultFilenameCount;

                defaultFilename = path + sb.ToString();

                if( File.Exists(defaultFilename) )
                {
                    defaultFilename = null;
                    continue;
                }

                break;
            }

            return defaultFilename;
        }
        
        /// <summary>
        /// Cancels the current transfer in progress.
        /// </summary>
        /// <returns>The previous state of the cancel notification flag.</returns>
        public bool CancelTransfer()
        {
            bool rv = mCancel;
            mCancel = true;
            return rv;
        }
        
        /// <summary>
        /// Returns the state of the file transfer.
        /// </summary>
        public TransferStatus FileTransferStatus
        {
            get { return new TransferStatus(mTransferDirection, mTransferState, mLocalFilename, mRemoteFilename, mTransferCurrentBytes, mTransferTotalBytes, mTotalFileSize, (System.DateTime.Now.Subtract(mTransferTimeBegin)), (System.DateTime.Now.Subtract(mTransferTimeTotal) )); }
        }

        /// <summary>
        /// Returns or sets the transfer path for this file connection.
        /// </summary>
        public string TransferPath
        {
            get{ return mTransferPath; }
            set{ mTransferPath = value; }
        }

        /// <summary>
        /// Returns or sets the current transfer protocol to be used for file transfers.
        /// </summary>
        public TransferProtocol TransferProtocol
        {
            get{ return mTransferProtocol; }
            set{ mTransferProtocol = value; }
        }

        /// <summary>
        /// Signals the client that a new file transfer has begun.
        /// </summary>
        [Browsable(true)]
        [Category("File Transfer")]
        [Description("A new file transfer has begun.")]
        public event BeginFileTransferEventHandler BeginFileTransfer
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                BeginFileTransferEvent += value;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                BeginFileTransferEvent -= value;
            }
        }

        internal Stream CallBeginFileTransferEvent(Stream inputStream)
        {
            BeginFileTransferEventArgs args = new BeginFileTransferEventArgs(
                mTransferDirection,
                TransferState.TransferNotRunning,
                mLocalFilename,
                mRemoteFilename,
                inputStream,
                mTransferCurrentBytes);
            
            if( BeginFileTransferEvent != null )
            {
                BeginFileTransferEvent(this, args);
                mSkip = args.Skip;
            }

            inputStream = args.TransferStream;

            if( !mSkip && inputStream == null && mLocalFilename != null )
            {
                if( mTransferDirection == TransferDirection.Upload )
                {
                    inputStream = new FileStream(mLocalFilename, FileMode.Open, FileAccess.Read, FileShare.Read);
                }
                else
                {
                    inputStream = new FileStream(mLocalFilename, FileMode.Create);
                }
            }

            return inputStream;
        }
        
        /// <summary>
        /// Signals the client that the file transfer has ended.
        /// </summary>
        [Browsable(true)]
        [Category("File Transfer")]
        [Description("The single file transfer has completed on this device.")]
        public event EndFileTransferEventHandler EndFileTransfer
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                EndFileTransferEvent += value;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                EndFileTransferEvent -= value;
            }
        }

        internal bool CallEndFileTransferEvent()
        {
            if (EndFileTransferEvent != null)
            {
                if (mTransferState == TransferState.TransferOK)
                {
                    EndFileTransferEvent(this, new TransferEventArgs(mTransferDirection, TransferState.TransferNotRunning, mLocalFilename, mRemoteFilename, mTransferCurrentBytes));
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Signals the client that another block of data has been transfered.
        /// </summary>
        [Browsable(true)]
        [Category("File Transfer")]
        [Description("A new packet is sent by the current file transfer.")]
        public event TransferBlockEventHandler TransferBlock
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                TransferBlockEvent += value;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                TransferBlockEvent -= value;
            }
        }
        
        internal bool CallTransferBlockEvent()
        {
            if( TransferBlockEvent != null )
            {
                TransferBlockEventArgs e = new TransferBlockEventArgs(mTransferDirection, mTransferState, mLocalFilename, mRemoteFilename, mTransferCurrentBytes, mTransferTotalBytes, mTransferBlock);

                TransferBlockEvent(this, e);
                
                if( mCancel )
                {
                    mTransferState = TransferState.TransferCancelLocal;
                }
                
                return true;
            }
            return false;
        }

        /// <summary>
        /// This class holds the state of a Connection when a file transfer event is occuring, including
        /// when a transfer has just begun, has already ended, or a block has just been transfered.
        /// </summary>
        [System.Runtime.InteropServices.ComVisibleAttribute(false)]
        public partial class TransferEventArgs : System.EventArgs
        {
            TransferState _Status;
            TransferDirection _Direction;
            System.DateTime _SentAt;
            
            string _LocalFilename;
            string _RemoteFilename;
            long _FileSize;
    
            /// <summary>
            /// Returns the state of the current transfer.
            /// </summary>
            public TransferState Status()
            {
                return _Status;
            }

            /// <summary>
            /// Returns the direction of the current transfer.
            /// </summary>
            public TransferDirection Direction()
            {
                return _Direction;
            }

            /// <summary>
            /// Returns the local filename for this transfer.
            /// </summary>
            /// <remarks>On download, this is the filename used for the local file. On upload, this is the local file that
            /// is being sent.</remarks>
            public string LocalFilename()
            {
                return _LocalFilename;
            }

            /// <summary>
            /// Returns the remote filename for this transfer.
            /// </summary>
            /// <remarks>On upload, this is the destination of the new file created on the remote connection.</remarks>
            public string RemoteFilename()
            {
                return _RemoteFilename;
            }

            /// <summary>
            /// Returns the time when the status changed.
            /// </summary>
            public System.DateTime Sent()
            {
                return _SentAt;
            }

            /// <summary>
            /// Returns the amount of bytes transfered in this event.
            /// </summary>
            public long Size()
            {
                return _FileSize;
            }
        }

        /// <summary>
        /// This class holds information about the status of a file transfer event after each block has been sent or received.
        /// </summary>
        [System.Runtime.InteropServices.ComVisibleAttribute(false)]
        public class TransferBlockEventArgs : TransferEventArgs
        {
            long _Block;
            long _ByteCount;

            /// <summary>
            /// Constructs the block event information.
            /// </summary>
            /// <param name="theDirection"></param>
            /// <param name="status"></param>
            /// <param name="localFilename"></param>
            /// <param name="remoteFilename"></param>
            /// <param name="filesize"></param>
            /// <param name="currentByte"></param>
            /// <param name="currentBlock"></param>
            public TransferBlockEventArgs(TransferDirection theDirection, TransferState status, string localFilename, string remoteFilename, long filesize, long currentByte, long currentBlock) : base(theDirection, status, localFilename, remoteFilename, filesize)
            {
                _ByteCount = currentByte;
                _Block = currentBlock;
            }

            /// <summary>
            /// Returns the amount of bytes transfered overall.
            /// </summary>
            public long Byte()
            {
                return _ByteCount;
            }

            /// <summary>
            /// Returns the amount of blocks transfered overall.
            /// </summary>
            public long Block()
            {
                return _Block;
            }
        }


        /// <summary>
        /// This class is used with a BeginFileTransfer event, which indicates that the effected Connection has begun a new file transfer session.
        /// </summary>
        [System.Runtime.InteropServices.ComVisibleAttribute(false)]
        public class BeginFileTransferEventArgs : TransferEventArgs
        {
            Stream mInputStream;
            bool _Skip;

            /// <summary>
            /// Constructs the begin event information.
            /// </summary>
            /// <param name="theDirection"></param>
            /// <param name="status"></param>
            /// <param name="localFilename"></param>
            /// <param name="remoteFilename"></param>
            /// <param name="outputStream"></param>
            /// <param name="filesize"></param>
            public BeginFileTransferEventArgs(TransferDirection theDirection, TransferState status, string localFilename, string remoteFilename, Stream outputStream, long filesize) : base(theDirection, status, localFilename, remoteFilename, filesize)
            {
                mInputStream = outputStream;
                _Skip = false;
            }

            /// <summary>
            /// Returns or sets the Stream that is associated with this transfer.
            /// </summary>
            public Stream TransferStream
            {
                get{ return mInputStream; }
                set{ mInputStream = value; }
            }

            /// <summary>
            /// Returns or sets a value that may be used to force the connection to skip the current transfer.
            /// </summary>
            public bool Skip
            {
                get{ return _Skip; }
                set{ _Skip = value; }
            }
        }

        /// <summary>
        /// Represents the method that handles a BeginFileTransfer event.
        /// </summary>
        public delegate void BeginFileTransferEventHandler(object sender, BeginFileTransferEventArgs e);

        public delegate void EndFileTransferEventHandler(object sender, TransferEventArgs e);

        public delegate void TransferBlockEventHandler(object sender, TransferBlockEventArgs e);
    }
    
    /// <summary>
    /// Represents a lock over a port.
    /// </summary>
    public sealed class ConnectionKey
    {
        int code;

        /// <summary>
        /// Returns the same hashcode for each key.
        /// </summary>
        public override int GetHashCode()
        {
            return code;
        }

        /// <summary>
        /// Returns true if both connection keys are equal.
        /// </summary>
        public static bool Compare(ConnectionKey a, ConnectionKey b)
        {
            if( a != null )
            {
                if( b != null )
                {
                    return a.GetHashCode() == b.GetHashCode();
                }
            }
            else if( b == null )
            {
                return true;
            }

            return false;
        }
    }
}
