namespace DLLComs;

using System;
using System.Collections.Generic;
using System.Security.Cryptography;

/// <summary>
/// Builds what SSP.SendSSPPacket writes, for DLLComs.SSP and SSPComs.SSP alike: the packet
/// 7F, address with the sequence bit, length, data, CRC-16 low byte first, and on the wire every
/// 7F after the first doubled. An encrypted command's data is 7E and the AES of [length]
/// [count, 4 bytes little-endian][data][random padding to a multiple of 16][CRC-16].
/// </summary>
internal static class SSPPacket
{
   private static readonly RandomNumberGenerator RandomSource = RandomNumberGenerator.Create();

   public static byte[] Frame(byte addressAndSequence, byte[] data)
   {
      byte[] frame = new byte[data.Length + 5];
      frame[0] = 0x7F;
      frame[1] = addressAndSequence;
      frame[2] = (byte)data.Length;
      data.CopyTo(frame, 3);
      ushort crc = new MelmelinEnc().CalculateCRC(frame, 1, (uint)(data.Length + 2));
      frame[data.Length + 3] = (byte)crc;
      frame[data.Length + 4] = (byte)(crc >> 8);
      return frame;
   }

   public static byte[] Encrypt(byte[] data, ulong[] key, uint count)
   {
      MelmelinEnc encryption = new MelmelinEnc();
      int size = (data.Length + 7 + 15) / 16 * 16;
      byte[] block = new byte[size];
      RandomSource.GetBytes(block);
      block[0] = (byte)data.Length;
      for (int i = 0; i < 4; i++)
      {
         block[1 + i] = (byte)(count >> (8 * i));
      }
      data.CopyTo(block, 5);
      ushort crc = encryption.CalculateCRC(block, 0, (uint)(size - 2));
      block[size - 2] = (byte)crc;
      block[size - 1] = (byte)(crc >> 8);
      encryption.EncryptFileBlock(block, key, (uint)size);
      byte[] packetData = new byte[size + 1];
      packetData[0] = 0x7E;
      block.CopyTo(packetData, 1);
      return packetData;
   }

   public static byte[] Stuff(byte[] frame)
   {
      List<byte> stuffed = new List<byte> { frame[0] };
      for (int i = 1; i < frame.Length; i++)
      {
         stuffed.Add(frame[i]);
         if (frame[i] == 0x7F)
         {
            stuffed.Add(0x7F);
         }
      }
      return stuffed.ToArray();
   }

   public static string Hex(byte[] packet)
   {
      return BitConverter.ToString(packet).Replace("-", " ");
   }
}
