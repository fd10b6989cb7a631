using System;
using System.IO.Ports;

namespace MELMELIN.Comms
{
    /// <summary>
    /// The two 64-bit halves that make up one encryption key.
    /// </summary>
    public class SSP_FULL_KEY
    {
        public ulong      FixedKey;
        public ulong      VariableKey;
    }

    // ********************************************************
    // *** BEGIN - Internal classes used with packet capture **
    // *** These are internal only                           **
    // ********************************************************
    internal class SSP_TX_RX_PACKET
    {
        public UInt16 rxPtr;
        public UInt16 txBufferLength;
        public UInt16 rxBufferLength;
        public byte SSPAddress;
        public byte CheckStuff;
        public byte[] txData   = new byte[512];
        public byte[] rxData= new byte[512];
    }

    /// <summary>
    /// Copies of the last command, response and raw bytes on the wire, with timestamps and
    /// encryption flags, kept for packet capture. Each buffer is 512 bytes.
    /// </summary>
    internal class LastPacket
    {
        internal UInt16 packetCopyLengthCmd = 0;                                       // last command length
        internal byte[] packetCopyCmd = new byte[512];      // last command data
        internal UInt16 packetCopyLengthResponse = 0;                                   // received response data length
        internal byte[] packetCopyResponse = new byte[512];// received response data

        internal UInt16 packetCopyLengthTxRaw = 0;                                       // last Tx data length
        internal byte[] packetCopyTxRaw = new byte[512];      // last Tx data
        internal UInt16 packetCopyLengthRxRaw = 0;                                       // Rx data length
        internal byte[] packetCopyRxRaw = new byte[512];      // Rx data
        internal DateTime timeStampTx;
        internal DateTime timeStampRx;

        internal bool encryptedTx = false;
        internal bool encryptedRx = false;
    }
    // ********************************************************
    // *** END - Internal classes used with packet capture ***
    // *** These are internal only                           **
    // ********************************************************

}
