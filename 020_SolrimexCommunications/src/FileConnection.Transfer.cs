using System;
using System.Globalization;
using System.IO;

namespace Solrimex.Communications
{
    public abstract partial class FileConnection
    {
        /// <summary>
        /// Sends one file: waits for the receiver's start character ('C' for CRC-16, NAK for checksum), sends the
        /// header block (file name and size), the data blocks and EOT.
        /// </summary>
        TransferState ConnectUpload(Stream inputStream, string destinationFilename)
        {
            if( !IsOpen )
                throw new InvalidOperationException("The connection is not open.");

            InitializeFileTransferDefaults();
            mTransferDirection = TransferDirection.Upload;
            mTransferState = TransferState.TransferNotRunning;
            mRemoteFilename = destinationFilename;
            _LockObject = new ConnectionKey();
            BeginLock(_LockObject);
            try
            {
                inputStream = CallBeginFileTransferEvent(inputStream);
                if( mSkip || inputStream == null )
                    return mTransferState;

                mTotalFileSize = inputStream.CanSeek ? inputStream.Length - inputStream.Position : 0;
                mTransferTotalBytes = mTotalFileSize;

                char flag = WaitForStart();
                if( flag == NUL )
                    return mTransferState;
                mCrc16 = (flag == 'C') ? new Crc16() : null;
                mTransferState = TransferState.TransferOK;

                int overhead = (flag == 'C') ? 2 : 1;
                byte[] bin = new byte[3 + 1024 + 2];

                // Header block 0: name NUL size NUL.
                byte[] header = Encoding.GetBytes(destinationFilename + "\0" + mTotalFileSize.ToString(CultureInfo.InvariantCulture) + "\0");
                int headerSize = (header.Length > 128) ? 1024 : 128;
                bin[0] = (headerSize == 1024) ? STX : SOH;
                bin[1] = 0;
                bin[2] = 0xFF;
                Array.Copy(header, 0, bin, 3, Math.Min(header.Length, headerSize));
                if( !WaitForAcknowledgment(bin, 3 + headerSize + overhead, Math.Min(header.Length, headerSize), flag) )
                    return mTransferState;

                // The receiver asks for the data with its start character again.
                if( WaitForStart() == NUL )
                    return mTransferState;
                mTransferState = TransferState.TransferOK;

                byte block = 1;
                for(;;)
                {
                    int size = (flag == 'C') ? 1024 : 128;
                    int read = 0;
                    int n;
                    while( read < size && (n = inputStream.Read(bin, 3 + read, size - read)) > 0 )
                        read += n;
                    if( read == 0 )
                        break;
                    if( read <= 128 )
                        size = 128;

                    bin[0] = (size == 1024) ? STX : SOH;
                    bin[1] = block;
                    bin[2] = (byte)(0xFF - block);
                    mTransferCurrentBytes += read;
                    if( !WaitForAcknowledgment(bin, 3 + size + overhead, read, flag) )
                        return mTransferState;
                    ++block;
                }

                for( int i = 0; i < 10; ++i )
                {
                    Write(EOT, _LockObject);
                    if( WaitForInput(1) && Read(_LockObject) == ACK )
                    {
                        mTransferState = TransferState.TransferOK;
                        CallEndFileTransferEvent();
                        return mTransferState;
                    }
                }

                mTransferState = TransferState.TransferFailure;
                return mTransferState;
            }
            finally
            {
                EndLock(_LockObject);
                _LockObject = null;
            }
        }

        /// <summary>
        /// Receives one file into outputStream: asks for it with 'C' (CRC-16), takes the header block, then the
        /// data blocks in order until EOT, writing no more than the size the header gave.
        /// </summary>
        TransferState ConnectDownload(Stream outputStream)
        {
            if( !IsOpen )
                throw new InvalidOperationException("The connection is not open.");

            InitializeFileTransferDefaults();
            mTransferDirection = TransferDirection.Download;
            mTransferState = TransferState.TransferOK;
            mTotalFileSize = 0;
            char flag = 'C';
            mCrc16 = new Crc16();
            _LockObject = new ConnectionKey();
            BeginLock(_LockObject);
            try
            {
                Write((byte)flag, _LockObject);
                if( !DownloadFile(flag) )
                    return mTransferState;

                outputStream = CallBeginFileTransferEvent(outputStream);
                mTransferTotalBytes = mTotalFileSize;

                byte expected = 1;
                byte[] msg = new byte[3];
                byte[] bin = new byte[1024];
                for(;;)
                {
                    WaitForInputOrFail(1);
                    int handshake = Peek(_LockObject);

                    if( handshake == EOT )
                    {
                        Read(_LockObject);
                        Write(ACK, _LockObject);
                        mTransferState = TransferState.TransferOK;
                        break;
                    }
                    if( handshake == CAN )
                    {
                        mTransferState = TransferState.TransferCancelRemote;
                        break;
                    }
                    if( handshake != SOH && handshake != STX )
                    {
                        Read(_LockObject);
                        continue;
                    }

                    if( DownloadRawPacket(0, msg, bin, flag) == 0 )
                    {
                        if( mTransferState != TransferState.TransferOK )
                            break;
                        continue;
                    }

                    if( msg[1] == (byte)(expected - 1) )
                    {
                        // The sender repeated the last block.
                        Write(ACK, _LockObject);
                        continue;
                    }
                    if( msg[1] != expected )
                    {
                        mTransferState = TransferState.TransferFailure;
                        Write(CAN, _LockObject);
                        Write(CAN, _LockObject);
                        break;
                    }

                    int count = (msg[0] == STX) ? 1024 : 128;
                    if( mTotalFileSize > 0 )
                        count = (int)Math.Max(0, Math.Min(count, mTotalFileSize - mTransferCurrentBytes));
                    if( outputStream != null )
                        outputStream.Write(bin, 0, count);
                    mTransferCurrentBytes += count;
                    ++mTransferBlock;
                    ++expected;
                    Write(ACK, _LockObject);
                }

                if( outputStream != null )
                    outputStream.Flush();
                CallEndFileTransferEvent();
                return mTransferState;
            }
            finally
            {
                EndLock(_LockObject);
                _LockObject = null;
            }
        }

        /// <summary>
        /// Waits for the receiver's start character: 'C' asks for CRC-16 blocks, NAK for checksum blocks.
        /// Returns NUL and sets the state when the receiver cancels or never asks.
        /// </summary>
        char WaitForStart()
        {
            for( int tries = 0; tries < 60; ++tries )
            {
                if( mCancel )
                {
                    mTransferState = TransferState.TransferCancelLocal;
                    return (char)NUL;
                }
                if( !WaitForInput(1) )
                    continue;

                int handshake = Read(_LockObject);
                if( handshake == 'C' )
                    return 'C';
                if( handshake == NAK )
                    return (char)NAK;
                if( handshake == CAN )
                {
                    mTransferState = TransferState.TransferCancelRemote;
                    return (char)NUL;
                }
            }

            mTransferState = TransferState.TransferInitializationFailed;
            return (char)NUL;
        }

        public partial class TransferEventArgs
        {
            public TransferEventArgs(TransferDirection theDirection, TransferState status, string localFilename, string remoteFilename, long filesize)
            {
                _Direction = theDirection;
                _Status = status;
                _LocalFilename = localFilename;
                _RemoteFilename = remoteFilename;
                _FileSize = filesize;
                _SentAt = System.DateTime.Now;
            }
        }
    }
}
