/*
 * Wraps a single SSP object behind calls for the port, address, baud rate and commands.
 * SendCommand loads the caller's SSPCommand into that object and sends it. It then copies the
 * response back into the same SSPCommand and raises NewCommandSentEvent once the lock is released.
 * The lock is the sspComs Type object, so sends from all instances are serialised against one
 * another.
 */
using System;
using System.Threading;
using System.IO.Ports;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SSPComs
{
    using SharedEnumsComs;

    public class sspComs
    {
        /// <summary>
        /// Created once in the constructor. GetSSP and SSPObj hand out this same reference, and any
        /// use through them happens outside SendCommand's lock.
        /// </summary>
        SSP ssp;
        private NewCommandSentHandler newCommandSent;

        public sspComs()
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

            bool comRet2 = ssp.CloseCom();

            return comRet2;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool SendCommand(SSPCommand spc)
        {
            bool comRet2 = false;
            // lock the method down
            Monitor.Enter(this.GetType());
            // Command and SendSSPPacket run inside the lock, so no other send can overwrite the
            // shared SSP state before the response is copied out.
            try
            {
                ssp.Command(spc);
                comRet2 = ssp.SendSSPPacket();

		          if (comRet2 == true)
		          {
                spc.GenericResponse = ssp.GenericResponse;
                spc.ResponseDataLength = ssp.ResponseDataLength;

                // Copies ResponseDataLength bytes, so spc.ResponseData must hold at least that
                // many or an IndexOutOfRangeException is thrown.
                for (int ii = 0; ii < spc.ResponseDataLength; ii++)
                {
                   spc.ResponseData[ii] = ssp.ResponseDataBuffer[ii];
                }
		          }
		          else
		          {
		             // Every failed send is reported as PORT_CLOSED, and the response length and
		             // data keep their previous values.
		             spc.GenericResponse = SSP_COMMAND_RESPONSE.PORT_CLOSED;
		          }

                
            }
            finally
            {
                // free the method
                Monitor.Exit(this.GetType());
                
            }

            
            // The delegate is read once into a local, so a concurrent remove cannot null it
            // between the check and the call. It fires after every send, whether the send failed
            // or not.
            NewCommandSentHandler handler = newCommandSent;
            if (handler != null)
            {
                handler(); // raise the event in the publisher class
            } 
            
            return comRet2;
        }

        

        public void SetAddress(Byte address)
        {
            ssp.Address = address;
        }

        public void SetBaudRate(int baudRate)
        {
            ssp.BaudRate = baudRate;
            ssp.GetSerialPort().BaudRate = baudRate;

            
        }

        public SSP GetSSP()
        {
            return ssp;
        }

        public void ResetPacketCount()
        {
            ssp.ResetPacketCount();
        }

        public delegate void NewCommandSentHandler(); // delegate definition
        public event NewCommandSentHandler NewCommandSentEvent
        {
            // Synchronized locks on this instance, which is a different lock from the Type object
            // that SendCommand uses.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add { newCommandSent = (NewCommandSentHandler)Delegate.Combine(newCommandSent, value); }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove { newCommandSent = (NewCommandSentHandler)Delegate.Remove(newCommandSent, value); }
        }

        public SSP SSPObj
        {
            get { return ssp; }
        }
    }
}
