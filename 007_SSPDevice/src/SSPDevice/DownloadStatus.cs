/*
 * Holds the progress of a download: a status, plus current and total counts for download blocks
 * and for RAM blocks. The properties only store values; nothing ties a current count to its total,
 * so callers must keep the counts consistent themselves.
 */
namespace SSPDevice
{
    public class DownloadStatus
    {
        private DOWNLOAD_STATUS mStatus;
        private int mTotalDownloadBlocks;
        private int mCurrentDownloadBlock;
        private int mTotalRamBlocks;
        private int mCurrentRamBlock;

        /// <summary>
        /// Starts IDLE with both download counters at 0. The RAM counters are not set here and so
        /// keep the int default of 0.
        /// </summary>
        public DownloadStatus()
        {
            this.mTotalDownloadBlocks = 0;
            this.mCurrentDownloadBlock = 0;
            this.mStatus = DOWNLOAD_STATUS.IDLE;
        }

        public int CurrentRamBlock
        {
            get
            {
                return this.mCurrentRamBlock;
            }
            set
            {
                this.mCurrentRamBlock = value;
            }
        }

        public int TotalRamBlocks
        {
            get
            {
                return this.mTotalRamBlocks;
            }
            set
            {
                this.mTotalRamBlocks = value;
            }
        }

        public int TotalDownloadBlocks
        {
            get
            {
                return this.mTotalDownloadBlocks;
            }
            set
            {
                this.mTotalDownloadBlocks = value;
            }
        }

        public int CurrentDownloadBlock
        {
            get
            {
                return this.mCurrentDownloadBlock;
            }
            set
            {
                this.mCurrentDownloadBlock = value;
            }
        }

        public DOWNLOAD_STATUS Status
        {
            get
            {
                return this.mStatus;
            }
            set
            {
                this.mStatus = value;
            }
        }
    }
}
