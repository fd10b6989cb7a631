// Stand-in for the HidLibrary package, which no registry serves: only the members that
// 006_SharedEnumsComs calls (HidDevices.GetDevice, HidDevice.OpenDevice/CloseDevice/Write/Read,
// HidDeviceData.Status/Data/ReadStatus). The work is handed on to the served HidSharp package.
using System;
using System.IO;
using System.Linq;
using HidSharp;

namespace HidLibrary
{
    public static class HidDevices
    {
        /// <summary>The HID device whose system path is devicePath, or null.</summary>
        public static HidDevice GetDevice(string devicePath)
        {
            var device = DeviceList.Local.GetHidDevices().FirstOrDefault(d => d.DevicePath == devicePath);
            return device == null ? null : new HidDevice(device);
        }
    }

    public class HidDevice
    {
        private readonly HidSharp.HidDevice mDevice;
        private HidStream mStream;

        internal HidDevice(HidSharp.HidDevice device)
        {
            mDevice = device;
        }

        public void OpenDevice()
        {
            if (mStream == null && mDevice.TryOpen(out HidStream stream))
            {
                mStream = stream;
            }
        }

        public void CloseDevice()
        {
            mStream?.Dispose();
            mStream = null;
        }

        /// <summary>Writes one output report; data[0] is the report ID.</summary>
        public bool Write(byte[] data)
        {
            try
            {
                mStream.Write(data);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>Reads one input report; Data[0] is the report ID.</summary>
        public HidDeviceData Read(int timeout)
        {
            if (mStream == null)
            {
                return new HidDeviceData(HidDeviceData.ReadStatus.NotConnected);
            }
            try
            {
                mStream.ReadTimeout = timeout;
                return new HidDeviceData(mStream.Read(), HidDeviceData.ReadStatus.Success);
            }
            catch (TimeoutException)
            {
                return new HidDeviceData(HidDeviceData.ReadStatus.WaitTimedOut);
            }
            catch (IOException)
            {
                return new HidDeviceData(HidDeviceData.ReadStatus.NotConnected);
            }
        }
    }

    public class HidDeviceData
    {
        public enum ReadStatus
        {
            Success,
            WaitTimedOut,
            NotConnected
        }

        public HidDeviceData(ReadStatus status) : this(new byte[0], status)
        {
        }

        public HidDeviceData(byte[] data, ReadStatus status)
        {
            Data = data;
            Status = status;
        }

        public byte[] Data { get; private set; }

        public ReadStatus Status { get; private set; }
    }
}
