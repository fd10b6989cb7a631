using System;
using System.Security.Cryptography;

namespace MELMELIN.Comms
{
    /// <summary>
    /// A class to send commands to a Smiley Secure Protocol (SSP) slave device (Note and Coin validators)
    /// </summary>
    public class SSPDevice
    {
        /// <summary>
        /// The library reference for this session.
        /// </summary>
        internal SSP ssp;
        /// <summary>
        /// The length of data to send using :func:`SendCommand`.
        /// </summary>
        public byte CommandDataLength;
        /// <summary>
        /// The length of the data returned from the slave device using :func:`SendCommand`
        /// </summary>
        public byte ResponseDataLength;
        /// <summary>
        /// Data to send to the slave device (Note and Coin validators). Command is what to run and CommandDataLength is the length of CommandData to send.
        /// </summary>
        public byte[] CommandData = new byte[255];
        /// <summary>
        /// Data retrieved from the slave device (Note and Coin validators). Command is the result and ResponseDataLength is the length of data retrieved.
        /// </summary>
        public byte[] ResponseData = new byte[255];

        /// <summary>
        /// The timeout for receiving a packet from the slave device (Note and Coin validators) in milliseconds.
        /// </summary>
        public uint Timeout { get; set; }
        /// <summary>
        /// The SSP address of the slave device (Note and Coin validators).
        /// Do not use with :class:`Validator.Device`. For Validators use 0 for Note validator and 16 for Coin Validator.
        /// </summary>
        public byte SSPAddress { get; set; }
        /// <summary>
        /// How many times to retry sending each SSP packet to the slave device (Note and Coin validators).
        /// </summary>
        public byte RetryLevel { get; set; }
        /// <summary>
        /// The encryption status of the slave device.
        /// </summary>
        public bool EncryptionStatus { get; set; }
        /// <summary>
        /// The status of the return from sending the last command.
        /// </summary>
        public SendCommandResult ResponseStatus { get; internal set; }
        /// <summary>
        /// Flag to indicate if the last received packet was encrypted or not e.g. Do the Encrypt and CheckSum fields exist.
        /// </summary>
        public bool PacketDecrypted { get; internal set; }

        //added for firmware update
        public DownloadStatus DownloadStatus;
        internal UInt32 encPktCount;

        internal byte sspSeq;
        internal SSP_FULL_KEY Key;
        internal ICryptoTransform aesEncryptor;
        internal ICryptoTransform aesDecryptor;
        internal SSP_KEYS Keys;
        internal bool keyExchangeLimit32bit;

        /// <summary>
        /// Class constructor, setup the SSP packet to a note or coin validator.
        /// </summary>
        public SSPDevice()
        {
            Key = new SSP_FULL_KEY();
            // The defaults are a 1000 ms timeout, address 0, three retries and encryption off.
            Timeout = 1000;
            SSPAddress = 0;
            RetryLevel = 3;
            EncryptionStatus = false;
            // This is the default fixed part of the key; SetFixedKey replaces it.
            Key.FixedKey = 0x0123456701234567;

            //reset this value, used to limit key exchange to 32bit keys
            Keys = new SSP_KEYS();
            // Keys may be wider than 32 bits until KeyExchangeLimit32bit is called, and nothing
            // here turns the limit off again.
            keyExchangeLimit32bit = false;

            DownloadStatus = new DownloadStatus();
        }
        /// <summary>
        /// Send the command to validator
        /// </summary>
        /// <returns>The status of the send command operation</returns>
        public SendCommandResult SendCommand()
        {
            // ssp is never set in this class; it must be assigned before any send or NegotiateKeys
            // call, or this throws a NullReferenceException.
            return ssp.SendCommand(this);
        }
        internal SendCommandResult SendCommand(bool checkFirmwareDownloadInProgress)
        {
            // This internal overload lets the library choose whether the firmware-download check
            // applies to this send.
            return ssp.SendCommand(this, checkFirmwareDownloadInProgress);
        }
        /// <summary>
        /// Ability to fix the final key for testing.
        /// </summary>
        /// <param name="fixedKey">The key to fix the exchange to</param>
        public void SetFixedKey(UInt64 fixedKey)
        {
            Key.FixedKey = fixedKey;
        }
        /// <summary>
        /// Limit the negotiated key exchange to 32bits
        /// </summary>
        public void KeyExchangeLimit32bit()
        {
            // This is a one-way switch for the life of this object.
            keyExchangeLimit32bit = true;
        }
        /// <summary>
        /// Perform a key exchange operation with the validator. Sets the EncryptionStatus to true if the exchange is successful.
        /// </summary>
        /// <returns>True if the key exchange operation is successful.</returns>
        public bool NegotiateKeys()
        {
            // While a firmware download is in progress no key exchange is tried, and this returns
            // false before any state is cached or changed.
            if (ssp.firmwareDownloadInProgress)
                return false;

            bool result;

            uint cachedTimeout = this.Timeout;
            byte cachedRetryLevel = this.RetryLevel;
            SendCommandResult cachedResponseStatus = this.ResponseStatus;
            bool cachedPacketDecrypted = this.PacketDecrypted;
            bool cachedEncryptionStatus = this.EncryptionStatus;

            byte cachedCommandDataLength = this.CommandDataLength;
            byte[] tmpCommandData = new byte[255];
            byte cachedResponseDataLength = this.ResponseDataLength;
            byte[] tmpResponseData = new byte[255];
            // 255 matches the size CommandData and ResponseData are created with; if either public
            // field is replaced by a shorter array, BlockCopy throws here or in the restore below.
            System.Buffer.BlockCopy(this.CommandData, 0, tmpCommandData, 0, 255);
            System.Buffer.BlockCopy(this.ResponseData, 0, tmpResponseData, 0, 255);

            // Whatever ssp.NegotiateKeys changes in the buffers, lengths, status flags, retry
            // level or timeout is put back below, except that a successful exchange leaves
            // EncryptionStatus set to true.
            result = this.ssp.NegotiateKeys(this);

            System.Buffer.BlockCopy(tmpCommandData, 0, this.CommandData, 0, 255);
            System.Buffer.BlockCopy(tmpResponseData, 0, this.ResponseData, 0, 255);
            this.CommandDataLength = cachedCommandDataLength;
            this.ResponseDataLength = cachedResponseDataLength;
            this.EncryptionStatus = result || cachedEncryptionStatus;
            this.PacketDecrypted = cachedPacketDecrypted;
            this.ResponseStatus = cachedResponseStatus;
            this.RetryLevel = cachedRetryLevel;
            this.Timeout = cachedTimeout;

            return result;
        }
    }
}
