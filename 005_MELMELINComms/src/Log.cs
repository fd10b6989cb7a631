using System;
using System.IO;
using System.Text;

namespace MELMELIN.Comms
{
    /// <summary>
    /// A log to write transactions too
    /// </summary>
    public class Log
    {
        private string logFile = null;
        private FileStream fsLog;
        private StreamWriter swLog;
        private bool isLogFileOpen = false;
        private readonly object lockWriteLog = new object();

        /// <summary>
        /// Class constructor
        /// </summary>
        /// <param name="logFileName">Set the file name and path of where to write the log.</param>
        public Log(string logFileName)
        {
            try
            {
                //store the log file name
                logFile = logFileName;
                // For a bare file name this is empty, so no directory is created and the file is
                // opened relative to the current directory.
                string logDirectory = Path.GetDirectoryName(logFileName);
                if (!String.IsNullOrEmpty(logDirectory))
                    System.IO.Directory.CreateDirectory(logDirectory);
                //Open the log file - append to existing
                swLog = new StreamWriter(logFileName, true, Encoding.UTF8, 65563); //String cache of 64k plus 27 spare
                if (swLog.BaseStream is FileStream)
                {
                    fsLog = swLog.BaseStream as FileStream;
                    if (fsLog != null)
                    {
                        //disable the finalisers for each open object
                        GC.SuppressFinalize(fsLog);
                        GC.SuppressFinalize(fsLog.SafeFileHandle);
                    }
                }
                //we got to here so's all good.
                isLogFileOpen = true;
            }
            catch (Exception)
            {
                // Any failure here, such as a bad path or denied access, leaves the log closed, so
                // the constructor never throws and Write, WriteNoTimeStamp and Flush do nothing.
                isLogFileOpen = false;
            }
        }
        /// <summary>
        /// Finaliser, closes the log file
        /// </summary>
        ~Log()
        {
            // An exception escaping a finaliser ends the process, so every error here is
            // swallowed.
            try
            {
                if (swLog != null)
                {
                    // Close flushes the buffered text before the handle is closed.
                    swLog.Close();
                    if (fsLog != null)
                    {
                        if (fsLog.SafeFileHandle != null)
                        {
                            fsLog.SafeFileHandle.Close();
                        }
                    }
                    swLog = null;
                }
            }
            catch (Exception)
            {
                //do nothing.
            }
        }
        /// <summary>
        /// Getter only property showing if the log file was opened sucessfully and is available.
        /// </summary>
        public bool IsLogFileOpen
        {
            get { return isLogFileOpen; }
        }
        /// <summary>
        /// Getter only property showing the location and name of the log file.
        /// </summary>
        public string LogFile
        {
            get { return logFile; }
        }
        /// <summary>
        /// Return DateTime with the correct format
        /// </summary>
        /// <param name="dt">The DateTime to parse</param>
        /// <returns>String format of the DateTime</returns>
        internal string GetTimeStamp(DateTime dt)
        {
            // The format gives a two-digit day, month and year, 24-hour time with milliseconds,
            // and a trailing space so the message follows directly. The '/' and ':' separators
            // come from the current culture.
            string time = dt.ToString("dd/MM/yy HH:mm:ss.fff ");
            return time;
        }
        /// <summary>
        /// Get string of DateTime Now with the correct format
        /// </summary>
        /// <returns>String format of the DateTime</returns>
        internal string GetTimeStamp()
        {
            string time = DateTime.Now.ToString("dd/MM/yy HH:mm:ss.fff ");
            return time;
        }
        /// <summary>
        /// Write string to log with a timestamp
        /// </summary>
        /// <param name="str">the string to write</param>
        internal void Write(string str)
        {
            // All writes and Flush share one lock, so lines written from different threads never
            // interleave.
            lock (lockWriteLog)
            {
                if (this.isLogFileOpen == true)
                {
                    try
                    {
                        // Write errors are swallowed, so logging never throws into the caller and
                        // lost lines go unreported.
                        swLog.WriteLine(GetTimeStamp() + str);
                    }
                    catch (Exception)
                    {
                        //do nothing
                    }
                }
            }
        }
        /// <summary>
        /// Write string to log with no timestamp
        /// </summary>
        /// <param name="str">String to write</param>
        internal void WriteNoTimeStamp(string str)
        {
            lock (lockWriteLog)
            {
                if (this.isLogFileOpen == true)
                {
                    try
                    {
                        swLog.WriteLine(str);
                    }
                    catch (Exception)
                    {
                        //do nothing.
                    }
                }
            }
        }
        /// <summary>
        /// Flush the log buffer to maintain a live log, if the buffer is NOT flushed then the log will not be written to disk constantly so the last entries may be missing from the log.
        /// </summary>
        public void Flush()
        {
            lock (lockWriteLog)
            {
                if (this.isLogFileOpen == true)
                {
                    try
                    {
                        swLog.Flush();
                    }
                    catch (Exception)
                    {
                        //do nothing
                    }
                }
            }
        }
    }
}
