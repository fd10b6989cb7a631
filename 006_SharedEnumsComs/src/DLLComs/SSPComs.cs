/*
 * Wraps one SSP object behind methods that open and close the port, set the address and baud rate,
 * and send commands. SendCommand hands an SSPCommand to the SSP object, sends the packet, copies
 * the reply back into that same SSPCommand, and then notifies any NewCommandSentEvent subscribers.
 * OpenPort sets the port name before opening, so the name given is the one that gets opened.
 */
namespace DLLComs;

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

public class SSPComs
{

   SSP ssp;

   public SSPComs()
   {

      ssp = new SSP();
   }

   /// <summary>
   /// Opens the named serial port, or the HID device when the name is "MELMELIN_HID".
   /// </summary>
   [return: MarshalAs(UnmanagedType.U1)]
   public bool OpenPort(string portName)
   {
      ssp.SetComName(portName);
      return ssp.OpenCom();
   }

   [return: MarshalAs(UnmanagedType.U1)]
   public bool ClosePort()
   {
      bool result = ssp.CloseCom();
      GC.KeepAlive(this);
      return result;
   }

   [return: MarshalAs(UnmanagedType.U1)]
   public bool SendCommand(SSPCommand spc)
   {
      bool result = false;
      // The lock is taken on the shared Type object, so sends from every SSPComs instance in the
      // process are serialized, not just sends from this one.
      lock (this.GetType())
      {

         ssp.Command(spc);

         //Do the actual poll with commss etc
         result = ssp.SendSSPPacket();

         if (result)
         {
            //copy over the data
            spc.GenericResponse = ssp.GenericResponse;
            spc.ResponseDataLength = ssp.ResponseDataLength;
            // Copies ResponseDataLength bytes, so spc.ResponseData must already be at least that
            // long.
            for (int i = 0; i < spc.ResponseDataLength; i++)
            {
               spc.ResponseData[i] = ssp.ResponseDataBuffer[i];
            }
         }
         else
         {
            // Any send failure is reported as PORT_CLOSED, whatever its cause.
            spc.GenericResponse = SharedEnumsComs.SSP_COMMAND_RESPONSE.PORT_CLOSED;
         }
      }

      // Subscribers run outside the lock, after both successful and failed sends.
      NewCommandSentHandler handler1 = this.newCommandSentHandler;
      if (handler1 != null)
      {
         handler1();
      }
      return result;
   }

   public delegate void NewCommandSentHandler();

   public event NewCommandSentHandler NewCommandSentEvent
   {
      [MethodImpl(MethodImplOptions.Synchronized)]
      add
      {
         this.newCommandSentHandler = (NewCommandSentHandler)System.Delegate.Combine(this.newCommandSentHandler, value);
         System.GC.KeepAlive(this);
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      remove
      {
         this.newCommandSentHandler = (NewCommandSentHandler)System.Delegate.Remove(this.newCommandSentHandler, value);
         System.GC.KeepAlive(this);
      }
   }

   [SpecialName]
   protected void raise_NewCommandSentEvent()
   {
      NewCommandSentHandler handler1 = this.newCommandSentHandler;
      if (handler1 != null)
      {
         handler1();
      }
   }

   private NewCommandSentHandler newCommandSentHandler;

   public void SetAddress(byte address)
   {
      ssp.Address = address;
      GC.KeepAlive(this);
   }

   public void SetBaudRate(int baudRate)
   {
      ssp.BaudRate = baudRate;
      // Sets the serial port object as well, so the live port changes along with the stored value.
      ssp.GetSerialPort().BaudRate = baudRate;
      GC.KeepAlive(this);
   }

   public SSP GetSSP()
   {
      return ssp;
   }

   public void ResetPacketCount()
   {
      ssp.ResetPacketCount();
      GC.KeepAlive(this);
   }



}
