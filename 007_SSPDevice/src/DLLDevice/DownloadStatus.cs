/*
 * Holds download progress as counters of total and current download blocks and of total and
 * current RAM blocks, together with a DOWNLOAD_STATUS_ENUM. The constructor starts at IDLE_STATUS
 * with zero download blocks, and the RAM counters begin at the int default of zero. The setters
 * store values without checking them against one another.
 */
using SharedEnums;

namespace DLLDevice
{
    /// <summary>
    /// This contains information about the current download status
    /// </summary>
    public class DownloadStatus
    {
        public DownloadStatus()
        {
            this.TotalDownloadBlocks = 0;
            this.CurrentDownloadBlock = 0;
            this.Status = SharedEnums.DOWNLOAD_STATUS_ENUM.IDLE_STATUS;
        }
        private int CurrentRam;
        private int TotalRam;
        private int TotalDownload;
        private int CurrentDownload;

        private SharedEnums.DOWNLOAD_STATUS_ENUM status;
        /// <summary>
        /// Backed by CurrentRam, which is a separate field despite the similar name.
        /// </summary>
        public int CurrentRamBlock
        {
            get
            {
                return CurrentRam;
            }
            set
            {
                this.CurrentRam = value;
            }
        }
        public int TotalRamBlocks
        {
            get
            {
                return TotalRam;
            }
            set
            {
                this.TotalRam = value;
            }
        }
        public int TotalDownloadBlocks
        {
            get
            {
                return TotalDownload;
            }
            set
            {
                this.TotalDownload = value;
            }
        }
        /// <summary>
        /// Nothing stops this from exceeding TotalDownloadBlocks, so callers comparing the two must
        /// keep them consistent.
        /// </summary>
        public int CurrentDownloadBlock
        {
            get
            {
                return CurrentDownload;
            }
            set
            {
                this.CurrentDownload = value;
            }
        }
        public SharedEnums.DOWNLOAD_STATUS_ENUM Status
        {
            get
            {
                return this.status;
            }
            set
            {
                this.status = value;
            }
        }
    }
}
