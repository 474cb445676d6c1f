using System;

namespace Solrimex.Communications
{
    /// <summary>
    /// This class holds the state of the object when a file transfer is being performed.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
	public class TransferStatus
	{
        
		TransferState mStatus;
		TransferDirection mDirection;
		TimeSpan mCurrentTransferTime;
		TimeSpan mTotalTransferTime;

		string mLocalFilename;
		string mRemoteFilename;
		
		long mFileSize;
		long mCurrentTransferBytes;
		long mTotalTransferBytes;
       
		/// <summary>
		/// Constructs the status of a transfer.
		/// </summary>
		/// <param name="theDirection"></param>
		/// <param name="status"></param>
		/// <param name="localFilename"></param>
		/// <param name="remoteFilename"></param>
		/// <param name="currentTransferBytes"></param>
		/// <param name="totalTransferBytes"></param>
		/// <param name="fileSize"></param>
		/// <param name="currentTransferTime"></param>
		/// <param name="totalTransferTime"></param>
		public TransferStatus(TransferDirection theDirection, TransferState status, string localFilename, string remoteFilename, long currentTransferBytes, long totalTransferBytes, long fileSize, TimeSpan currentTransferTime, TimeSpan totalTransferTime)
		{
			mDirection = theDirection;
			mStatus = status;
			mLocalFilename = localFilename;
			mRemoteFilename = remoteFilename;
            mCurrentTransferTime = currentTransferTime;
            mTotalTransferTime = totalTransferTime;
            mFileSize = fileSize;
            mCurrentTransferBytes = currentTransferBytes;
            mTotalTransferBytes = totalTransferBytes;
        }

        /// <summary>
        /// Returns the state of the current transfer. One of the TransferState enumerated values.
        /// </summary>
        public TransferState Status
        {
            get { return mStatus; }
        }

        /// <summary>
        /// Returns the direction of the current transfer. One of the TransferDirection enumerated values.
        /// </summary>
        public TransferDirection Direction
        {
            get { return mDirection; }
        }

        /// <summary>
        /// Returns the local filename of the current file being transfered.
        /// </summary>
        public string LocalFilename
        {
            get{ return mLocalFilename; }
        }

        /// <summary>
        /// Returns the remote filename of the current file being transfered.
        /// </summary>
        public string RemoteFilename
        {
            get{ return mRemoteFilename; }
        }

        /// <summary>
        /// Returns the amount of time the transfer has taken, since it begun.
        /// </summary>
        public TimeSpan TimeTransferred
        {
            get{ return mCurrentTransferTime; }
        }

        /// <summary>
        /// Returns the size of the file being transfered.
        /// </summary>
        public long FileSize
        {
            get{ return mFileSize; }
        }

        /// <summary>
        /// Returns the number of bytes transferred thus far. 
        /// </summary>
        public long BytesTransferred
        {
            get{ return mCurrentTransferBytes; }
        }

        /// <summary>
        /// Returns the total number of bytes transferred since a transfer session was created.
        /// </summary>
        public long TotalBytesTransferred
        {
            get{ return mTotalTransferBytes; }
        }

        /// <summary>
        /// Returns the total amount of time transferred since a transfer session was created.
        /// </summary>
        public TimeSpan TotalTimeTransferred
        {
            get{ return mTotalTransferTime; }
        }
	}
}
