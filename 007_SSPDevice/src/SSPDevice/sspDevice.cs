/*
 * Drives one cash device over SSP commands. Every operation fills the single shared SSPCommand
 * object (header, name, parameter bytes), sends it through the one sspComs instance and reads
 * GenericResponse and ResponseData back from that same object, so calls must not overlap and each
 * call overwrites the previous one's parameters. Setup is a chain: key exchange, SYNC, firmware,
 * protocol version, identification, then dataset, setup, serial number, keys and levels. Six byte
 * tables mirror the device option pages; getters decode them, setters edit them and
 * SetOptionChanges writes them back. Downloads are checked on the caller's thread, then streamed
 * by a worker thread that updates a shared DownloadStatus.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.IO.Ports;
using System.Data;
using System.Threading;
using System.Timers;
using System.Runtime.InteropServices;
using Microsoft.Win32;

using Banknote;
using Sensor;
using ObteDor;
using SSPComs;
using SSPDeviceState;
using SSPDeviceEvent;
using SharedEnums;
using ProductOption = DLLDevice.ProductOption;
using ProductOptions = DLLDevice.ProductOptions;
using eSSP = DLLComs.eSSP;

namespace SSPDevice
{
    using SharedEnumsComs;
    using SERIAL_DATA_MODE = SSPComs.SERIAL_DATA_MODE;

    public partial class sspDevice
    {
        /// <summary>
        /// Signatures for the public events declared further down. TimedEventTrigger carries a
        /// MarshalAs(U1) attribute, so its boolean crosses to unmanaged callers as a single byte,
        /// the same marshalling the bool-returning public methods use.
        /// </summary>
        public delegate void NewDataEventHandler(object source);
        public delegate void NewDeviceStateHandler(DeviceState source);
        public delegate void NewDeviceEventHandler(DeviceEvent source);
        public delegate void NewRequestHandler(NewSystemRequest source);
        public delegate void NewDataUpdateHandler();
        public delegate void NewComsOpenHandler(object source);
        public delegate void NewComsCloseHandler(object source);
        public delegate void SystemRequestTimeoutHandler(object source, string reason);
        public delegate void NewEventTriggerHandler(EVENT_TRIGGER source);
        public delegate void DeviceSetupProblemOccurredHandler(DEVICE_SETUP_STATUS status, SSPCommand sspCommand);
        public delegate void TimedEventTrigger([MarshalAs(UnmanagedType.U1)] bool d);

        /// <summary>
        /// Key helper created once in the constructor: GetKeyData supplies the values used in each
        /// key exchange, and CreateSSPHostEncryptionKey supplies the host key that mNewKeys stores
        /// as its inter key.
        /// </summary>
        private eSSP meSSP;

        /// <summary>
        /// Progress marker for GetDeviceInfo: VERSION_DATA on entry, DATASET_DATA while the setup
        /// request runs, SENSOR_DATA after the serial number, and IDLE again only when the whole
        /// chain finishes. An early return leaves the last stage set, so the value shows where
        /// setup stopped.
        /// </summary>
        private DEVICE_SETUP_STATUS mDeviceSetupStatus;

        private bool mReadyGiven;

        /// <summary>
        /// Pending-action flags. StartSystem sets mAutoEnable once ENABLE is accepted,
        /// CommitNewInhibits raises mNewInhibits and CommitOptionChanges raises mNewOptions. These
        /// setters send nothing themselves; they only record that work is wanted.
        /// </summary>
        private bool mAutoEnable;
        private bool mNewEnable;
        private bool mNewLevels;
        private bool mDelayNewLevels;
        private bool mNewOptions;
        private bool mNewInhibits;


        /// <summary>
        /// Element 0 holds the host-side fixed key built by SetHostSideUsereSSPKey before it is
        /// handed to mNewKeys as the device key.
        /// </summary>
        private ulong[] mESSPKey;
        /// <summary>
        /// Replaced as a whole by meSSP.GetKeyData at each key exchange. DoDeviceKeyExchange sends
        /// elements 0, 1 and 2, writes the device reply into element 4 and takes the slave key from
        /// element 6, so the returned array must hold at least seven values.
        /// </summary>
        private ulong[] mKeys;


        /// <summary>
        /// Size of the update part and the block size, both read from the download file header: a
        /// 32-bit big-endian value at bytes 17-20 and a 16-bit big-endian value at bytes 62-63. A
        /// block size of 0 is replaced by 4096.
        /// </summary>
        private uint mNumCurBytes;
        private ushort mDBlockSize;

        /// <summary>
        /// Escrow handshake flags. AcceptEscrowNote clears mSendHold, and RejectEscrowNote raises
        /// mNewReject, both only while mSendHold is set.
        /// </summary>
        private bool mSendHold;
        private bool mNewReject;

        /// <summary>
        /// Private copy of the whole download file. The entry methods fill it before starting a
        /// worker thread; the workers read it and, when a custom speed is set, overwrite its bytes
        /// 68-71 in place.
        /// </summary>
        private byte[] mDownloadfileData;

        // Change List
        private NewSystemRequest[] commandRequest;


        /// <summary>
        /// Local mirrors of the device option pages: 64 bytes each except table 3, which has 128.
        /// GetCorrectOptionTable maps option table numbers 1-6 onto these arrays, the option
        /// setters edit them, and SetOptionChanges and SetDeviceKeys send them back.
        /// </summary>
        private byte[] mOptionTable1;  //  Option Tables as shown in the protocol
        private byte[] mOptionTable2;
        private byte[] mOptionTable3;
        private byte[] mOptionTable4;
        private byte[] mOptionTable5;
        private byte[] mOptionTable6;


        private string mSessionLogName;

        private string mPortName;




        /// <summary>
        /// Address of the device on the bus. The SSPAddress setter and TestConnection both push it
        /// to sspComs, so a change takes effect on the next sync.
        /// </summary>
        private byte mSSPAddress;

        private uint mBaudRate;

        private bool mInUse;

        private bool mNewConnection;

        /// <summary>
        /// Starts as the raw sensor-type byte from GetDeviceSensorType. GetDeviceCode may then
        /// refine it from the request code, the separate-payout flag or ticket support, while
        /// mBaseDeviceCode keeps the raw value and drives most command and table choices.
        /// </summary>
        private DEVICE_CODE mDeviceCode;
        private DEVICE_CODE mBaseDeviceCode; // A "base" device code is assigned that determines where on the protocol the device lies ( e.g. SH3, SH4 etc)


        private string mFirmwareIssue;
        private string mFirmwareVersion;
        private string mDatasetVersion;
        private string mDeviceType;


        private bool meSSPRquired;

        private string mDeviceID;
        private string mDeviceName;
        /// <summary>
        /// Both serial numbers are assembled big-endian from four reply bytes; they stay 0 until
        /// the matching getter gets an OK reply.
        /// </summary>
        private uint mSerialNumber;
        private uint mSCSFeederSerial;

        /// <summary>
        /// 64-byte hopper option page. For device codes SH3 and SH3_ST it replaces option table 2
        /// in GetOptionValue and in the setters, and SetOptionChanges sends its first 56 bytes.
        /// </summary>
        private byte[] mHopperUserOptions;

        private int mNumberOfSensors;
        private int mNumberOfMotors;

        /// <summary>
        /// Number of read-data bytes expected per note: 50 for each type-10 sensor in AT mode, or
        /// 700 for the fixed 14-sensor layout. GetNoteReadData uses 1000 when this is 0.
        /// </summary>
        private int mCollectSize;

        /// <summary>
        /// Set by GetNoteReadData after each note's data is stored; callers clear it through the
        /// property.
        /// </summary>
        private bool mNewNoteCollected;
        private bool mRunTimer;
        private bool mCollectionStarted;

        private bool mNewDisable;

        /// <summary>
        /// Sensor and motor descriptions. Both arrays are empty until GetSensorInfo or GetMotorInfo
        /// rebuilds them with the counts the device reports.
        /// </summary>
        private DeviceSensor[] mDevSensor;
        private Motor.DeviceMotor[] mDevMotor;
        private Banknote.banknote mBankNote;

        private dataset mDataset;

        private sspComs msspComms;

        private bool mEscrowMode;

        private SSPCommand msspCommand;


        /// <summary>
        /// Replaced at the start of each download. The worker thread then updates its Status and
        /// block counters while the caller polls the same object that the entry method returned.
        /// </summary>
        private DownloadStatus mdownStat;


        /// <summary>
        /// Exposed read-only through State; set to NONE in the constructor.
        /// </summary>
        private DEVICE_STATE mState;
        private COLLECT_TYPE mCollectType;
        private COM_PORT_TYPE mComPortType;


        /// <summary>
        /// Channel mask last accepted by the device. Only the two low bytes go out with SET CHANNEL
        /// INHIBITS, and StartSystem forces the mask to 0x1000 in data-collect mode.
        /// </summary>
        private uint mChannelInhibits;
        private REQUEST_CODE mRequestCode;
        private byte mProtocolVersion;

        /// <summary>
        /// Both arrays have 24 entries; the index accessors below do no bounds check of their own.
        /// </summary>
        private int[] mStoredLevel;
        private string[] mRoute;

        /// <summary>
        /// Number of queued requests, which is also the next free slot in commandRequest. The watch
        /// timer stops the system when it finds this at 0 or below.
        /// </summary>
        private int mNewRequestReceived;

        /// <summary>
        /// Capability flags derived from the request code. GetDeviceSetupRequest clears most of
        /// them before setting the ones that fit the reply, so each setup request replaces the
        /// previous answer.
        /// </summary>
        private bool mSeperatePayoutDevice;
        private bool mNotePayinSupport;
        private bool mCoinPayinSupport;
        private bool mNotePayoutSupport;
        private bool mCoinPayoutSupport;
        private bool mTicketSupport;
        private bool mTicketPayInSupport;

        /// <summary>
        /// Interface option sets. GetNV12DeviceSetup replaces mProductOptions with a one-entry
        /// array; both arrays start empty.
        /// </summary>
        private int mNumberOfInterfaceOptions;
        private OptionInterface[] mDeviceOptions;
        private ProductOptions[] mProductOptions;

        /// <summary>
        /// Four bytes, read and written through the class indexer below.
        /// </summary>
        private byte[] mBezelColour;
        private string[] mInterfaces;

        /// <summary>
        /// When mUseCustomSpeed is true, the download workers write mCustomComSpeed big-endian into
        /// header bytes 68-71 and switch the port to that speed. The default speed is 38400.
        /// </summary>
        private bool mUseCustomSpeed;
        private uint mCustomComSpeed;

        /// <summary>
        /// StartSystem clears mStopTimerNow before it starts the timers.
        /// </summary>
        private bool mStopTimerNow;
        private byte[] returnArray;

        /// <summary>
        /// Three-character interface name, set from the device by GetLastInterfaceName and by a
        /// successful SetLastInterface.
        /// </summary>
        private string mLastInterface;

        /// <summary>
        /// The barcode holds eight zero characters until GetCashbagBarcode reads one. The
        /// transaction data array has five slots.
        /// </summary>
        private string mCashbagBarcode;
        private BRIVOVIK.TEBS.TransactionData[] mTEBSTransactionData;

        private bool mTEBSUnlocked;

        /// <summary>
        /// StartSystem clears this flag before it sends ENABLE.
        /// </summary>
        private bool mCoinMechActive;

        /// <summary>
        /// Key set shared with the command: DoDeviceKeyExchange builds the encryption key for
        /// msspCommand from it, and the key methods read and write its default, user and DES keys.
        /// </summary>
        private Keys mNewKeys;

        /// <summary>
        /// Holds the last mode passed to StartSystem, and STOPPED after StopSystem.
        /// </summary>
        private SSP_SYSTEM_MODE mSystemMode;

        




        // Properties
        public Keys Keys
        {
            // Returns the live key object, not a copy, so changes made through it affect the next
            // key exchange and SetDeviceKeys.
            get
            {
                return mNewKeys;
            }
            set
            {
                mNewKeys = value;
            }
        }

        public SSP_SYSTEM_MODE SystemMode
        {
            get
            {
                return mSystemMode;
            }
            set
            {
                mSystemMode = value;
            }
        }




        /// <summary>
        /// No bounds check beyond the array's own: an index outside the current sensor array throws
        /// IndexOutOfRangeException, and the array is empty until GetSensorInfo runs.
        /// </summary>
        public DeviceSensor get_DevSensor(int index)
        {
            return this.mDevSensor[index];
        }

        public void set_DevSensor(int index, DeviceSensor value)
        {
            this.mDevSensor[index] = value;
        }

        /// <summary>
        /// Same rule for motors: the array is empty until GetMotorInfo builds it in AT mode.
        /// </summary>
        public Motor.DeviceMotor get_DevMotor(int index)
        {
            return this.mDevMotor[index];
        }

        public void set_DevMotor(int index, Motor.DeviceMotor value)
        {
            this.mDevMotor[index] = value;
        }

        public dataset DeviceDataset
        {
            get { return mDataset; }
            set { mDataset = value; }
        }

        /// <summary>
        /// Returns the internal array itself, so callers can change entries in place.
        /// </summary>
        public OptionInterface[] Options
        {
            get { return mDeviceOptions; }
        }

        public string[] Interfaces
        {
            get { return mInterfaces; }
        }

        public ProductOptions[] InterfaceOptions
        {
            get { return mProductOptions; }
        }

        /// <summary>
        /// Linear, case-sensitive search by exact interface name. It returns the first match, or
        /// null when nothing matches or the list is empty.
        /// </summary>
        public ProductOptions InterfaceOption(string interfaceName)
        {
            ProductOptions options = null;
            for (int num2 = 0; num2 < this.mProductOptions.Length; num2++)
            {
                if (this.mProductOptions[num2].InterfaceName == interfaceName)
                {
                    options = this.mProductOptions[num2];
                    break;
                }
            }
            return options;
        }

        /// <summary>
        /// Direct index into the option sets; an index outside mProductOptions throws.
        /// </summary>
        public ProductOptions InterfaceOption(int index)
        {
            return this.mProductOptions[index];
        }

        internal void set_InterfaceOption(int index, ProductOptions options)
        {
            this.mProductOptions[index] = options;
        }

        public string SessionLogName
        {
            get { return mSessionLogName; }
            // The name goes to the SSP link first and is then stored locally, so the log and the
            // property keep the same value.
            set 
            {
                msspComms.GetSSP().SessionLogName = value;
                mSessionLogName = value;
            }
        }

        /// <summary>
        /// Index 0-23; anything else throws.
        /// </summary>
        public string get_Route(int index)
        {
            return this.mRoute[index];
        }

        public void set_Route(int index, string value)
        {
            this.mRoute[index] = value;
        }

        // Response Variables
        public bool NotePayinSupport
        {
            get { return mNotePayinSupport; }
        }
        public bool CoinPayinSupport
        {
            get { return mCoinPayinSupport; }
        }

        public bool NotePayoutSupport
        {
            get { return mNotePayoutSupport; }
        }
        public bool CoinPayoutSupport
        {
            get { return mCoinPayoutSupport; }
        }

        /// <summary>
        /// 24 stored levels, filled by the level read during setup; index range 0-23.
        /// </summary>
        public int get_StoredLevel(int index)
        {
            return this.mStoredLevel[index];
        }

        public void set_StoredLevel(int index, int value)
        {
            this.mStoredLevel[index] = value;

        }

        /// <summary>
        /// Gives callers the same sspComs instance this class uses, so anything they send shares
        /// the port and the packet count.
        /// </summary>
        public sspComs SspComs
        {
            get { return msspComms; }
        }

        /// <summary>
        /// The shared command object; its ResponseData holds the reply of whichever command ran
        /// last.
        /// </summary>
        public SSPCommand SspCommand
        {
            get { return msspCommand; }
        }

        public banknote BankNote
        {
            get { return mBankNote; }
            set { mBankNote = value; }
        }

        public string CashbagBarcode
        {
            get { return mCashbagBarcode; }
        }

        public string LastInterface
        {
            get { return mLastInterface; }
        }

        /// <summary>
        /// The status object of the current or last download, which the worker thread keeps
        /// updating.
        /// </summary>
        public DownloadStatus downStat
        {
            get { return mdownStat; }
            set { mdownStat = value; }
        }

        // Connection Variables
        public COM_PORT_TYPE ComPortType
        {
            get { return mComPortType; }
            set { mComPortType = value; }
        }

        // Device Variables
        public DEVICE_STATE State
        {
            // Set to NONE by the constructor.
            get { return mState; }
        }

        public DEVICE_SETUP_STATUS DeviceSetupStatus
        {
            get
            {
                return mDeviceSetupStatus;
            }
        }



        /// <summary>
        /// Raw request code from the last setup request, cast from reply byte 0.
        /// </summary>
        public REQUEST_CODE RequestCode
        {
            get { return mRequestCode; }
        }

        public bool EscrowMode
        {
            get { return mEscrowMode; }
            set { mEscrowMode = value; }
        }

        public bool SeperatePayoutDevice
        {
            get { return mSeperatePayoutDevice; }
        }

        /// <summary>
        /// Reports mTicketSupport, which the setup request sets for its two ticket-capable request
        /// codes.
        /// </summary>
        public bool PrinterAddOn
        {
            get { return mTicketSupport; }
        }

        /// <summary>
        /// Reports mTicketPayInSupport, which only the BANKNOTE_PRINTER request code sets.
        /// </summary>
        public bool NV12
        {
            get { return mTicketPayInSupport; }
        }


        /// <summary>
        /// Setting this changes only the local copy; SetInhibits() or StartSystem sends it.
        /// </summary>
        public uint ChannelInhibits
        {
            get { return mChannelInhibits; }
            set { mChannelInhibits = value; }
        }

        public bool eSSPRquired
        {
            get { return meSSPRquired; }
        }

        public bool CollectionStarted
        {
            get { return mCollectionStarted; }
            set { mCollectionStarted = value; }
        }

        public bool NewNoteCollected
        {
            get { return mNewNoteCollected; }
            set { mNewNoteCollected = value; }
        }

        public bool InUse
        {
            get { return mInUse; }
            set { mInUse = value; }
        }

        public string PortName
        {
            get { return mPortName; }
        }

        /// <summary>
        /// True from construction; nothing in this class clears it.
        /// </summary>
        public bool NewConnection
        {
            get { return mNewConnection; }
        }

        public DEVICE_CODE DeviceCode
        {
            get { return mDeviceCode; }
            set { mDeviceCode = value; }
        }

        public COLLECT_TYPE CollectType
        {
            get { return mCollectType; }
        }

        public int NumberOfSensors
        {
            get { return mNumberOfSensors; }
            set { mNumberOfSensors = value; }
        }

        public int NumberOfMotors
        {
            get { return mNumberOfMotors; }
            set { mNumberOfMotors = value; }
        }

        public int CollectSize
        {
            get { return mCollectSize; }
            set { mCollectSize = value; }
        }

        public int NumberOfInterfaceOptions
        {
            get { return mNumberOfInterfaceOptions; }
            set { mNumberOfInterfaceOptions = value; }
        }

        public uint SerialNumber
        {
            get { return mSerialNumber; }
            set { mSerialNumber = value; }
        }

        public uint SCSFeederSerialNumber
        {
            // Filled by GetSmartSystemFeederSerialNumber.
            get { return mSCSFeederSerial; }
        }

        /// <summary>
        /// Set by SetHighestProtocolVersion to the highest version the device accepted.
        /// </summary>
        public byte ProtocolVersion
        {
            get { return mProtocolVersion; }
            set { mProtocolVersion = value; }
        }


        public byte SSPAddress
        {
            get { return mSSPAddress; }
            // Stores the address and hands it to sspComs straight away, so the next command goes
            // to the new address.
            set 
            { 
                mSSPAddress = value;
                msspComms.SetAddress(value);
            
            }
        }

        public int BaudRate
        {
            // Stored unsigned and returned as int; the setter passes the value to sspComs as well.
            get 
            { 
                return (int)mBaudRate; 
            }
            set
            {
                mBaudRate = (uint)value;
                msspComms.SetBaudRate(value);
            }
        }

        public string DeviceID
        {
            get { return mDeviceID; }
            set { mDeviceID = value; }
        }

        public string DeviceName
        {
            get { return mDeviceName; }
            set { mDeviceName = value; }
        }


        public string FirmwareIssue
        {
            get { return mFirmwareIssue; }
            set { mFirmwareIssue = value; }
        }

        public string FirmwareVersion
        {
            get { return mFirmwareVersion; }
            set { mFirmwareVersion = value; }
        }

        public string DatasetVersion
        {
            get { return mDatasetVersion; }
            set { mDatasetVersion = value; }
        }

        public string DeviceType
        {
            get { return mDeviceType; }
            set { mDeviceType = value; }
        }

        public bool UseCustomSpeed
        {
            get { return mUseCustomSpeed; }
            set { mUseCustomSpeed = value; }
        }

        public uint CustomComSpeed
        {
            get { return mCustomComSpeed; }
            set { mCustomComSpeed = value; }
        }

        public BRIVOVIK.TEBS.TransactionData[] TEBSTransactionData
        {
            get { return mTEBSTransactionData; }
        }

        public bool IsTEBSUnlocked
        {
            get { return mTEBSUnlocked; }
        }

        

        /// <summary>
        /// Takes the bit for one channel from the 16-bit mask GetHardwareInhibits builds from table
        /// 3 bytes 15-16. With byte 16 = 0x01 and byte 15 = 0x04 the mask is 0x0104, so channel 2
        /// gives 1 and channel 0 gives 0. Channels 16 and above give 0.
        /// </summary>
        public sbyte get_HardwareInhibit(int channel)
        {
            return (sbyte)((this.GetHardwareInhibits() >> channel) & 1);
        }

        /// <summary>
        /// Raw sensor-type code, not refined by GetDeviceCode.
        /// </summary>
        public DEVICE_CODE BaseDeviceCode
        {
            get { return mBaseDeviceCode; }
        }

        /// <summary>
        /// Indexes the bezel colour array: 0-3 with the default array. BezelColour can replace the
        /// array with one of another length.
        /// </summary>
        public byte this[int i]
        {
            get { return mBezelColour[i]; }
            set { mBezelColour[i] = value; }
        }

        public byte[] BezelColour
        {
            get { return mBezelColour; }
            set { mBezelColour = value; }
        }




        // Events
        public event NewDataEventHandler NewData;

        /// <summary>
        /// Copies the delegate into a local before the null test, so a handler removed on another
        /// thread between test and call cannot cause a null call. Every raise_ method below uses
        /// the same pattern.
        /// </summary>
        protected void raise_NewData(object value0)
        {
            NewDataEventHandler handler1 = this.NewData;
            if (handler1 != null)
            {
                handler1(value0);
            }
        }


        /// <summary>
        /// Raised from GetNoteReadData with state DATA_COLLECTED once a note's data is stored.
        /// </summary>
        public event NewDeviceStateHandler NewDeviceState;

        protected void raise_NewDeviceState(SSPDeviceState.DeviceState value0)
        {
            NewDeviceStateHandler handler1 = this.NewDeviceState;
            if (handler1 != null)
            {
                handler1(value0);
            }
        }


        /// <summary>
        /// Carries one decoded device event to subscribers.
        /// </summary>
        public event NewDeviceEventHandler NewDeviceEvent;

        protected void raise_NewDeviceEvent(SSPDeviceEvent.DeviceEvent value0)
        {
            NewDeviceEventHandler handler1 = this.NewDeviceEvent;
            if (handler1 != null)
            {
                handler1(value0);
            }
        }


        /// <summary>
        /// Carries a system request to subscribers; NewRequest only queues requests and does not
        /// raise this.
        /// </summary>
        public event NewRequestHandler NewRequestEvent;
        protected void raise_NewRequestEvent(NewSystemRequest value0)
        {
            NewRequestHandler handler1 = this.NewRequestEvent;
            if (handler1 != null)
            {
                handler1(value0);
            }
        }

        public event NewDataUpdateHandler NewUpdateDataEvent;

        protected void raise_NewUpdateDataEvent()
        {
            NewDataUpdateHandler handler1 = this.NewUpdateDataEvent;
            if (handler1 != null)
            {
                handler1();
            }
        }


        /// <summary>
        /// Notification with this device as source when the port opens.
        /// </summary>
        public event NewComsOpenHandler NewComsOpenEvent;

        protected void raise_NewComsOpenEvent(object value0)
        {
            NewComsOpenHandler handler1 = this.NewComsOpenEvent;
            if (handler1 != null)
            {
                handler1(value0);
            }
        }


        /// <summary>
        /// CloseCom raises this after closing the port.
        /// </summary>
        public event NewComsCloseHandler NewComsCloseEvent;

        protected void raise_NewComsCloseEvent(object value0)
        {
            NewComsCloseHandler handler1 = this.NewComsCloseEvent;
            if (handler1 != null)
            {
                handler1(value0);
            }
        }

        /// <summary>
        /// OnSystemWatchTimedEvent raises this after it has stopped the system because no requests
        /// were queued.
        /// </summary>
        public event SystemRequestTimeoutHandler SystemRequestTimeoutEvent;

        protected void raise_SystemRequestTimeoutEvent(object value0, string value1)
        {
            SystemRequestTimeoutHandler handler1 = this.SystemRequestTimeoutEvent;
            if (handler1 != null)
            {
                handler1(value0, value1);
            }
        }

        public event NewEventTriggerHandler NewEventTriggerEvent;

        protected void raise_NewEventTriggerEvent(EVENT_TRIGGER value0)
        {
            NewEventTriggerHandler handler1 = this.NewEventTriggerEvent;
            if (handler1 != null)
            {
                handler1(value0);
            }
        }

        /// <summary>
        /// Reports a setup stage together with the command that was involved.
        /// </summary>
        public event DeviceSetupProblemOccurredHandler DeviceSetupProblemOccurred;

        protected void raise_DeviceSetupProblemOccurred(DEVICE_SETUP_STATUS value0, SSPCommand value1)
        {
            DeviceSetupProblemOccurredHandler handler1 = this.DeviceSetupProblemOccurred;
            if (handler1 != null)
            {
                handler1(value0, value1);
            }
        }

        /// <summary>
        /// Boolean notification tied to the timed processing.
        /// </summary>
        public event TimedEventTrigger DoingTimedEvent;

        protected void raise_DoingTimedEvent([MarshalAs(UnmanagedType.U1)] bool value0)
        {
            TimedEventTrigger trigger1 = this.DoingTimedEvent;
            if (trigger1 != null)
            {
                trigger1(value0);
            }
        }




        /// <summary>
        /// mTimer fires every 200 ms and mSystemWatchTimer every 2000 ms. Both start disabled;
        /// StartSystem enables them and StopSystem disables them. With no synchronizing object,
        /// System.Timers.Timer runs Elapsed on thread-pool threads, so handlers can run alongside
        /// caller calls.
        /// </summary>
        private System.Timers.Timer mTimer;
        private System.Timers.Timer mSystemWatchTimer;

        /// <summary>
        /// Leaves the object ready but unconnected: no port is opened, state is NONE, setup status
        /// IDLE and mode STOPPED. The command defaults set here (2 retries, timeout 1000) are the
        /// values later methods put back.
        /// </summary>
        public sspDevice()
        {
            this.mSessionLogName = "";
            this.mNewRequestReceived = 0;
            this.mNumberOfInterfaceOptions = 0;
            this.mNotePayinSupport = false;
            this.mCoinPayinSupport = false;
            this.mNotePayoutSupport = false;
            this.mCoinPayoutSupport = false;
            this.mAutoEnable = false;
            this.mNewEnable = false;
            this.mNewLevels = false;
            this.mNewOptions = false;
            this.mNewInhibits = false;
            this.mCashbagBarcode = "00000000";
            this.mTEBSTransactionData = new BRIVOVIK.TEBS.TransactionData[5];
            this.mTEBSUnlocked = false;
            this.mBankNote = new banknote();
            this.mDatasetVersion = "0";
            this.mDeviceID = "";
            this.mDeviceName = "";
            this.mDeviceType = "";
            this.mFirmwareIssue = "000";
            this.mFirmwareVersion = "0";
            this.mDevMotor = new Motor.DeviceMotor[0];
            this.mDevSensor = new DeviceSensor[0];
            this.mDownloadfileData = new byte[0];
            this.mKeys = new ulong[2];
            Keys key1 = new Keys();
            this.mNewKeys = key1;
            // Seeds a default device key. It is set again further down on the same object, and
            // SetHostSideUsereSSPKey replaces it later.
            key1.SetSSPDeviceKey(81985526925837671UL);
            this.mLastInterface = "";
            this.mHopperUserOptions = new byte[0x40];
            this.mProductOptions = new ProductOptions[0];
            this.mDeviceOptions = new OptionInterface[0];
            this.mSerialNumber = 0;
            this.mSCSFeederSerial = 0;
            this.mSystemMode = SSP_SYSTEM_MODE.STOPPED;
            this.mSeperatePayoutDevice = false;
            // The request queue has a fixed 64 slots; NewRequest writes at the current count.
            commandRequest = new NewSystemRequest[64];
            this.mOptionTable1 = new byte[0x40];
            this.mOptionTable2 = new byte[0x40];
            // Table 3 is twice the size of the others because the program-card page it mirrors is
            // 128 bytes.
            this.mOptionTable3 = new byte[0x80];
            this.mOptionTable4 = new byte[0x40];
            this.mOptionTable5 = new byte[0x40];
            this.mOptionTable6 = new byte[0x40];
            this.mBezelColour = new byte[4];
            this.mReadyGiven = false;
            this.mESSPKey = new ulong[2];
            this.mNumberOfSensors = 0;
            this.mNumberOfMotors = 0;
            this.mSendHold = false;
            this.mEscrowMode = false;
            this.mNewReject = false;
            // Communication, command and key helpers are created here and kept for the object's
            // lifetime; the same SSPCommand carries every command this class sends.
            this.msspComms = new sspComs();
            this.msspCommand = new SSPCommand();
            this.meSSP = new eSSP();
            this.mDataset = new dataset();
            this.mNewKeys.SetSSPDeviceKey(81985526925837671UL);
            this.mNewConnection = true;
            // Two retries and a timeout of 1000 are the defaults that TestConnection restores
            // after its own shorter timeout.
            this.msspCommand.Retry = 2;
            this.msspCommand.TimeOut = 1000;
            this.mRunTimer = false;
            this.mCollectionStarted = false;
            this.mNewDisable = false;
            // 24 slots for stored levels and routes.
            this.mStoredLevel = new int[0x18];
            this.mRoute = new string[0x18];
            // Gives mNewKeys an inter key before any exchange takes place; DoDeviceKeyExchange
            // replaces it after a successful exchange.
            this.mNewKeys.SetSSPInterKey(this.meSSP.CreateSSPHostEncryptionKey());
            this.mdownStat = new DownloadStatus();
            this.mState = DEVICE_STATE.NONE;
            this.mDeviceSetupStatus = DEVICE_SETUP_STATUS.IDLE;

            this.mTimer = new System.Timers.Timer(200);
            this.mSystemWatchTimer = new System.Timers.Timer(2000);
            // OnTimedEvent handles the 200 ms ticks, and OnSystemWatchTimedEvent decides every
            // 2000 ms whether to keep going.
            this.mTimer.Elapsed += new System.Timers.ElapsedEventHandler(OnTimedEvent);
            this.mSystemWatchTimer.Elapsed += new System.Timers.ElapsedEventHandler(OnSystemWatchTimedEvent);
            this.mUseCustomSpeed = false;
            // Default custom speed. It is used only when UseCustomSpeed is switched on.
            this.mCustomComSpeed = 38400;
            this.mStopTimerNow = false;
        }

        private int GetNV9_10_SSPAddress()
        {
            // Reads one value from the device and returns reply byte 0 as the address. A failed
            // send or a non-OK reply returns 0, which callers cannot tell apart from a real
            // address of 0.
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ DATA";
            this.msspCommand.ParameterLength = 4;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x36;
            this.msspCommand.ParameterData[2] = 1;
            this.msspCommand.ParameterData[3] = 1;
            if (this.msspComms.SendCommand(this.msspCommand) && this.msspCommand.GenericResponse == SSP_COMMAND_RESPONSE.OK)
            {
                return this.msspCommand.ResponseData[0];
            }
            return 0;
        }

        /// <summary>
        /// Decodes a 7-byte record that starts at index: a 32-bit little-endian value followed by a
        /// 3-character ASCII code, and adds both to the event. For example 0x10 0x27 0x00 0x00
        /// followed by three letters gives value 10000 and that code. dt must hold at least index +
        /// 7 bytes.
        /// </summary>
        private void AddEventResponseValue(DeviceEvent dEv, byte[] dt, int index)
        {
            int value = 0;
            int shift;
            int i;
            byte[] code = new byte[3];

            // Shifts of 0, 8, 16 and 24 put each later byte higher. The sum is an int, so a top
            // byte of 0x80 or more gives a negative value.
            for (i = 0, shift = 0; shift < 32; i++, shift += 8)
            {
                value = (dt[i + index] << shift) + value;
            }
            // The three code bytes follow straight after the four value bytes.
            for (i = 0; i < 3; i++)
            {
                code[i] = dt[index + 4 + i];
            }
            dEv.AddParameter(value, Encoding.ASCII.GetString(code));
        }

        void OnSystemWatchTimedEvent(object source, ElapsedEventArgs e)
        {
            // Runs every 2000 ms while started. A queued request re-arms the 200 ms timer; this
            // handler never lowers the count itself.
            if (this.mNewRequestReceived > 0)
            {
                this.mTimer.Interval = 200;
                this.mTimer.Enabled = true;
            }
            else
            {
                // StopSystem disables both timers and sends DISABLE before the timeout event
                // fires, so subscribers see a stopped device.
                StopSystem();
                raise_SystemRequestTimeoutEvent(this, "The system timed out with no requests to process.");
            }

        }

        // Returns value of option as user understands it. Could be a single byte, string or multiple Options.
        private string GetOptionValue(ProductOption option)
        {
            // result is set to null here and again below; the branches that handle no type return
            // null.
            string result = null, s1 = "";
            uint testValue;
            int numBit, i;
            uint optionTable = (uint)option.OptionTable, offset = option.OptionOffset;
            byte[] xByte, y;

            // Looked up before the device-code check, so a table number outside 1-6 throws even on
            // the SH3 path that reads the hopper page.
            xByte = GetCorrectOptionTable(optionTable);
            result = null;
            s1 = "";
            ushort val;
            int num2;
            PRODUCT_OPTION_TYPE type;

            // For SH3 and SH3_ST, options in table 2 come from mHopperUserOptions and return at
            // once; STRING and INHIBITS types give null on that path.
            switch (mDeviceCode) //get the device code of the connected device.
            {
                case DEVICE_CODE.SH3:
                case DEVICE_CODE.SH3_ST:
                    if (optionTable == 2)
                    {
                        type = option.Type;
                        switch (type)
                        {
                            case PRODUCT_OPTION_TYPE.BYTE:
                            case PRODUCT_OPTION_TYPE.BOOLEAN:
                                result = string.Format("{0}", this.mHopperUserOptions[(int)offset]);
                                break;
                            case PRODUCT_OPTION_TYPE.REGISTER:
                                num2 = this.mHopperUserOptions[(int)offset];
                                // Tests one bit: with RegisterBit 3 and byte 0x0C, 1 << 3 = 8 and
                                // 8 & 12 = 8, so the answer is "1".
                                if ((1 << (int)option.RegisterBit & num2) != 0)
                                {
                                    result = "1";                                    
                                }
                                else
                                {
                                    result = "0";
                                }
                                break;
                        }
                        return result;
                    }
                    break;
            }

            switch (option.Type)
            {
                case PRODUCT_OPTION_TYPE.BYTE:
                case PRODUCT_OPTION_TYPE.BOOLEAN:
                    // BYTE and BOOLEAN are both shown as the decimal byte value, so a boolean
                    // reads as "0" or "1" only when the device stores it that way.
                    result = string.Format("{0}", xByte[offset]);

                    // For a few option codes, a raw 255 (and 2 for code 5424) is replaced by a
                    // fixed number before it is returned. The test compares the formatted string,
                    // so the formatting above must stay decimal.
                    switch ((int)option.OptionCode)
                    {
                        case 5401:
                            if (result == "255")
                            { result = "16"; }
                            break;
                        case 5402:
                            if (result == "255")
                            { result = "10"; }
                            break;
                        case 5421:
                            if (result == "255")
                            { result = "101"; }
                            break; 
                        case 5424:
                            if (result == "2" || result == "255")
                            { result = "0"; }
                            break; 
                        case 5434:
                        case 5435:
                        case 5436:
                            if (result == "255")
                            { result = "0"; }
                            break;
                    }

                    break;
                case PRODUCT_OPTION_TYPE.STRING:
                    // Copies SizeInBytes bytes from the offset and decodes them as ASCII; a size
                    // of 0 gives an empty string.
                    y = new byte[option.SizeInBytes];
                    testValue = 0;
                    if (testValue < option.SizeInBytes)
                    {
                        do
                        {
                            y[testValue] = xByte[testValue + offset];
                            testValue++;
                        }
                        while (testValue < option.SizeInBytes);
                    }
                    result = Encoding.ASCII.GetString(y);
                    // Removes every NUL, not only trailing ones, so text with gaps of NUL bytes
                    // joins up.
                    result = result.Replace("\0", "");
                    break;
                case PRODUCT_OPTION_TYPE.REGISTER:
                    numBit = (1 << (int)option.RegisterBit);
                    if ((xByte[offset] & numBit) != 0)
                    {
                        result = "1";
                    }
                    else
                    {
                        result = "0";
                    }
                    break;
                case PRODUCT_OPTION_TYPE.INHIBITS:
                    // Builds a 16-bit little-endian mask from offset and offset + 1 and lists bits
                    // 0-15, lowest first, with a separator after the eighth. Bytes 0x05, 0x01 give
                    // 0x0105 and the text 10100000   :   10000000 after the label.
                    val = (ushort)(xByte[offset + 1] * 256 + xByte[offset]);
                    i = 0;
                    do
                    {
                        if (i == 8)
                        {
                            s1 = s1 + "   :   ";
                        }
                        if ((int)(val >> i & 1) != 0)
                        {
                            s1 = s1 + "1";
                        }
                        else
                        {
                            s1 = s1 + "0";
                        }
                        i++;
                    }
                    while (i < 16);
                    // SetOptionChanges reads this text back from character 20 on, so the label
                    // must stay exactly 20 characters long.
                    result = "(Ch 1 - 8 : 9 - 16) " + s1;
                    break;
            }
            // Types with no case above, such as the LEGACY_ ones, fall through and return null.
            return result;
        }

        /// <summary>
        /// Decodes the legacy option kinds from a caller-supplied array and a separate option byte
        /// rather than from the local tables; any other type returns null.
        /// </summary>
        private string GetLegacyOptionValue(ProductOption option, byte[] optionArray, byte sspOption)
        {
            string result = null;

            switch (option.Type)
            {
                case PRODUCT_OPTION_TYPE.LEGACY_BYTE://6:
                case PRODUCT_OPTION_TYPE.LEGACY_BOOLEAN://7:

                    // The offset indexes optionArray directly, so the caller's array must cover
                    // it.
                    result = string.Format("{0}", optionArray[option.OptionOffset]);
                    break;


                case PRODUCT_OPTION_TYPE.LEGACY_REGISTER://8:

                    byte test1 = optionArray[option.OptionOffset];
                    if ((1 << (int)option.RegisterBit & test1) != 0)
                        result = "1";
                    else
                        result = "0";
                    break;

                case PRODUCT_OPTION_TYPE.LEGACY_SSPOPTION://9:
                    int testValue;
                    // Ignores the array and offset and tests RegisterBit in sspOption: bit 1 of
                    // 0x02 gives "1", bit 0 of 0x02 gives "0".
                    if ((1 << (int)option.RegisterBit & sspOption) != 0)
                    {
                        testValue = 1;
                    }
                    else
                    {
                        testValue = 0;
                    }
                    result = "" + testValue;
                    break;



                default:
                    break;
            }

            return result;
        }

        private byte[] GetCorrectOptionTable(uint optionTableNumber)
        {
            byte[] result;
            // Maps 1 to 6 onto the six tables. Subtracting 1 from an unsigned 0 wraps to the
            // maximum value, so 0 and anything above 6 reach the default and throw.
            switch (optionTableNumber - 1)
            {
                case 0:
                    result = this.mOptionTable1;
                    break;
                case 1:
                    result = this.mOptionTable2;
                    break;
                case 2:
                    result = this.mOptionTable3;
                    break;
                case 3:
                    result = this.mOptionTable4;
                    break;
                case 4:
                    result = this.mOptionTable5;
                    break;
                case 5:
                    result = this.mOptionTable6;
                    break;
                default:
                    throw (new Exception("Missing Option Table in GetCorrectOptionTable in SSPDevice.dll"));
            }
            return result;
        }

        /// <summary>
        /// Commands
        /// </summary>
        /// <returns>
        /// </returns>
        /// 

        private SSP_COMMAND_RESPONSE GetDeviceKeys()
        {

            // Reads the page that holds the key bytes and copies three keys from the reply into
            // mNewKeys: a 6-byte default key, a 6-byte user key from bytes 13-18, and an 8-byte
            // key taken in reverse. The command goes unencrypted.
            this.msspCommand.ESSPCommand = false;
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ DATA";
            this.msspCommand.ParameterData[0] = 5;
            int num2, num3, num4, num5, num6;
            byte[] y;

            byte[] x;
            int z;

            // SH4 reads another page with a longer address. num4 is where the default key starts
            // in the reply, and num6 is the last byte of the 8-byte key, counted down from there.
            if (this.mBaseDeviceCode == DEVICE_CODE.SH4)
            {
                this.msspCommand.ParameterData[1] = 0x49;
                this.msspCommand.ParameterData[2] = 1;
                this.msspCommand.ParameterData[3] = 0;
                this.msspCommand.ParameterData[4] = 0x1f;
                this.msspCommand.ParameterLength = 5;

                num4 = 0;
                num6 = 11;
            }
            else
            {
                this.msspCommand.ParameterData[1] = 0x72;
                this.msspCommand.ParameterData[2] = 1;
                this.msspCommand.ParameterLength = 3;

                num4 = 7;
                num6 = 0x3f;
            }

            // The keys are copied whenever the send succeeds, even when the generic response is
            // not OK; the caller gets that response to judge.
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;

                y = new byte[6];

                for (num2 = 0; num2 < 6; num2++)
                {
                    // On SH4 the default key is not read from the reply; it is set to the fixed
                    // bytes 1 to 6.
                    if (this.mBaseDeviceCode == DEVICE_CODE.SH4)
                    {
                        y[num2] = (byte)(1 + num2 + num4);
                    }
                    else
                    {
                        y[num2] = this.msspCommand.ResponseData[num2 + num4];
                    }
                }

                mNewKeys.DefaultBNVKey = y;

                x = new byte[6];

                int t1 = 0;
                for (z = 13; z < 19; z++)
                {
                    if (this.mBaseDeviceCode == DEVICE_CODE.SH4)
                    {
                        // On SH4, bytes of 255 in the user key area are changed to 0 inside the
                        // response buffer itself before they are copied.
                        if (this.msspCommand.ResponseData[z] == 255)
                        {
                            this.msspCommand.ResponseData[z] = 0;
                        }
                    }
                    x[t1] = this.msspCommand.ResponseData[z];
                    t1++;
                }
                mNewKeys.UserBNVKey = x;


                byte[] y3 = new byte[8];

                // Reverse copy. Off SH4, num3 runs from 63 down to 56, so reply byte 63 becomes
                // DESKey[0]; on SH4 it runs from 11 down to 4.
                for (num5 = 0, num3 = num6; num5 < 8; num5++, num3--)
                {
                    if (this.mBaseDeviceCode == DEVICE_CODE.SH4)
                    {
                        if (this.msspCommand.ResponseData[num3] == 255)
                        {
                            this.msspCommand.ResponseData[num3] = 0;
                        }
                    }
                    
                    y3[num5] = this.msspCommand.ResponseData[num3];
                }
                mNewKeys.DESKey = y3;

                return sSP_COMMAND_RESPONSE;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Read-modify-write of the key page: reads it, copies it into table 5 or table 1, overlays
        /// the keys held in mNewKeys at the positions GetDeviceKeys reads them from, and writes all
        /// 64 bytes back. SetOptionChanges calls it last, so any option write ends with the keys
        /// rewritten.
        /// </summary>
        private SSP_COMMAND_RESPONSE SetDeviceKeys()
        {
            this.msspCommand.ESSPCommand = false;
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ DATA";
            this.msspCommand.ParameterData[0] = 5;
            int num2, num3, num4;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            int num5;
            int num6;
            int num7;            
            int num8;

            // Same page selection as GetDeviceKeys. num6 is the start of the default key and num8
            // the last byte of the reversed 8-byte key.
            if (this.mBaseDeviceCode == DEVICE_CODE.SH4)
            {
                this.msspCommand.ParameterData[1] = 0x49;
                this.msspCommand.ParameterData[2] = 1;
                this.msspCommand.ParameterData[3] = 0;
                this.msspCommand.ParameterData[4] = 0x1f;
                this.msspCommand.ParameterLength = 5;
                num6 = 0;
                num8 = 11;
            }
            else
            {
                this.msspCommand.ParameterData[1] = 0x72;
                this.msspCommand.ParameterData[2] = 1;
                this.msspCommand.ParameterLength = 3;
                num6 = 7;
                num8 = 0x3f;
            }

            if (this.msspComms.SendCommand(this.msspCommand))
            {
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                {
                    // A read the device rejects stops here, so nothing is written from an unread
                    // page.
                    return sSP_COMMAND_RESPONSE;
                }
                // SH4 devices (SMART Hopper and SMART Coin System alike) and bulk coin devices use
                // table 5, the table written to the SH4 page below and by SetLastInterface.
                // Everything else uses table 1. The read-modify-write keeps the other bytes of the
                // page unchanged.
                if ((this.mBaseDeviceCode == DEVICE_CODE.SH4) || (this.mDeviceCode == DEVICE_CODE.BULK_COIN))
                {
                    for (num3 = 0; num3 < 0x40; num3++)
                    {
                        this.mOptionTable5[num3] = this.msspCommand.ResponseData[num3];
                    }
                }
                else
                {
                    for (num2 = 0; num2 < 0x40; num2++)
                    {
                        this.mOptionTable1[num2] = this.msspCommand.ResponseData[num2];
                    }
                }

                if ((this.mBaseDeviceCode == DEVICE_CODE.SH4) || (this.mDeviceCode == DEVICE_CODE.BULK_COIN))
                {
                    num7 = 0;
                    for (num3 = 13; num3 < 19; num3++)
                    {
                        this.mOptionTable5[num3] = this.mNewKeys.UserBNVKey[num7];
                        num7++;
                    }

                    // Writes DESKey reversed. On SH4 it fills bytes 11 down to 4; for BULK_COIN,
                    // whose base code is not SH4, num8 is 63, so the loop fills bytes 63-56 of
                    // table 5.
                    for (num4 = 0, num3 = num8; num4 < 8; num4++, num3--)
                    {
                        this.mOptionTable5[num3] = this.mNewKeys.DESKey[num4];
                    }
                }
                else
                {
                    for (num5 = 0; num5 < 6; num5++)
                    {
                        // The default key goes to bytes 7 to 12, and the user key to bytes 13 to 18.
                        this.mOptionTable1[num6 + num5] = this.mNewKeys.DefaultBNVKey[num5];
                        this.mOptionTable1[(num5 + 13)] = this.mNewKeys.UserBNVKey[num5];
                    }
                    // BV20, BV20_ST, SH3 and SH3_ST keep the page's own bytes at the 8-byte key
                    // positions. All other codes get DESKey[0] at byte 63 down to DESKey[7] at
                    // byte 56.
                    if (((this.mDeviceCode != DEVICE_CODE.BV20) && (this.mDeviceCode != DEVICE_CODE.BV20_ST)) && ((this.mDeviceCode != DEVICE_CODE.SH3) && (this.mDeviceCode != DEVICE_CODE.SH3_ST)))
                    {
                        for (num4 = 0, num3 = num8; num4 < 8; num4++, num3--)
                        {
                            this.mOptionTable1[num3] = this.mNewKeys.DESKey[num4];
                        }
                    }
                }

                // The write reuses the read address, but its third byte changes from the read code
                // 1 to the write code 0x11, and the 64 page bytes follow.
                this.msspCommand.ESSPCommand = false;
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "WRITE DATA";

                if (this.mBaseDeviceCode == DEVICE_CODE.SH4)
                {
                    this.msspCommand.CommandHeader = 0x30;
                    this.msspCommand.ParameterData[0] = 5;
                    this.msspCommand.ParameterData[1] = 0x49;
                    this.msspCommand.ParameterData[2] = 0x11;
                    this.msspCommand.ParameterData[3] = 0;
                    this.msspCommand.ParameterData[4] = 0x1f;
                    for (num5 = 0; num5 < 0x40; num5++)
                    {
                        this.msspCommand.ParameterData[5 + num5] = this.mOptionTable5[num5];
                    }
                    // 5 address bytes plus 64 data bytes make 0x45.
                    this.msspCommand.ParameterLength = 0x45;
                }
                else
                {
                    this.msspCommand.ParameterData[0] = 5;
                    this.msspCommand.ParameterData[1] = 0x72;
                    this.msspCommand.ParameterData[2] = 0x11;
                    for (num6 = 0; num6 < 0x40; num6++)
                    {
                        this.msspCommand.ParameterData[3 + num6] = this.mOptionTable1[num6];
                    }
                    // 3 address bytes plus 64 data bytes make 0x43.
                    this.msspCommand.ParameterLength = 0x43;
                }

                if (this.msspComms.SendCommand(this.msspCommand))
                {
                    sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                    return sSP_COMMAND_RESPONSE;
                }
                return SSP_COMMAND_RESPONSE.FAIL;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Sends SYNC with a timeout of 800 and 2 retries, opening the port first if it is closed.
        /// The result is true whenever the send itself succeeds, whatever the generic response
        /// says. The timeout goes back to 1000 afterwards.
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        public bool TestConnection()
        {
            bool connectionResult = false;
            this.msspCommand.TimeOut = 800;
            this.msspCommand.Retry = 2;
            this.msspCommand.CommandHeader = 0x11;
            this.msspCommand.CommandName = "SYNC";
            this.msspCommand.ParameterLength = 0;
            // The address is pushed on every call, so a changed SSPAddress takes effect here.
            this.msspComms.SetAddress(this.mSSPAddress);
            if (!this.msspComms.GetSSP().IsPortOpen)
            {
                this.msspComms.OpenPort(this.mPortName);
            }
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                connectionResult = true;
            }

            this.msspCommand.TimeOut = 1000;

            return connectionResult;
        }

        /// <summary>
        /// Adds a request to the 64-slot queue and raises the count the watch timer checks; a
        /// negative count is reset to 0 first. Nothing is sent to the device, and the result is
        /// always OK.
        /// </summary>
        public SSP_COMMAND_RESPONSE NewRequest(NewSystemRequest rq)
        {
            if (this.mNewRequestReceived < 0)
            {
                this.mNewRequestReceived = 0;
            }
            this.commandRequest[this.mNewRequestReceived] = rq;
            this.mNewRequestReceived++;            
            return SSP_COMMAND_RESPONSE.OK;
        }

        /// <summary>
        /// Sends POLL. The events stay in msspCommand.ResponseData, and the caller must read them
        /// before the next command overwrites them.
        /// </summary>
        public SSP_COMMAND_RESPONSE PollDevice()
        {
            this.msspCommand.CommandHeader = 7;
            this.msspCommand.CommandName = "POLL";
            this.msspCommand.ParameterLength = 0;
            SSP_COMMAND_RESPONSE retResponse;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                retResponse = this.msspCommand.GenericResponse;
            }
            else
            {
                retResponse = SSP_COMMAND_RESPONSE.FAIL;
            }
            return retResponse;
        }
        /// <summary>
        /// Sends HOLD with no parameters. FAIL means the send failed; any other value is the
        /// device's answer.
        /// </summary>
        public SSP_COMMAND_RESPONSE EscrowHold()
        {
            this.msspCommand.CommandHeader = 0x18;
            this.msspCommand.CommandName = "HOLD";
            this.msspCommand.ParameterLength = 0;
            SSP_COMMAND_RESPONSE retResponse;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                retResponse = this.msspCommand.GenericResponse;
            }
            else
            {
                retResponse = SSP_COMMAND_RESPONSE.FAIL;
            }
            return retResponse;
        }
        /// <summary>
        /// Sends REJECT NOTE with no parameters. As with the other one-shot commands, only a failed
        /// send is turned into FAIL.
        /// </summary>
        public SSP_COMMAND_RESPONSE RejectNote()
        {
            this.msspCommand.CommandHeader = 8;
            this.msspCommand.CommandName = "REJECT NOTE";
            this.msspCommand.ParameterLength = 0;
            SSP_COMMAND_RESPONSE retResponse;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                retResponse = this.msspCommand.GenericResponse;
            }
            else
            {
                retResponse = SSP_COMMAND_RESPONSE.FAIL;
            }
            return retResponse;
        }

        /// <summary>
        /// Sends GET SERIAL NUMBER unencrypted and restores the caller's encryption flag at the
        /// end, whatever the outcome.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetDeviceSerialNumber()
        {
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            int index;
            int num2;
            uint num3;
            bool flag = this.msspCommand.ESSPCommand;
            this.msspCommand.CommandHeader = 0x0c;
            this.msspCommand.CommandName = "GET SERIAL NUMBER";
            this.msspCommand.ParameterLength = 0;
            this.msspCommand.ESSPCommand = false;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse == SSP_COMMAND_RESPONSE.OK)
                {
                    // Big-endian: reply bytes 0-3 are shifted by 24, 16, 8 and 0. The bytes 0x00
                    // 0x01 0xE2 0x40 give 123456.
                    this.mSerialNumber = 0;
                    index = 0;
                    num2 = 0x18;
                    do
                    {
                        num3 = ((uint)this.msspCommand.ResponseData[index]) << num2;
                        this.mSerialNumber += num3;
                        index++;
                        num2 -= 8;
                    }
                    while (num2 > -8);
                }
                // A PARAMETER_OUT_OF_RANGE (0xf4) response is reported to the caller as OK.
                if (sSP_COMMAND_RESPONSE == SSP_COMMAND_RESPONSE.PARAMETER_OUT_OF_RANGE)
                {
                    sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.OK;
                }
            }
            else
            {
                sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.FAIL;
            }
            this.msspCommand.ESSPCommand = flag;
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// Same request with parameter 1, decoded into mSCSFeederSerial. Unlike the device serial
        /// number, it keeps the current encryption setting.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetSmartSystemFeederSerialNumber()
        {
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            this.msspCommand.CommandHeader = 0x0c;
            this.msspCommand.CommandName = "GET SERIAL NUMBER";
            this.msspCommand.ParameterLength = 1;
            this.msspCommand.ParameterData[0] = 1;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse == SSP_COMMAND_RESPONSE.OK)
                {
                    // Four bytes, big-endian, as for the device serial number; the value stays as
                    // it was unless the reply is OK.
                    this.mSCSFeederSerial = 0;
                    int index = 0;
                    int num2 = 0x18;
                    do
                    {
                        uint num3 = ((uint)this.msspCommand.ResponseData[index]) << num2;
                        this.mSCSFeederSerial += num3;
                        index++;
                        num2 -= 8;
                    }
                    while (num2 > -8);
                }
                // As with the device serial number, PARAMETER_OUT_OF_RANGE is reported as OK.
                if (sSP_COMMAND_RESPONSE == SSP_COMMAND_RESPONSE.PARAMETER_OUT_OF_RANGE)
                {
                    sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.OK;
                }
            }
            else
            {
                sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.FAIL;
            }
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// Asks for the dataset version and falls back to an expansion read when the device does
        /// not know that command. Whichever reply gets through is decoded as ASCII into both
        /// mDatasetVersion and the dataset name.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetDeviceDataset()
        {
            int num2;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            string str;
            byte[] y; byte temp;

            System.Text.Encoding enc = System.Text.Encoding.ASCII;

            this.msspCommand.CommandHeader = 0x21;
            this.msspCommand.CommandName = "GET DATASET VERSION";
            this.msspCommand.ParameterLength = 0;

            if (!this.msspComms.SendCommand(this.msspCommand))
            {
                return SSP_COMMAND_RESPONSE.FAIL;
            }
            sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
            // Only COMMAND_NOT_KNOWN triggers the fallback. Any other non-OK reply to the first
            // command still has its ResponseData decoded below, and that response is returned.
            if (this.msspCommand.GenericResponse == SSP_COMMAND_RESPONSE.COMMAND_NOT_KNOWN)
            {
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "GET FULL DATASET";
                this.msspCommand.ParameterLength = 2;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 0x16;
                if (!this.msspComms.SendCommand(this.msspCommand))
                {
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
            }

            // Copies exactly ResponseDataLength bytes; a length of 0 gives an empty version
            // string.
            y = new byte[this.msspCommand.ResponseDataLength];

            num2 = 0;
            if (0 < this.msspCommand.ResponseDataLength)
            {
                do
                {
                    temp = this.msspCommand.ResponseData[num2];
                    y[num2] = temp;
                    num2++;
                }
                while (num2 < this.msspCommand.ResponseDataLength);
            }

            // NUL bytes stay in this string, unlike the firmware, sensor and motor names, which
            // are cut at the first NUL.
            str = enc.GetString(y);
            this.mDatasetVersion = str;
            this.mDataset.Name = str;
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// Records the mode, then for RUN or DATA_COLLECT sends the inhibits (except for SH3, SH4
        /// and SH3_ST base codes), sends ENABLE, switches AT devices into data collection in
        /// DATA_COLLECT mode, and starts both timers. STOPPED hands over to StopSystem and returns
        /// OK.
        /// </summary>
        public SSP_COMMAND_RESPONSE StartSystem(SSP_SYSTEM_MODE mode)
        {
            this.mSystemMode = mode;
            switch (mode)
            {
                case SSP_SYSTEM_MODE.DATA_COLLECT:
                    // Data collect forces the mask to 0x1000, only bit 12 set, before it is sent.
                    this.mChannelInhibits = 0x1000;
                    break;

                case SSP_SYSTEM_MODE.RUN:
                    break;

                case SSP_SYSTEM_MODE.STOPPED:
                    StopSystem();
                    return SSP_COMMAND_RESPONSE.OK;
            }
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            switch (this.mBaseDeviceCode)
            {


                case DEVICE_CODE.SH3:
                case DEVICE_CODE.SH4:
                case DEVICE_CODE.SH3_ST:
                    break;

                default:
                    // The SetInhibits result is not checked. A rejected mask leaves
                    // mChannelInhibits as it was, and startup carries on.
                    this.SetInhibits(this.mChannelInhibits);
                    break;
            }

            

            this.mCoinMechActive = false;

            this.msspCommand.CommandHeader = 10;
            this.msspCommand.CommandName = "ENABLE";
            this.msspCommand.ParameterLength = 0;

            if (this.msspComms.SendCommand(this.msspCommand))
            {
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                // ENABLE was accepted, so auto-enable is recorded before the optional collect
                // step.
                this.mAutoEnable = true;
                if (mode == SSP_SYSTEM_MODE.DATA_COLLECT)
                {
                    if (this.mCollectType == COLLECT_TYPE.AT)
                    {
                        this.msspCommand.CommandHeader = 0x30;
                        this.msspCommand.CommandName = "MODE DATA COLLECT";
                        this.msspCommand.ParameterLength = 3;
                        this.msspCommand.ParameterData[0] = 5;
                        // The collect-mode switch is an expansion command, only for AT collection;
                        // MAC devices go straight to the started state.
                        this.msspCommand.ParameterData[1] = 100;
                        this.msspCommand.ParameterData[2] = 1;
                        if (this.msspComms.SendCommand(this.msspCommand))
                        {
                            sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                            if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                            {
                                return sSP_COMMAND_RESPONSE;
                            }
                        }
                        else
                        {
                            sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.FAIL;
                            return sSP_COMMAND_RESPONSE;
                        }
                    }
                    // Reached in data-collect mode for both AT and MAC collection once the
                    // commands are accepted.
                    this.mCollectionStarted = true;
                }
                // The timers start only after every command has been accepted. An early return
                // leaves them as they were, while mSystemMode already holds the new mode.
                this.mStopTimerNow = false;
                this.mRunTimer = true;
                this.mTimer.Enabled = true;
                this.mSystemWatchTimer.Enabled = true;
                return sSP_COMMAND_RESPONSE;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        public void StopSystem()
        {
            // The watch timer is disabled first because its handler is what re-enables mTimer. The
            // DISABLE reply is not checked.
            this.mSystemMode = SSP_SYSTEM_MODE.STOPPED;
            this.mSystemWatchTimer.Enabled = false;
            mRunTimer = false;
            this.mTimer.Enabled = false;
            this.DeviceDisable();

        }
        /// <summary>
        /// Splits the mask into bytes, low byte first, and stores it locally only on OK. The mask
        /// 0x1000 goes out as 0x00, 0x10. ParameterLength 2 means the two low bytes are sent.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetInhibits([In, MarshalAs(UnmanagedType.U4)] uint inhibits)
        {
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            this.msspCommand.CommandHeader = 2;
            this.msspCommand.CommandName = "SET CHANNEL INHIBITS";
            this.msspCommand.ParameterLength = 2;
            this.msspCommand.ParameterData[0] = (byte)inhibits;
            this.msspCommand.ParameterData[1] = (byte)(inhibits >> 8);
            this.msspCommand.ParameterData[2] = (byte)(inhibits >> 0x10);
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (sSP_COMMAND_RESPONSE == SSP_COMMAND_RESPONSE.OK)
                {
                    this.mChannelInhibits = inhibits;
                }
            }
            else
            {
                sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.FAIL;
            }
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// Sends the stored mask again, for example after a reset.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetInhibits()
        {
            return this.SetInhibits(this.mChannelInhibits);
        }

        /// <summary>
        /// A shorter setup chain than GetDeviceInfo: key exchange, SYNC, protocol version, firmware
        /// and device code, stopping at the first step that is not OK.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetDeviceData()
        {
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            bool eSSPState = this.msspCommand.ESSPCommand;
            this.msspCommand.ESSPCommand = false;

            
            // The exchange runs unencrypted. FAIL always aborts, but another non-OK result aborts
            // only when the caller had encryption on, so an unencrypted session can go on without
            // new keys.
            sSP_COMMAND_RESPONSE = this.DoDeviceKeyExchange();
            if (sSP_COMMAND_RESPONSE == SSP_COMMAND_RESPONSE.FAIL)
            {
                return SSP_COMMAND_RESPONSE.FAIL;
            }
            else if ((sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK) && (eSSPState == true))
            {
                return sSP_COMMAND_RESPONSE;
            }

            if (!this.TestConnection())
            {
                return SSP_COMMAND_RESPONSE.FAIL;
            }
            // The caller's encryption setting is restored only after SYNC succeeds; every earlier
            // return leaves encryption off.
            this.msspCommand.ESSPCommand = eSSPState;


            

            sSP_COMMAND_RESPONSE = this.SetHighestProtocolVersion();
            if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
            {
                return sSP_COMMAND_RESPONSE;
            }
            
            // Firmware is read before GetDeviceCode because the name choice for some codes looks
            // at the firmware text.
            sSP_COMMAND_RESPONSE = this.GetDeviceFirmware();
            if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
            {
                return sSP_COMMAND_RESPONSE;
            }
            this.mDataset.Firmware = this.mFirmwareVersion;

            sSP_COMMAND_RESPONSE = this.GetDeviceCode();
            // Returns the GetDeviceCode response as it is.
            return ((sSP_COMMAND_RESPONSE == SSP_COMMAND_RESPONSE.OK) ? SSP_COMMAND_RESPONSE.OK : sSP_COMMAND_RESPONSE);
        }

        public SSP_COMMAND_RESPONSE DeviceDisable()
        {
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            // Sends DISABLE; StopSystem relies on this and does not check the reply.
            this.msspCommand.CommandHeader = 9;
            this.msspCommand.CommandName = "DISABLE";
            this.msspCommand.ParameterLength = 0;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
            }
            else
            {
                sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.FAIL;
            }
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// In AT mode it asks how many sensors there are and reads each one's record. Otherwise it
        /// builds a fixed set of 14 type-10 sensors with a 700-byte collect size and sends nothing.
        /// The count is set to 10 until replaced.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetSensorInfo()
        {
            int num2;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;

            int num3;
            int num4;
            System.Text.Encoding enc = System.Text.Encoding.ASCII;

            sSP_COMMAND_RESPONSE = 0;
            this.mNumberOfSensors = 10;
            if (this.mCollectType == COLLECT_TYPE.AT)
            {
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "EXPANSION";
                this.msspCommand.ParameterLength = 2;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 0x65;
                if (!this.msspComms.SendCommand(this.msspCommand))
                {
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                // The count is the sum of the first two reply bytes: 8 and 2 give 10 sensors. The
                // array is rebuilt, so earlier sensor objects are dropped.
                num4 = this.msspCommand.ResponseData[1] + this.msspCommand.ResponseData[0];
                this.mNumberOfSensors = num4;
                this.mDevSensor = new DeviceSensor[num4];
                for (num2 = 0; num2 < this.mNumberOfSensors; num2++)
                {
                    this.mDevSensor[num2] = new DeviceSensor();
                }

                // The same expansion code then reads one sensor record at a time, with the sensor
                // index in the third parameter byte.
                this.msspCommand.ParameterLength = 3;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 97;
                // The collect size restarts at 0 and grows with each type-10 sensor below.
                this.mCollectSize = 0;
                for (num2 = 0; num2 < this.mNumberOfSensors; num2++)
                {
                    this.msspCommand.ParameterData[2] = (byte)num2;
                    if (!this.msspComms.SendCommand(this.msspCommand))
                    {
                        return SSP_COMMAND_RESPONSE.FAIL;
                    }
                    sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                    if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                    {
                        return sSP_COMMAND_RESPONSE;
                    }
                    this.mDevSensor[num2].SensorIndex = num2;
                    // Fixed record layout: the name is in bytes 0-19, the code at 20, the type at
                    // 21, the settings at 22-34 and the phase delay at 38-39.
                    this.mDevSensor[num2].SensorType = this.msspCommand.ResponseData[0x15];
                    this.mDevSensor[num2].SensorCode = this.msspCommand.ResponseData[20];
                    this.mDevSensor[num2].PaperTarget = this.msspCommand.ResponseData[0x16];
                    this.mDevSensor[num2].PathTarget = this.msspCommand.ResponseData[0x17];
                    this.mDevSensor[num2].Gain1 = this.msspCommand.ResponseData[0x18];
                    this.mDevSensor[num2].Gain2 = this.msspCommand.ResponseData[0x19];
                    this.mDevSensor[num2].Clear = this.msspCommand.ResponseData[0x1a];
                    this.mDevSensor[num2].Detect = this.msspCommand.ResponseData[0x1b];
                    this.mDevSensor[num2].CalGain = this.msspCommand.ResponseData[0x1c];
                    this.mDevSensor[num2].Threshold = this.msspCommand.ResponseData[0x1d];
                    this.mDevSensor[num2].InitGain1 = this.msspCommand.ResponseData[30];
                    this.mDevSensor[num2].InitGain2 = this.msspCommand.ResponseData[0x1f];
                    this.mDevSensor[num2].PathTargetAchieved = this.msspCommand.ResponseData[0x20];
                    this.mDevSensor[num2].PaperTargetAchieved = this.msspCommand.ResponseData[0x21];
                    this.mDevSensor[num2].ClearThreshold = this.msspCommand.ResponseData[0x22];
                    // PhaseDelay is little-endian in bytes 38-39. Values above 512 are stored as
                    // 0.
                    num3 = this.msspCommand.ResponseData[0x27] * 0x100;
                    this.mDevSensor[num2].PhaseDelay = this.msspCommand.ResponseData[0x26] + num3;
                    if (this.mDevSensor[num2].PhaseDelay > 0x200)
                    {
                        this.mDevSensor[num2].PhaseDelay = 0;
                    }
                    // Threshold and ClearThreshold are signed bytes: 200 becomes 200 - 256 = -56.
                    if (this.mDevSensor[num2].Threshold > 0x7f)
                    {
                        this.mDevSensor[num2].Threshold = this.mDevSensor[num2].Threshold - 0x100;
                    }
                    if (this.mDevSensor[num2].ClearThreshold > 0x7f)
                    {
                        this.mDevSensor[num2].ClearThreshold = this.mDevSensor[num2].ClearThreshold - 0x100;
                    }
                    // Each type-10 sensor adds 50 bytes to the collect size, so three of them give
                    // 150.
                    if (this.mDevSensor[num2].SensorType == 10)
                    {
                        this.mCollectSize += 50;
                    }
                    // Trim removes spaces but not NUL characters, so the name is also cut at the
                    // first NUL.
                    this.mDevSensor[num2].SensorName = enc.GetString(this.msspCommand.ResponseData, 0, 20).Trim();

                    if (this.mDevSensor[num2].SensorName.Contains("\0"))
                    {
                        this.mDevSensor[num2].SensorName = this.mDevSensor[num2].SensorName.Substring(0,this.mDevSensor[num2].SensorName.IndexOf('\0'));
                    }
                }
                return sSP_COMMAND_RESPONSE;
            }
            this.mNumberOfSensors = 14;
            this.mDevSensor = new DeviceSensor[14];
            for (num2 = 0; num2 < this.mNumberOfSensors; num2++)
            {
                this.mDevSensor[num2] = new DeviceSensor();
                this.mDevSensor[num2].SensorType = 10;
            }
            this.mCollectSize = 700;
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// In AT mode it reads the motor count and then each motor's record. Outside AT mode
        /// nothing is sent and the count is set to 10.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetMotorInfo()
        {
            int num2;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;

            System.Text.Encoding enc = System.Text.Encoding.ASCII;

            sSP_COMMAND_RESPONSE = 0;
            this.mNumberOfMotors = 10;
            if (this.mCollectType == COLLECT_TYPE.AT)
            {
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "GET MOTOR CONFIG DATA";
                this.msspCommand.ParameterLength = 2;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 0x67;
                if (!this.msspComms.SendCommand(this.msspCommand))
                {
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }

                // Reply byte 0 is the motor count; the array is rebuilt to that size.
                int num4 = this.msspCommand.ResponseData[0];
                this.mNumberOfMotors = num4;
                this.mDevMotor = new Motor.DeviceMotor[num4];

                for (num2 = 0; num2 < this.mNumberOfMotors; num2++)
                {
                    this.mDevMotor[num2] = new Motor.DeviceMotor();
                }

                this.msspCommand.ParameterLength = 3;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 0x66;
                this.mCollectSize = 0;
                for (num2 = 0; num2 < this.mNumberOfMotors; num2++)
                {
                    this.msspCommand.ParameterData[2] = (byte)num2;
                    if (!this.msspComms.SendCommand(this.msspCommand))
                    {
                        return SSP_COMMAND_RESPONSE.FAIL;
                    }
                    sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                    if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                    {
                        return sSP_COMMAND_RESPONSE;
                    }
                    this.mDevMotor[num2].MotorIndex = num2;
                    // Same layout as the sensor record: type at 21, code at 20, name in bytes 0-19
                    // cut at the first NUL.
                    this.mDevMotor[num2].MotorType = this.msspCommand.ResponseData[0x15];
                    this.mDevMotor[num2].MotorCode = this.msspCommand.ResponseData[20];
                    this.mDevMotor[num2].MotorName = enc.GetString(this.msspCommand.ResponseData, 0, 20).Trim();


                    if (this.mDevMotor[num2].MotorName.Contains("\0"))
                    {
                        this.mDevMotor[num2].MotorName = this.mDevMotor[num2].MotorName.Substring(0, this.mDevMotor[num2].MotorName.IndexOf('\0'));
                    }
                }
            }
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// Identifies the device. It reads the sensor type (which sets both codes and the collect
        /// type), then the setup request (request code and capability flags), then maps the base
        /// code to a name, sometimes also refining mDeviceCode. Unknown codes get a generic name,
        /// and the result is OK once the setup request succeeded.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetDeviceCode()
        {
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            REQUEST_CODE rCode;
            // The sensor-type result is not checked; if that read fails, the codes keep their
            // previous values.
            this.GetDeviceSensorType();
            sSP_COMMAND_RESPONSE = this.GetDeviceSetupRequest();
            if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
            {
                return sSP_COMMAND_RESPONSE;
            }
            switch (this.mBaseDeviceCode)
            {
                case DEVICE_CODE.NVR280:
                    this.mDeviceName = "NVR280";
                    this.mDeviceCode = DEVICE_CODE.NVR280;
                    break;

                case DEVICE_CODE.BV20:
                    this.mDeviceName = "BV20";
                    break;

                case DEVICE_CODE.BV50:
                    this.mDeviceName = "BV50";
                    break;

                case DEVICE_CODE.BV100:
                    this.mDeviceName = "BV100";
                    break;

                // For base code NV200 the request code is checked first, then the separate-payout
                // flag. Where no branch changes mDeviceCode, it stays equal to the base code.
                case DEVICE_CODE.NV200:
                    rCode = mRequestCode;

                    if (rCode == REQUEST_CODE.BANKNOTE_PRINTER)
                    {
                        this.mDeviceName = "NV200 + SMART Ticket";
                        this.mDeviceCode = DEVICE_CODE.SMART_TICKET;
                        break;
                    }
                    if (rCode == REQUEST_CODE.TEBS)
                    {
                        this.mDeviceName = "TEBS";
                        this.mDeviceCode = DEVICE_CODE.TEBS;
                        break;
                    }
                    if (rCode == REQUEST_CODE.TEBS_PAYOUT)
                    {
                        this.mDeviceName = "TEBS + Payout";
                        this.mDeviceCode = DEVICE_CODE.TEBS_PAYOUT;
                        break;
                    }
                    // Compared as numbers because this value comes from the SharedEnums request
                    // code enum, not the one mRequestCode uses.
                    if ((int)rCode == (int)SharedEnums.REQUEST_CODE.NV4000)
                    {
                        this.mDeviceName = "NV4000";
                        this.mDeviceCode = DEVICE_CODE.NV4000;
                        break;
                    }

                    this.mDeviceName = "NV200";
                    if (this.mSeperatePayoutDevice)
                    {
                        this.mDeviceName = "SMART Payout";
                        this.mDeviceCode = DEVICE_CODE.SMART_PAYOUT;
                    }
                    break;

                case DEVICE_CODE.BV20_ST:
                    this.mDeviceName = "BV20ST";
                    break;

                case DEVICE_CODE.NV9_10_SD:
                case DEVICE_CODE.NV9_10_UK:
                    // Chooses by the first three characters of the firmware string, so firmware
                    // must have been read first and must be at least three characters long.
                    if (this.mFirmwareVersion.Substring(0, 3) == "NV1")
                    {
                        this.mDeviceName = "NV10";
                        break;
                    }
                    this.mDeviceName = "NV9";
                    break;

                case DEVICE_CODE.NV11_STACKLESS:
                    // Here the separate-payout flag changes only the name; the code stays
                    // NV11_STACKLESS either way.
                    if (this.mSeperatePayoutDevice)
                    {
                        this.mDeviceName = "NV11 Stackless";
                        this.mDeviceCode = DEVICE_CODE.NV11_STACKLESS;
                        break;
                    }
                    this.mDeviceName = "NV9 Stackless";
                    break;

                case DEVICE_CODE.NV11:
                    if (this.mSeperatePayoutDevice)
                    {
                        this.mDeviceName = "CBA11";
                        this.mDeviceCode = DEVICE_CODE.NV11;
                        break;
                    }
                    this.mDeviceName = "CBA9";
                    break;

                case DEVICE_CODE.NV12:
                    this.mDeviceName = "NV12";
                    this.mDeviceCode = DEVICE_CODE.NV12;
                    break;

                case DEVICE_CODE.BV50_ST:
                    this.mDeviceName = "BV50 ST";
                    break;

                case DEVICE_CODE.SH3:
                case DEVICE_CODE.SH3_ST:
                    this.mDeviceName = "SMART Hopper";
                    break;


                // For these codes a separate payout device takes precedence over ticket support,
                // and each branch also sets its own device code.
                case DEVICE_CODE.NV9_USB:
                    if (this.mSeperatePayoutDevice)
                    {
                        this.mDeviceName = "NV11";
                        this.mDeviceCode = DEVICE_CODE.NV11;
                    }
                    else if (mTicketSupport)
                    {
                        this.mDeviceName = "NV12";
                        this.mDeviceCode = DEVICE_CODE.NV12;
                    }
                    else 
                    {
                        mDeviceName = "NV9USB";
                    }
                    break;

                case DEVICE_CODE.NV10_USB:
                    this.mDeviceName = "NV10USB";
                    break;


                case DEVICE_CODE.NV9_PLUS:
                    if (this.mSeperatePayoutDevice)
                    {
                        this.mDeviceName = "NV11";
                        this.mDeviceCode = DEVICE_CODE.NV11_PLUS;
                    }
                    else if (mTicketSupport)
                    {
                        this.mDeviceName = "NV12";
                        this.mDeviceCode = DEVICE_CODE.NV12;
                    }
                    else 
                    {
                        mDeviceName = "NV9USB +";
                    }
                    break;

                case DEVICE_CODE.SH4:
                    // The name follows the request code; any other request code leaves the
                    // previous name in place.
                    switch (mRequestCode)
                    {
                        case REQUEST_CODE.SMART_HOPPER:
                            mDeviceName = "SMART Hopper";
                            break;

                        case REQUEST_CODE.SMART_COIN_SYSTEM:
                            mDeviceName = "SMART Coin System";
                            break;

                        case REQUEST_CODE.TWIN_COIN_SYSTEM:
                            mDeviceName = "Twin SMART Coin System";
                            break;
                    }
                    break;

                // Same order as the NV200 case: request code first, then the payout flag, with
                // some names differing.
                case DEVICE_CODE.NV200_HS:
                    rCode = mRequestCode;

                    if (rCode == REQUEST_CODE.BANKNOTE_PRINTER)
                    {
                        this.mDeviceName = "NV200 + SMART Ticket";
                        this.mDeviceCode = DEVICE_CODE.SMART_TICKET;
                        break;
                    }
                    if (rCode == REQUEST_CODE.TEBS)
                    {
                        this.mDeviceName = "TEBS HS";
                        this.mDeviceCode = DEVICE_CODE.TEBS;
                        break;
                    }
                    if (rCode == REQUEST_CODE.TEBS_PAYOUT)
                    {
                        this.mDeviceName = "TEBS + Payout";
                        this.mDeviceCode = DEVICE_CODE.TEBS_PAYOUT;
                        break;
                    }

                    this.mDeviceName = "NV200";
                    if (this.mSeperatePayoutDevice)
                    {
                        this.mDeviceName = "SMART Payout";
                        this.mDeviceCode = DEVICE_CODE.SMART_PAYOUT;
                    }
                    break;

                case DEVICE_CODE.NV9_ST:
                    if (this.mSeperatePayoutDevice)
                    {
                        this.mDeviceName = "NV11";
                        this.mDeviceCode = DEVICE_CODE.NV11_ST;
                    }
                    else if (mTicketSupport)
                    {
                        this.mDeviceName = "NV12";
                        this.mDeviceCode = DEVICE_CODE.NV12;
                    }
                    else 
                    {
                        mDeviceName = "NV9USB ST +";
                    }
                    break;

                // Same pattern again; here the payout branch sets its own device code.
                case DEVICE_CODE.NV200_ST:
                    rCode = mRequestCode;

                    if (rCode == REQUEST_CODE.BANKNOTE_PRINTER)
                    {
                        this.mDeviceName = "NV200 ST+ SMART Ticket";
                        this.mDeviceCode = DEVICE_CODE.SMART_TICKET;
                        break;
                    }
                    if (rCode == REQUEST_CODE.TEBS)
                    {
                        this.mDeviceName = "TEBS ST";
                        this.mDeviceCode = DEVICE_CODE.TEBS;
                        break;
                    }
                    if (rCode == REQUEST_CODE.TEBS_PAYOUT)
                    {
                        this.mDeviceName = "TEBS ST+ Payout";
                        this.mDeviceCode = DEVICE_CODE.TEBS_PAYOUT;
                        break;
                    }

                    this.mDeviceName = "NV200 ST";
                    if (this.mSeperatePayoutDevice)
                    {
                        this.mDeviceName = "SMART Payout";
                        this.mDeviceCode = DEVICE_CODE.SMART_PAYOUT_ST;
                    }
                    break;

                case DEVICE_CODE.NV10_PLUS:
                    mDeviceName = "NV10USB +";
                    break;

                case DEVICE_CODE.BULK_COIN:
                    this.mDeviceName = "BULK COIN Validator";
                    this.mDeviceCode = DEVICE_CODE.BULK_COIN;
                    break;

                case DEVICE_CODE.NV150:
                    this.mDeviceName = "NV150";
                    break;

                case DEVICE_CODE.NV201:
                    this.mDeviceName = "NV201";
                    break;

                default:
                    this.mDeviceName = "Unknown Device";
                    break;
                
            }
            // OK whatever branch was taken, including an unknown code.
            return SSP_COMMAND_RESPONSE.OK;
        }

        
        /// <summary>
        /// Reads the full firmware string through an expansion command and stores the ASCII text up
        /// to the first NUL in mFirmwareVersion and in the dataset.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetDeviceFirmware()
        {
            int num2;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            string str;

            System.Text.Encoding enc = System.Text.Encoding.ASCII;
            
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "GET FULL FIRMWARE";
            this.msspCommand.ParameterLength = 2;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x44;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }

                // Copies exactly ResponseDataLength bytes of the reply.
                byte[] y = new byte[this.msspCommand.ResponseDataLength];
                byte temp;

                num2 = 0;
                if (0 < this.msspCommand.ResponseDataLength)
                {
                    do
                    {
                        temp = this.msspCommand.ResponseData[num2];
                        y[num2] = temp;
                        num2++;
                    }
                    while (num2 < this.msspCommand.ResponseDataLength);
                }
                str = enc.GetString(y);
                this.mFirmwareVersion = str;
                if(str.Contains("\0"))
                {
                    this.mFirmwareVersion = this.mFirmwareVersion.Substring(0,this.mFirmwareVersion.IndexOf('\0'));
                }
                this.mDataset.Firmware = this.mFirmwareVersion;
                return sSP_COMMAND_RESPONSE;
            }
            sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.FAIL;
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// Asks for one reading with the sensor's index, both gains, the divide flag and the phase
        /// delay as two little-endian bytes; PhaseDelay 300 goes out as 0x2C, 0x01.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetSensorReading(Sensor.DeviceSensor sens)
        {
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ SENSOR";
            this.msspCommand.ParameterLength = 9;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x13;
            this.msspCommand.ParameterData[2] = 5;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            int num2;
            byte bLo;
            byte bHi;
            int num3;
            byte num4;
            byte num5;
            byte index = (byte)sens.SensorIndex;
            this.msspCommand.ParameterData[3] = index;
            num5 = (byte)sens.Gain1;
            this.msspCommand.ParameterData[4] = num5;
            num4 = (byte)sens.Gain2;
            this.msspCommand.ParameterData[5] = num4;
            num3 = (sens.GainDivide)?1:0;
            this.msspCommand.ParameterData[6] = (byte)num3;
            bLo = (byte)sens.PhaseDelay;
            this.msspCommand.ParameterData[7] = bLo;

            bHi = (byte)(sens.PhaseDelay >> 0x08);
            this.msspCommand.ParameterData[8] = bHi;


            if (this.msspComms.SendCommand(this.msspCommand))
            {
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                // Reply byte 4 gives the width: 1 or 0xCC mean a single byte, 2 means two bytes
                // little-endian, and anything else stores 0.
                if ((this.msspCommand.ResponseData[4] == 1) || (this.msspCommand.ResponseData[4] == 0xcc))
                {
                    sens.Reading = this.msspCommand.ResponseData[0];
                }
                else if (this.msspCommand.ResponseData[4] == 2)
                {
                    num2 = this.msspCommand.ResponseData[1] * 0x100;
                    sens.Reading = this.msspCommand.ResponseData[0] + num2;
                }
                else
                {
                    sens.Reading = 0;
                }
            }
            else
            {
                sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.FAIL;
            }
            return sSP_COMMAND_RESPONSE;
        }

        public void CloseCom()
        {
            // The close event is raised after the port has been closed.
            this.msspComms.ClosePort();
            raise_NewComsCloseEvent(this);
        }

        /// <summary>
        /// Full setup chain. The order matters: keys and SYNC come before any encrypted command,
        /// firmware before the device code (the name choice reads it), the device code before the
        /// dataset, setup and key reads (they branch on the codes), and the serial number before
        /// the ID string is built.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetDeviceInfo()
        {
            mDeviceSetupStatus = DEVICE_SETUP_STATUS.VERSION_DATA;

            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;

            
            string str;
            bool eSSPState = this.msspCommand.ESSPCommand;
            this.msspCommand.ESSPCommand = false;


            // Same rule as in GetDeviceData: FAIL always aborts, and another non-OK result aborts
            // only when encryption was requested.
            sSP_COMMAND_RESPONSE = this.DoDeviceKeyExchange();
            if (sSP_COMMAND_RESPONSE == SSP_COMMAND_RESPONSE.FAIL)
            {
                return SSP_COMMAND_RESPONSE.FAIL;
            }
            else if ((sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK) && (eSSPState == true ))
            {
                return sSP_COMMAND_RESPONSE;
            }
            if (!this.TestConnection())
            {
                return SSP_COMMAND_RESPONSE.FAIL;
            }
            this.msspCommand.ESSPCommand = eSSPState;


            sSP_COMMAND_RESPONSE = this.GetDeviceFirmware();
            if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
            {
                return sSP_COMMAND_RESPONSE;
            }
            this.mDataset.Firmware = this.mFirmwareVersion;
            // Firmware that contains this marker skips identification. Fixed codes, name, type and
            // request code are set, and the method returns OK with the setup status left at
            // VERSION_DATA.
            if (this.mFirmwareVersion.Contains("DA3"))
            {
                mBaseDeviceCode = DEVICE_CODE.DA3;
                this.mDeviceCode = DEVICE_CODE.DA3;
                this.mSerialNumber = 0;
                this.mDeviceName = "DA3";
                this.mDeviceType = "DA3 Programming Unit";
                this.mRequestCode = REQUEST_CODE.DA_PROGRAMMING_UNIT;
            }
            else
            {
                sSP_COMMAND_RESPONSE = this.SetHighestProtocolVersion();
                if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }

                sSP_COMMAND_RESPONSE = this.GetDeviceCode();
                if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                else
                {
                    DEVICE_CODE dType;

                    // The dataset read is skipped for the NVR280 base code.
                    if (this.mBaseDeviceCode != DEVICE_CODE.NVR280)
                    {
                        sSP_COMMAND_RESPONSE = this.GetDeviceDataset();
                        if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                        {
                            return sSP_COMMAND_RESPONSE;
                        }
                    }
                    // Tags the session log with the name GetDeviceCode chose.
                    this.msspComms.GetSSP().SSPLog.Device = mDeviceName;

                    dType = mBaseDeviceCode;
                    switch (dType )
                    {
                        case DEVICE_CODE.NVR280:
                        case DEVICE_CODE.NV12:
                            // Base codes NVR280 and NV12 get one fixed option set instead of a
                            // setup read; that result is not checked.
                            this.GetNV12DeviceSetup();
                            break;
                        default:
                            sSP_COMMAND_RESPONSE = this.GetDeviceSetup();
                            if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                            {
                                return sSP_COMMAND_RESPONSE;
                            }
                            break;
                    }

                    sSP_COMMAND_RESPONSE = this.GetDeviceSerialNumber();
                    if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                    {
                        return sSP_COMMAND_RESPONSE;
                    }
                    else
                    {
                        
                        mDeviceSetupStatus = DEVICE_SETUP_STATUS.SENSOR_DATA;
                        
                        // The interface name and key reads are best effort; their results are not
                        // checked.
                        this.GetLastInterfaceName();
                        this.GetDeviceKeys();

                        // Request codes with storage must also return stored levels and routes; a
                        // failure there is returned and stops setup.
                        switch (mRequestCode)
                        {
                            case REQUEST_CODE.SMART_HOPPER:
                            case REQUEST_CODE.BULK_COIN:
                            case REQUEST_CODE.SMART_PAYOUT:
                            case REQUEST_CODE.NOTE_FLOAT:
                            case REQUEST_CODE.SMART_COIN_SYSTEM:
                            case REQUEST_CODE.TWIN_COIN_SYSTEM:
                            case REQUEST_CODE.TEBS_PAYOUT:
                                if ((sSP_COMMAND_RESPONSE = this.GetStoredLevels()) != SSP_COMMAND_RESPONSE.OK)
                                {
                                    return sSP_COMMAND_RESPONSE;
                                }
                                if ((sSP_COMMAND_RESPONSE = this.GetRoutes()) != SSP_COMMAND_RESPONSE.OK)
                                {
                                    return sSP_COMMAND_RESPONSE;
                                }
                                break;
                        }

                        dType = mDeviceCode;
                        switch (dType)
                        {
                            case DEVICE_CODE.TEBS:
                            case DEVICE_CODE.TEBS_PAYOUT:
                                // The TEBS and TEBS_PAYOUT codes read the barcode, then
                                // transaction data only if that worked. Neither can stop setup,
                                // but the transaction-data result becomes the return value.
                                if (this.GetCashbagBarcode() == SSP_COMMAND_RESPONSE.OK)
                                {
                                    sSP_COMMAND_RESPONSE = this.GetTEBSTransactionData();
                                }
                                break;
                        }
                        str = " ";
                        // The ID joins port, name and serial number with single spaces, so port X,
                        // name Y and serial 123456 give "X Y 123456".
                        this.mDeviceID = this.mPortName + str + this.mDeviceName + str + this.mSerialNumber;
                        mDeviceSetupStatus = DEVICE_SETUP_STATUS.IDLE;
                    }
                }
            }
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// Replaces the interface options with a single SSP entry for the current codes; always
        /// returns OK.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetNV12DeviceSetup()
        {
            this.mNumberOfInterfaceOptions = 1;
            this.mProductOptions = new ProductOptions[1];
            this.mProductOptions[0] = new ProductOptions("SSP", this.mDeviceCode, (SharedEnums.REQUEST_CODE)mRequestCode);
            return SSP_COMMAND_RESPONSE.OK;
        }

        /// <summary>
        /// Runs the key exchange with encryption off. It takes fresh values from meSSP, sends SYNC,
        /// then three 8-byte values from mKeys[0], [1] and [2], and reads the device's 8-byte reply
        /// into mKeys[4]. After full success it rebuilds the host key, resets the packet count and
        /// installs the new key in the shared command.
        /// </summary>
        public SSP_COMMAND_RESPONSE DoDeviceKeyExchange() 
        {
            int num2;
            int num3;
            int num4;
            int num5;
            int num7;
            int num8;
            ulong[] numArray;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            
            ulong num9;
            byte num10;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE2;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE3;
            byte num11;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE4;
            byte num12;

            // Captures the encryption setting before clearing it, so the success path can put it
            // back.
            bool eSSPState = this.msspCommand.ESSPCommand;
            this.msspCommand.ESSPCommand = false;
            this.mKeys = meSSP.GetKeyData();
            this.msspCommand.CommandHeader = 0x11;
            this.msspCommand.CommandName = "SYNC";
            
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                this.msspCommand.CommandHeader = 0x4a;
                this.msspCommand.CommandName = "";
                this.msspCommand.ParameterLength = 8;
                num7 = 0;
                num3 = 0;
                // Each value goes out little-endian: shifts of 0 to 56 in steps of 8 put the
                // lowest byte first, so 0x0102 is sent as 02 01 00 00 00 00 00 00.
                do
                {
                    num12 = (byte)(this.mKeys[0] >> num3);
                    this.msspCommand.ParameterData[num7] = num12;
                    num7++;
                    num3 += 8;
                }
                while (num3 < 0x40);
                if (this.msspComms.SendCommand(this.msspCommand))
                {
                    sSP_COMMAND_RESPONSE2 = this.msspCommand.GenericResponse;
                    if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                    {
                        return sSP_COMMAND_RESPONSE2;
                    }
                    this.msspCommand.CommandHeader = 0x4b;
                    this.msspCommand.CommandName = "SET MODULUS";
                    this.msspCommand.ParameterLength = 8;
                    num8 = 0;
                    num2 = 0;
                    do
                    {
                        num11 = (byte)(this.mKeys[1] >> num2);
                        this.msspCommand.ParameterData[num8] = num11;
                        num8++;
                        num2 += 8;
                    }
                    while (num2 < 0x40);
                    if (this.msspComms.SendCommand(this.msspCommand))
                    {
                        sSP_COMMAND_RESPONSE3 = this.msspCommand.GenericResponse;
                        if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                        {
                            return sSP_COMMAND_RESPONSE3;
                        }
                        this.msspCommand.CommandHeader = 0x4c;
                        this.msspCommand.CommandName = "REQUEST KEY EXCHANGE";
                        this.msspCommand.ParameterLength = 8;
                        num4 = 0;
                        num5 = 0;
                        do
                        {
                            num10 = (byte)(this.mKeys[2] >> num5);
                            this.msspCommand.ParameterData[num4] = num10;
                            num4++;
                            num5 += 8;
                        }
                        while (num5 < 0x40);
                        if (this.msspComms.SendCommand(this.msspCommand))
                        {
                            sSP_COMMAND_RESPONSE4 = this.msspCommand.GenericResponse;
                            if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                            {
                                return sSP_COMMAND_RESPONSE4;
                            }
                            // The slot is cleared before the reply bytes are added into it.
                            this.mKeys[4] = 0;
                            num7 = 0;
                            num3 = 0;
                            do
                            {
                                // The reply is rebuilt the same way, lowest byte first.
                                num9 = ((ulong)this.msspCommand.ResponseData[num7]) << num3;
                                numArray = this.mKeys;
                                numArray[4] += num9;
                                num7++;
                                num3 += 8;
                            }
                            while (num3 < 0x40);

                            // The host key is rebuilt only after the device reply has been stored
                            // in mKeys[4].
                            this.mNewKeys.SetSSPInterKey(this.meSSP.CreateSSPHostEncryptionKey());
                            // The packet count is reset at the moment the new key is installed in
                            // the command.
                            this.msspComms.ResetPacketCount();
                            this.mNewKeys.SlaveKey = BitConverter.GetBytes(this.mKeys[6]);
                            this.msspCommand.Command_SSPKey = this.mNewKeys.GetESSPKey();

                            
                            // Restores the setting captured on entry. Every failure path returns
                            // with encryption off.
                            this.msspCommand.ESSPCommand = eSSPState;
                            return sSP_COMMAND_RESPONSE4;
                        }
                        return SSP_COMMAND_RESPONSE.FAIL;
                    }
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                return SSP_COMMAND_RESPONSE.FAIL;
            }
            else
            {
                return SSP_COMMAND_RESPONSE.FAIL;
            }
        }

        public SSP_COMMAND_RESPONSE ResetEncryptionKey()
        {
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            this.msspCommand.CommandHeader = 0x61;
            this.msspCommand.CommandName = "RESET ESSP KEY";
            this.msspCommand.ParameterLength = 0;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
            }
            else
            {
                sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.FAIL;
            }
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// Collects one note's read data into a new banknote object. It sends DISABLE with a
        /// timeout of 9000, reads the data per sensor (AT) or per channel (MAC), marks a new note,
        /// and raises NewDeviceState with DATA_COLLECTED and then NewData.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetNoteReadData()
        {
            int index;
            int num2;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            int num3;
            int num4;
            banknote banknote1 = new banknote();
            this.mBankNote = banknote1;
            banknote1.SerialNumber = (int)this.mSerialNumber;
            this.mBankNote.DeviceName = this.mDeviceName;

            int num5 = mCollectSize;
            // A collect size of 0 falls back to 1000 bytes.
            int num6 = (num5 != 0) ? num5 : 0x3e8; //1000  

            int index1=num6;

            // CollectLength is set before SetReadData, so the buffer it prepares has that length.
            this.mBankNote.CollectLength = index1;
            this.mBankNote.SetReadData();
            this.mBankNote.SectionSize = 50;
            this.msspCommand.TimeOut = 9000;
            this.msspCommand.CommandHeader = 9;
            this.msspCommand.CommandName = "DISABLE";
            this.msspCommand.ParameterLength = 0;


           
            if (!this.msspComms.SendCommand(this.msspCommand))
            {
                return SSP_COMMAND_RESPONSE.FAIL;
            }
            sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
            if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
            {
                return sSP_COMMAND_RESPONSE;
            }
            if (this.mCollectType == COLLECT_TYPE.AT)
            {
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "GET NOTE LENGTH DATA";
                this.msspCommand.ParameterLength = 3;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 0x62;
                this.msspCommand.ParameterData[2] = 2;
                if (!this.msspComms.SendCommand(this.msspCommand))
                {
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }

                // ReadLength comes from a little-endian length in reply bytes 0-1.
                num4 = this.msspCommand.ResponseData[1] * 0x100;                  
                
                this.mBankNote.ReadLength = this.msspCommand.ResponseData[0] + num4;
                // The same expansion command is reused with the third byte switched to 1 and a
                // fourth byte naming the sensor. Each type-10 sensor supplies 50 bytes, packed one
                // after another, so the second such sensor starts at offset 50.
                this.msspCommand.ParameterLength = 4;
                this.msspCommand.ParameterData[2] = 1;
                num3 = 0;
                for (num2 = 0; num2 < this.mNumberOfSensors; num2++)
                {
                    if (this.mDevSensor[num2].SensorType == 10)
                    {
                        this.msspCommand.ParameterData[3] = (byte)num2;
                        if (!this.msspComms.SendCommand(this.msspCommand))
                        {
                            return SSP_COMMAND_RESPONSE.FAIL;
                        }
                        sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                        if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                        {
                            return sSP_COMMAND_RESPONSE;
                        }
                        for (index = 0; index < 50; index++)
                        {
                            this.mBankNote.ReadData[num3 + index] = this.msspCommand.ResponseData[index];
                        }
                        num3 += 50;
                    }
                }
            }
            if (this.mCollectType == COLLECT_TYPE.MAC)
            {
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "EXPANSION";
                this.msspCommand.ParameterLength = 3;
                this.msspCommand.ParameterData[0] = 5; 
                this.msspCommand.ParameterData[1] = 0x51;


                // MAC collection first zeroes the whole collect area, then reads channels 0-17
                // except 0, 1, 10 and 11.
                for (index = 0; index < this.mCollectSize; index++)
                {
                    this.mBankNote.ReadData[index] = 0;
                }
                num4 = 0;
                for (num2 = 0; num2 < 0x12; num2++)
                {
                    switch (num2)
                    {
                        case 0:
                        case 1:
                        case 10:
                        case 11:
                            continue;
                    }
                    this.msspCommand.ParameterData[2] = (byte)num2;
                    if (!this.msspComms.SendCommand(this.msspCommand))
                    {
                        return SSP_COMMAND_RESPONSE.FAIL;
                    }
                    sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                    if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                    {
                        return sSP_COMMAND_RESPONSE;
                    }

                    if (num2 == 2)
                    {
                        // Channel 2's reply sets ReadLength to its data length minus one, and
                        // every channel from then on copies that many bytes.
                        this.mBankNote.ReadLength = ((int)this.msspCommand.ResponseDataLength) - 1;
                    }

                    for (index1 = 0; index1 < this.mBankNote.ReadLength; index1++)
                    {
                        this.mBankNote.ReadData[num4 + index1] = this.msspCommand.ResponseData[index1];
                    }

                    // Each channel takes a 50-byte slot whatever ReadLength is; the 14 channels
                    // read start at offsets 0 to 650.
                    num4 += 50;
                }
            }
            // Set before the events are raised, so handlers see the flag.
            this.mNewNoteCollected = true;

            DeviceState dState = new DeviceState();
            
            dState.State = DEVICE_STATE.DATA_COLLECTED;

            
            NewDeviceStateHandler handle3 = this.NewDeviceState;
            if (handle3 != null)
            {
                handle3(dState);
            }


            NewDataEventHandler handler1 = this.NewData;
            if (handler1 != null)
            {
                handler1(this);
            }

            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// Checks a firmware file held in memory and starts DownloadThreadProc on a new thread. It
        /// returns at once with the shared status, which the worker keeps updating; COMS_FAIL and
        /// NOT_MELMELIN_FILE come back without a thread.
        /// </summary>
        public DownloadStatus DownloadUpdateFile(byte[] downloadData)
        {
            int index;
            mdownStat = new DownloadStatus();
            int num2;
            uint num3;
            int num4;
            ushort num5;
            Thread thread1 = new Thread(new ThreadStart(DownloadThreadProc));
            // The data is copied, so the caller may reuse its array while the worker runs.
            this.mDownloadfileData = new byte[downloadData.Length];

            index = 0;
            if (0 < downloadData.Length)
            {
                do
                {
                    this.mDownloadfileData[index] = downloadData[index];
                    index++;
                }
                while (index < downloadData.Length);
            }
            if (!this.TestConnection())
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return this.mdownStat;
            }

            byte[] Downloadfile = this.mDownloadfileData;
            // Files shorter than the 128-byte header are turned away before any header byte is
            // read.
            if (Downloadfile.Length < 0x80)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
                return this.mdownStat;
            }
            // The first three bytes must match a fixed signature.
            if (((Downloadfile[0] == 0x49) && (Downloadfile[1] == 0x54)) && (Downloadfile[2] == 0x4c))
            {
                this.mNumCurBytes = 0;
                num4 = 0;
                num3 = 0;
                num2 = 0x18;
                do
                {
                    // The update size is big-endian in bytes 17-20: 00 01 00 00 gives 65536.
                    num3 = (((uint)Downloadfile[num4 + 0x11]) << num2) + num3;
                    this.mNumCurBytes = num3;
                    num4++;
                    num2 -= 8;
                }
                while (num2 > -8);
                // The block size is big-endian in bytes 62-63; 0 means 4096.
                num5 = (ushort)((Downloadfile[0x3e] * 0x100) + Downloadfile[0x3f]);
                this.mDBlockSize = num5;
                if (num5 == 0)
                {
                    this.mDBlockSize = 0x1000;
                }
                // Block counts round up: 65536 bytes at 4096 per block make 16 blocks, and 65537
                // make 17.
                this.mdownStat.TotalDownloadBlocks = (int)(num3 / this.mDBlockSize);

                this.mdownStat.CurrentDownloadBlock = 0;
                this.mdownStat.TotalRamBlocks = 0;
                this.mdownStat.CurrentRamBlock = 0;
                if ((this.mNumCurBytes % this.mDBlockSize) != 0)
                {
                    DownloadStatus downStat1 = this.mdownStat;
                    downStat1.TotalDownloadBlocks += 1;
                }
                this.mdownStat.Status = DOWNLOAD_STATUS.READY_FOR_DOWNLOAD;
                // The status is set before the thread starts, so the first value the caller sees
                // is READY_FOR_DOWNLOAD.
                thread1.Start();
                return this.mdownStat;
            }
            this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
            return this.mdownStat;
        }

        /// <summary>
        /// Same checks for a file on disk. The connection is tested before the file is opened, a
        /// missing file throws from File.Open, and a read that hits end of stream gives
        /// FILE_IO_ERROR with the reader closed by the finally block.
        /// </summary>
        public DownloadStatus DownloadUpdateFile(string szFilname)
        {
            int num;
            uint num2;
            int num3;
            BinaryReader reader;
            ushort num4;
            int num5;
            byte[] downloadfileData;
            DownloadStatus downStat1 = new DownloadStatus();
            this.mdownStat = downStat1;

            Thread thread1 = new Thread(new ThreadStart(DownloadThreadProc));
            if (!this.TestConnection())
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return this.mdownStat;
            }
            reader = new BinaryReader(File.Open(szFilname, FileMode.Open, FileAccess.Read));
            num5 = (int)reader.BaseStream.Length;
            this.mDownloadfileData = new byte[num5];
            try
            {
                reader.Read(this.mDownloadfileData, 0, num5);
            }
            catch (EndOfStreamException)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.FILE_IO_ERROR;
                return this.mdownStat;
            }
            finally
            {
                reader.Close();
            }
            downloadfileData = this.mDownloadfileData;
            
            if (downloadfileData.Length < 0x80)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
                return this.mdownStat;
            }
            if (((downloadfileData[0] == 0x49) && (downloadfileData[1] == 0x54)) && (downloadfileData[2] == 0x4c))
            {
                this.mNumCurBytes = 0;
                num3 = 0;
                num2 = 0;
                num = 0x18;
                do
                {
                    num2 = (((uint)downloadfileData[num3 + 0x11]) << num) + num2;
                    this.mNumCurBytes = num2;
                    num3++;
                    num -= 8;
                }
                while (num > -8);
                num4 = (ushort)((downloadfileData[0x3e] * 0x100) + downloadfileData[0x3f]);
                this.mDBlockSize = num4;
                if (num4 == 0)
                {
                    this.mDBlockSize = 0x1000;
                }
                this.mdownStat.TotalDownloadBlocks = (int)(num2 / this.mDBlockSize);
                this.mdownStat.CurrentDownloadBlock = 0;
                this.mdownStat.TotalRamBlocks = 0;
                this.mdownStat.CurrentRamBlock = 0;
                if ((this.mNumCurBytes % this.mDBlockSize) != 0)
                {
                    DownloadStatus downStat2 = this.mdownStat;
                    downStat2.TotalDownloadBlocks += 1;
                }
                this.mdownStat.Status = DOWNLOAD_STATUS.READY_FOR_DOWNLOAD;
                thread1.Start();
                return this.mdownStat;
            }
            this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
            return this.mdownStat;
        }

        /// <summary>
        /// Worker for a full firmware update: PROGRAM, the 128-byte header, the RAM loader in
        /// 128-byte blocks at download speed, a checksum check, reopening the port, a one-byte
        /// handshake, the header again, then the update code in blocks each confirmed by an XOR
        /// checksum. Most failures set a Status value and put the link back into packet mode at
        /// 9600.
        /// </summary>
        public void DownloadThreadProc()
        {
            byte[] y;
            byte num2;
            uint index;
            uint num4;
            byte[] downloadfileData;
            int fileLength;
            int num3;
            uint num6;
            uint num7;
            int num9;
            int num10;
            uint num8 = 0;
            index = 0;
            downloadfileData = this.mDownloadfileData;
            do
            {
                // The RAM loader length is big-endian in bytes 7-10: a shift of (3 - index) * 8
                // gives 24, 16, 8 and 0.
                num8 = (((uint)downloadfileData[(int)index + 7]) << ((3 - ((int)index)) << 3)) + num8;
                index++;
            }
            while (index < 4u);

            // The loader must fit after the 128-byte header.
            if (num8 > (downloadfileData.Length - 0x80))
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
                return;
            }

            this.msspCommand.CommandHeader = 11;
            this.msspCommand.CommandName = "PROGRAM";
            this.msspCommand.ParameterLength = 1;
            this.msspCommand.ParameterData[0] = 3;
            if (!this.msspComms.SendCommand(this.msspCommand))
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return;
            }
            if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.PROGRAM_COMMAND_FAIL;
                return;
            }

            // The custom speed is written big-endian into header bytes 68-71 before the header is
            // sent, so the device gets the new rate. BitConverter returns little-endian bytes on a
            // little-endian machine, which is why the indices run backwards.
            if (this.mUseCustomSpeed)
            {
                byte[] y1 = BitConverter.GetBytes(this.mCustomComSpeed);
                this.mDownloadfileData[0x44] = y1[3];
                this.mDownloadfileData[0x45] = y1[2];
                this.mDownloadfileData[0x46] = y1[1];
                this.mDownloadfileData[0x47] = y1[0];
            }
            this.msspCommand.ParameterLength = 0x7f;
            // Header byte 0 becomes the command header and bytes 1-127 become the 127 parameters.
            this.msspCommand.CommandHeader = this.mDownloadfileData[0];

            index = 0;
            do
            {
                y = this.mDownloadfileData;
                this.msspCommand.ParameterData[index] = y[index + 1];
                index++;
            }
            while (index < 0x7f);

            if (!this.msspComms.SendCommand(this.msspCommand))
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return;
            }
            if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.HEADER_FAIL;
                return;
            }

            // Whole RAM blocks are loader length / 128: a 1000-byte loader makes 7 blocks with 104
            // bytes left over.
            this.mdownStat.TotalRamBlocks = ((int)num8) >> 7;
            this.mdownStat.CurrentRamBlock = 0;
            this.mdownStat.Status = DOWNLOAD_STATUS.RAM_FILE_UPDATE;
            // Speed defaults to 38400. The header's speed at bytes 68-71 is used when byte 5 and
            // byte 6 both differ from the two values checked, and 0 there falls back to 38400.
            num4 = 0x9600;
            y = this.mDownloadfileData;
            if ((y[5] != 0x15) && (y[6] != 20))
            {
                num4 = 0;
                num3 = 0;
                num9 = 0x18;
                do
                {
                    num4 = (((uint)y[num3 + 0x44]) << num9) + num4;
                    num3++;
                    num9 -= 8;
                }
                while (num9 > -8);

                if (num4 == 0)
                {
                    num4 = 0x9600;
                }
            }
            if (this.mUseCustomSpeed)
            {
                num4 = this.mCustomComSpeed;
            }
            this.msspComms.GetSSP().GetSerialPort().BaudRate = (int)num4;
            // Bulk mode switches the link from packet framing to raw bytes; the input buffer is
            // cleared so only the device's reply to this transfer is seen.
            this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.BULK_DATA;
            this.msspComms.GetSSP().NewResponse = false;
            this.msspComms.GetSSP().GetSerialPort().DiscardInBuffer();
            Thread.Sleep(50);
            y = new byte[0x80];
            num2 = 0;
            this.mdownStat.CurrentRamBlock = 0;

            while (this.mdownStat.CurrentRamBlock < this.mdownStat.TotalRamBlocks)
            {
                for (fileLength = 0; fileLength < 0x80; fileLength++)
                {
                    // Block k is read from offset (k + 1) * 128, past the header, and each byte is
                    // folded into a running XOR checksum.
                    y[fileLength] = this.mDownloadfileData[fileLength + ((this.mdownStat.CurrentRamBlock + 1) * 0x80)];
                    num2 = (byte)(y[fileLength] ^ num2);
                }
                this.msspComms.GetSSP().GetSerialPort().Write(y, 0, 0x80);
                this.mdownStat.CurrentRamBlock = this.mdownStat.CurrentRamBlock + 1;
            }
            // The loader bytes beyond the last whole block go out as one short write; with 1000
            // bytes that is 104 bytes from offset 1024.
            num7 = num8 & 0x7f;
            if (num7 != 0)
            {
                for (num6 = 0; num6 < num7; num6++)
                {
                    y[num6] = this.mDownloadfileData[num6 + ((uint)((this.mdownStat.CurrentRamBlock + 1) * 0x80))];
                    num2 = (byte)(y[num6] ^ num2);
                }
                this.msspComms.GetSSP().GetSerialPort().Write(y, 0, (int)num7);
            }
            fileLength = Module1.clock();
            // Busy-waits for a reply without sleeping. With integer division it gives up once the
            // elapsed clock reaches 11000 units.
            while (!this.msspComms.GetSSP().NewResponse)
            {
                if (((Module1.clock() - fileLength) / 0x3e8) > 10)
                {
                    this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                    this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                    this.mdownStat.Status = DOWNLOAD_STATUS.RAM_CHECKSUM_TIMEOUT;
                    return;
                }
            }
            // The device must reply with the same XOR of all loader bytes.
            if (this.msspComms.GetSSP().ResponseDataBuffer[0] != num2)
            {
                this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                this.mdownStat.Status = DOWNLOAD_STATUS.RAM_CHECKSUM_FAIL;
                return;
            }

            this.mdownStat.Status = DOWNLOAD_STATUS.WAIT_FOR_RAM_START;
            // Waits before reopening the port.
            Thread.Sleep(0x7d0);
            this.msspComms.GetSSP().GetSerialPort();
            SerialPort.GetPortNames();

            try
            {
                if (!this.msspComms.GetSSP().OpenCom())
                {
                    this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                    this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                    this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_CODE_TIMEOUT;
                    return;
                }
                this.msspComms.GetSSP().NewResponse = false;
                this.msspComms.GetSSP().GetSerialPort().DiscardInBuffer();
                // The handshake byte is taken from header byte 6, and the device must answer 50.
                y[0] = this.mDownloadfileData[6];
                this.msspComms.GetSSP().GetSerialPort().Write(y, 0, 1);
                fileLength = Module1.clock();
                while (!this.msspComms.GetSSP().NewResponse)
                {
                    Thread.Sleep(0);
                    // Shorter limit: it gives up once the quotient passes 1, that is at 2000 clock
                    // units.
                    if (((Module1.clock() - fileLength) / 0x3e8) > 1)
                    {
                        this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                        this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                        this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_CODE_TIMEOUT;
                        return;
                    }
                }
                if (this.msspComms.GetSSP().ResponseDataBuffer[0] != 50)
                {
                    this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                    this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                    this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_CODE_RETURN_FAIL;
                    return;
                }
                this.msspComms.GetSSP().NewResponse = false;
                this.msspComms.GetSSP().GetSerialPort().DiscardInBuffer();
                // The raw 128-byte header is sent again, now as bulk data.
                this.msspComms.GetSSP().GetSerialPort().Write(this.mDownloadfileData, 0, 0x80);
                fileLength = Module1.clock();
                while (!this.msspComms.GetSSP().NewResponse)
                {
                    Thread.Sleep(0);
                    if (((Module1.clock() - fileLength) / 0x3e8) > 1)
                    {
                        this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                        this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                        this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_HEADER_TIMEOUT;
                        return;
                    }
                }
                if (this.msspComms.GetSSP().ResponseDataBuffer[0] != 50)
                {
                    this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                    this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                    this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_HEADER_FAIL;
                    return;
                }

                this.mdownStat.Status = DOWNLOAD_STATUS.UPDATING;
                // The update code starts right after the loader, at 128 + loader length.
                num3 = (int)num8 + 0x80;
                this.mdownStat.CurrentDownloadBlock = 0;
                while (this.mdownStat.CurrentDownloadBlock < this.mdownStat.TotalDownloadBlocks)
                {
                    this.msspComms.GetSSP().NewResponse = false;
                    this.msspComms.GetSSP().GetSerialPort().DiscardInBuffer();
                    num2 = 0;
                    // Each download block is 32 writes of 128 bytes, 4096 bytes in all, whatever
                    // mDBlockSize holds. The XOR covers all 4096 bytes and is sent as a single
                    // byte.
                    for (num10 = 0; num10 < 0x20; num10++)
                    {
                        for (num9 = 0; num9 < 0x80; num9++)
                        {
                            // Update data that ends inside its last block is sent padded with
                            // zeros to the whole block.
                            y[num9] = num3 < this.mDownloadfileData.Length ? this.mDownloadfileData[num3] : (byte)0;
                            num3++;
                            num2 = (byte)(y[num9] ^ num2);
                        }
                        this.msspComms.GetSSP().GetSerialPort().Write(y, 0, 0x80);
                    }
                    y[0] = num2;
                    this.msspComms.GetSSP().GetSerialPort().Write(y, 0, 1);

                    fileLength = Module1.clock();
                    while (!this.msspComms.GetSSP().NewResponse)
                    {
                        Thread.Sleep(0);
                        // Each block waits until the quotient passes 2, that is 3000 clock units.
                        if (((Module1.clock() - fileLength) / 0x3e8) > 2)
                        {
                            this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                            this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                            this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_SECTION_TIMEOUT;
                            return;
                        }
                    }
                    // A mismatched echo stops the transfer at the current block;
                    // CurrentDownloadBlock shows how far it got.
                    if (this.msspComms.GetSSP().ResponseDataBuffer[0] != num2)
                    {
                        this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                        this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                        this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_SECTION_CHECKSUM_FAIL;
                        return;
                    }

                    this.mdownStat.CurrentDownloadBlock = this.mdownStat.CurrentDownloadBlock + 1;
                }
            }
            catch (IOException)
            {
                // Port errors in the second phase close the port and report COMS_FAIL without
                // resetting the speed or data mode.
                this.msspComms.GetSSP().CloseCom();
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return;
            }
            // On success the link goes back to packet mode at 9600 and the port is closed, so the
            // caller must reopen it before sending further commands.
            this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
            this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
            this.msspComms.ClosePort();
            this.mdownStat.Status = DOWNLOAD_STATUS.COMPLETE;
        }

        /// <summary>
        /// Same checks as DownloadUpdateFile, but it starts DownloadRamThreadProc, which only loads
        /// and checks the RAM part.
        /// </summary>
        public DownloadStatus DownloadRamFile(byte[] downloadData)
        {
            int index;
            mdownStat = new DownloadStatus();
            int num2;
            uint num3;
            int num4;
            ushort num5;
            Thread thread1 = new Thread(new ThreadStart(DownloadRamThreadProc));
            mDownloadfileData = new byte[downloadData.Length];

            index = 0;
            if (0 < downloadData.Length)
            {
                do
                {
                    byte temp1 = downloadData[index];
                    this.mDownloadfileData[index] = temp1;
                    index++;
                }
                while (index < downloadData.Length);
            }
            if (!this.TestConnection())
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return this.mdownStat;
            }

            byte[] Downloadfile = this.mDownloadfileData;
            if (Downloadfile.Length < 0x80)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
                return this.mdownStat;
            }
            if (((Downloadfile[0] == 0x49) && (Downloadfile[1] == 0x54)) && (Downloadfile[2] == 0x4c))
            {
                this.mNumCurBytes = 0;
                num4 = 0;
                num3 = 0;
                num2 = 0x18;
                do
                {
                    num3 = (((uint)Downloadfile[num4 + 0x11]) << num2) + num3;
                    this.mNumCurBytes = num3;
                    num4++;
                    num2 -= 8;
                }
                while (num2 > -8);
                num5 = (ushort)((Downloadfile[0x3e] * 0x100) + Downloadfile[0x3f]);
                this.mDBlockSize = num5;
                if (num5 == 0)
                {
                    this.mDBlockSize = 0x1000;
                }
                this.mdownStat.TotalDownloadBlocks = (int)(num3 / this.mDBlockSize);
                this.mdownStat.CurrentDownloadBlock = 0;
                this.mdownStat.TotalRamBlocks = 0;
                this.mdownStat.CurrentRamBlock = 0;
                if ((this.mNumCurBytes % this.mDBlockSize) != 0)
                {
                    DownloadStatus downStat1 = this.mdownStat;
                    downStat1.TotalDownloadBlocks += 1;
                }
                this.mdownStat.Status = DOWNLOAD_STATUS.READY_FOR_DOWNLOAD;
                thread1.Start();
                return this.mdownStat;
            }
            this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
            return this.mdownStat;
        }

        /// <summary>
        /// File variant of the RAM download. File.Open is called with FileMode.Open only, which
        /// also asks for write access.
        /// </summary>
        public DownloadStatus DownloadRamFile(string szFilname)
        {
            int num;
            uint num2;
            int num3;
            BinaryReader reader;
            ushort num4;
            int num5;
            byte[] downloadfileData;
            DownloadStatus stat1 = new DownloadStatus();
            this.mdownStat = stat1;

            Thread thread1 = new Thread(new ThreadStart(DownloadRamThreadProc));
            if (!this.TestConnection())
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return this.mdownStat;
            }
            reader = new BinaryReader(File.Open(szFilname, FileMode.Open));
            num5 = (int)reader.BaseStream.Length;
            this.mDownloadfileData = new byte[num5];
            try
            {
                reader.Read(this.mDownloadfileData, 0, num5);
            }
            catch (EndOfStreamException)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.FILE_IO_ERROR;
                return this.mdownStat;
            }
            finally
            {
                reader.Close();
            }
            downloadfileData = this.mDownloadfileData;
            if (downloadfileData.Length < 0x80)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
                return this.mdownStat;
            }
            if (((downloadfileData[0] == 0x49) && (downloadfileData[1] == 0x54)) && (downloadfileData[2] == 0x4c))
            {
                this.mNumCurBytes = 0;
                num3 = 0;
                num2 = 0;
                num = 0x18;
                do
                {
                    num2 = (((uint)downloadfileData[num3 + 0x11]) << num) + num2;
                    this.mNumCurBytes = num2;
                    num3++;
                    num -= 8;
                }
                while (num > -8);
                num4 = (ushort)((downloadfileData[0x3e] * 0x100) + downloadfileData[0x3f]);
                this.mDBlockSize = num4;
                if (num4 == 0)
                {
                    this.mDBlockSize = 0x1000;
                }
                this.mdownStat.TotalDownloadBlocks = (int)(num2 / this.mDBlockSize);
                this.mdownStat.CurrentDownloadBlock = 0;
                this.mdownStat.TotalRamBlocks = 0;
                this.mdownStat.CurrentRamBlock = 0;
                if ((this.mNumCurBytes % this.mDBlockSize) != 0)
                {
                    DownloadStatus downStat2 = this.mdownStat;
                    downStat2.TotalDownloadBlocks += 1;
                }
                this.mdownStat.Status = DOWNLOAD_STATUS.READY_FOR_DOWNLOAD;
                thread1.Start();
                return this.mdownStat;
            }
            this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
            return this.mdownStat;
        }

        /// <summary>
        /// Loads only the RAM part: the custom speed goes into the header first, then PROGRAM, the
        /// header, the loader blocks and a checksum reply. Success closes the port and sets 9600
        /// packet mode again.
        /// </summary>
        public void DownloadRamThreadProc()
        {
            uint index;

            byte[] y;
            uint num2;
            uint num3;
            int num4;
            byte[] downloadfileData;

            byte num6;
            int num8;

            uint num7 = 0;
            index = 0;

            downloadfileData = this.mDownloadfileData;
            do
            {
                // Same big-endian loader length as in DownloadThreadProc, taken from bytes 7-10.
                num7 = (((uint)downloadfileData[(int)index + 7]) << ((3 - ((int)index)) << 3)) + num7;
                index++;
            }
            while (index < 4);

            if (num7 > (downloadfileData.Length - 0x80))
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
                return;
            }

            if (this.mUseCustomSpeed)
            {
                byte[] numArray2 = BitConverter.GetBytes(this.mCustomComSpeed);
                this.mDownloadfileData[0x44] = numArray2[3];
                this.mDownloadfileData[0x45] = numArray2[2];
                this.mDownloadfileData[0x46] = numArray2[1];
                this.mDownloadfileData[0x47] = numArray2[0];
            }
            this.msspCommand.CommandHeader = 11;
            this.msspCommand.CommandName = "PROGRAM";
            this.msspCommand.ParameterLength = 1;
            this.msspCommand.ParameterData[0] = 3;
            if (!this.msspComms.SendCommand(this.msspCommand))
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return;
            }
            if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.PROGRAM_COMMAND_FAIL;
                return;
            }

            this.msspCommand.ParameterLength = 0x7f;
            // Header byte 0 is the command header and bytes 1-127 its parameters.
            this.msspCommand.CommandHeader = this.mDownloadfileData[0];
            index = 0;

            do
            {
                y = this.mDownloadfileData;
                this.msspCommand.ParameterData[(int)index] = y[index + 1];
                index++;
            }
            while (index < 0x7f);

            if (!this.msspComms.SendCommand(this.msspCommand))
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return;
            }
            if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.HEADER_FAIL;
                return;
            }

            this.mdownStat.TotalRamBlocks = ((int)num7) >> 7;
            this.mdownStat.CurrentRamBlock = 0;
            this.mdownStat.Status = DOWNLOAD_STATUS.RAM_FILE_UPDATE;
            num3 = 0x9600;
            y = this.mDownloadfileData;
            
            if ((y[5] != 0x15) && (y[6] != 20))
            {
                num3 = 0;
                num4 = 0;
                num8 = 0x18;
                do
                {
                    num3 = (((uint)y[num4 + 0x44]) << num8) + num3;
                    num4++;
                    num8 -= 8;
                }
                while (num8 > -8);

                if (num3 == 0)
                {
                    num3 = 0x9600;
                }
            }
            if (this.mUseCustomSpeed)
            {
                num3 = this.mCustomComSpeed;
            }
            // The speed is changed only for TTL ports; other port types keep their current rate
            // during the bulk transfer.
            if (this.mComPortType == COM_PORT_TYPE.TTL)
            {
                this.msspComms.GetSSP().GetSerialPort().BaudRate = (int)num3;
            }
            this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.BULK_DATA;
            this.msspComms.GetSSP().NewResponse = false;
            this.msspComms.GetSSP().GetSerialPort().DiscardInBuffer();
            Thread.Sleep(50);
            y = new byte[0x80];
            num6 = 0;
            this.mdownStat.CurrentRamBlock = 0;

            while (this.mdownStat.CurrentRamBlock < this.mdownStat.TotalRamBlocks)
            {
                for (num4 = 0; num4 < 0x80; num4++)
                {
                    // Loader blocks start after the header, at (k + 1) * 128, with a running XOR
                    // over every byte.
                    y[num4] = this.mDownloadfileData[num4 + ((this.mdownStat.CurrentRamBlock + 1) * 0x80)];
                    num6 = (byte)(y[num4] ^ num6);
                }
                this.msspComms.GetSSP().GetSerialPort().Write(y, 0, 0x80);
                this.mdownStat.CurrentRamBlock = this.mdownStat.CurrentRamBlock + 1;
            }
            // The leftover bytes of a partial block go out in one short write.
            num2 = num7 & 0x7f;
            if (num2 != 0)
            {
                for (num3 = 0; num3 < num2; num3++)
                {
                    uint num5 = num3 + ((uint)((this.mdownStat.CurrentRamBlock + 1) * 0x80));
                    y[(int)num3] = this.mDownloadfileData[(int)num5];
                    num6 = (byte)(y[(int)num3] ^ num6);
                }
                this.msspComms.GetSSP().GetSerialPort().Write(y, 0, (int)num2);
            }
            num4 = Module1.clock();
            while (!this.msspComms.GetSSP().NewResponse)
            {
                // Same 11000-unit limit, waiting without sleeping.
                if (((Module1.clock() - num4) / 0x3e8) > 10)
                {
                    this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                    this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                    this.mdownStat.Status = DOWNLOAD_STATUS.RAM_CHECKSUM_TIMEOUT;
                    return;
                }
            }
            // A mismatched checksum leaves the port open with packet mode at 9600.
            if (this.msspComms.GetSSP().ResponseDataBuffer[0] != num6)
            {
                this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                this.mdownStat.Status = DOWNLOAD_STATUS.RAM_CHECKSUM_FAIL;
            }
            else
            {
                // On success the port is closed before the mode and speed are reset.
                this.msspComms.GetSSP().CloseCom();
                this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                this.mdownStat.Status = DOWNLOAD_STATUS.COMPLETE;
            }
        }

        /// <summary>
        /// Passes a command the caller built straight to sspComs; the caller reads the reply from
        /// its own object.
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        public bool SendCommand([In, MarshalAs(UnmanagedType.Struct)] SSPCommand spc)
        {
            return this.msspComms.SendCommand(spc);
        }

        /// <summary>
        /// Only while a hold is pending: it clears the hold flag and returns OK, otherwise
        /// CANNOT_PROCESS_COMMAND. Nothing is sent from here.
        /// </summary>
        public SSP_COMMAND_RESPONSE AcceptEscrowNote()
        {
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            if (this.mSendHold)
            {
                this.mSendHold = false;
                sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.OK;
            }
            else
            {
                sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.CANNOT_PROCESS_COMMAND;
            }
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// Only flags a reject while a hold is pending; the hold flag stays set, and no command is
        /// sent.
        /// </summary>
        public SSP_COMMAND_RESPONSE RejectEscrowNote()
        {
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            if (this.mSendHold)
            {
                this.mNewReject = true;
                sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.OK;
            }
            else
            {
                sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.CANNOT_PROCESS_COMMAND;
            }
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// Only raises the flag; SetInhibits sends a mask.
        /// </summary>
        public void CommitNewInhibits()
        {
            this.mNewInhibits = true;
        }

        /// <summary>
        /// Offers protocol versions 7, 6, 5 and 4 in that order and keeps the first one the device
        /// accepts. If none is accepted, the reply to version 4 is returned and mProtocolVersion is
        /// left alone; a send failure returns FAIL at once.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetHighestProtocolVersion()
        {
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.FAIL;
            this.msspCommand.CommandName = "HOST PROTOCOL VERSION";
            this.msspCommand.CommandHeader = 6;
            this.msspCommand.ParameterLength = 1;
            for (int num2 = 7; num2 >= 4; num2--)
            {
                this.msspCommand.ParameterData[0] = (byte)num2;
                if (!this.msspComms.SendCommand(this.msspCommand))
                {
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse == SSP_COMMAND_RESPONSE.OK)
                {
                    this.mProtocolVersion = (byte)num2;
                    break;
                }
            }
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// Applies the new value to every matching option in every interface option set, not only
        /// the first match; with no option sets nothing happens.
        /// </summary>
        public void ChangeOptionParameter([In, MarshalAs(UnmanagedType.Struct)] ProductOption option, [In, MarshalAs(UnmanagedType.BStr)] string value)
        {
            int index;
            int num2;
            ProductOptions[] optionsArray1;
            index = 0;
            optionsArray1 = this.mProductOptions;
            if (0 < optionsArray1.Length)
            {
                do
                {
                    ProductOptions options1 = optionsArray1[index];
                    num2 = 0;
                    if (0 < options1.Options.Length)
                    {
                        do
                        {
                            ProductOption option1 = options1.Options[num2];
                            if (option1.OptionCode == option.OptionCode)
                            {
                                ProductOptions.ChangeOption(options1, option1.OptionCode, value);
                            }
                            num2++;
                        }
                        while (num2 < options1.Options.Length);
                    }
                    index++;
                    // The array is read again on each pass, so the loop uses whatever array
                    // mProductOptions holds at that point.
                    optionsArray1 = this.mProductOptions;
                }
                while (index < optionsArray1.Length);
            }
        }


        /// <summary>
        /// The chosen option interface changes a parameter against the first five option tables.
        /// The returned value is then copied into every parameter named paramKey across all
        /// interfaces, skipping those with no parameter list.
        /// </summary>
        public string ChangeOptionParameter([In, MarshalAs(UnmanagedType.I4)] int OpIndex, [In, MarshalAs(UnmanagedType.BStr)] string paramKey, [In, MarshalAs(UnmanagedType.BStr)] string parameter)
        {
            string result = this.mDeviceOptions[OpIndex].ChangeParameter(paramKey, parameter, this.mOptionTable1, this.mOptionTable2, this.mOptionTable3, this.mOptionTable4, this.mOptionTable5);
            int num2 = 0;
            OptionInterface[] deviceOptions = this.mDeviceOptions;
            if (0 < deviceOptions.Length)
            {
                do
                {
                    if (deviceOptions[num2].Parameter != null)
                    {
                        int index = 0;
                        if (0 < this.mDeviceOptions[num2].Parameter.Length)
                        {
                            do
                            {
                                if (this.mDeviceOptions[num2].Parameter[index].Name == paramKey)
                                {
                                    this.mDeviceOptions[num2].Parameter[index].Value = result;
                                }
                                index++;
                            }
                            while (index < this.mDeviceOptions[num2].Parameter.Length);
                        }
                    }
                    num2++;
                    deviceOptions = this.mDeviceOptions;
                }
                while (num2 < deviceOptions.Length);
            }
            return result;
        }

        /// <summary>
        /// Only marks changes as pending; SetOptionChanges sends them.
        /// </summary>
        public void CommitOptionChanges()
        {
            this.mNewOptions = true;
        }

        /// <summary>
        /// Writes each option's Value into its local table bytes, or sends it at once for
        /// COMMAND_EXP. If the last command-type result is OK, it then sends all tables to the
        /// device through SetOptionChanges().
        /// </summary>
        public SSP_COMMAND_RESPONSE SetOptionChanges([In, Out, MarshalAs(UnmanagedType.SafeArray)] ProductOptions[] productOptions)
        {
            ProductOption option;
            uint num3;
            int num4;
            byte num5;
            int num6;
            uint num7;
            int num9;
            byte[] xByte;
            byte[] y;
            SSP_COMMAND_RESPONSE retResponse = SSP_COMMAND_RESPONSE.OK;
            string[] strArray;
            sbyte num11;
            ushort num12;
            int num13;
            int index;

            for (index = 0; index < productOptions.Length; index++)
            {
                ProductOptions options1 = productOptions[index];

                for (num13 = 0; num13 < options1.Options.Length; num13++)
                {
                    byte num15;
                    char[] chArray;
                    int num17;

                    option = options1.Options[num13];
                    // An option with a table number outside 1-6 throws here.
                    xByte = this.GetCorrectOptionTable((uint)option.OptionTable);
                    num3 = option.OptionOffset;

                    switch (option.Type)
                    {
                        case PRODUCT_OPTION_TYPE.BYTE:
                        case PRODUCT_OPTION_TYPE.BOOLEAN:
                        case PRODUCT_OPTION_TYPE.REGISTER:
                            // BYTE, BOOLEAN and REGISTER parse Value as unsigned decimal and keep
                            // its low byte, so 300 becomes 44.
                            num5 = (byte)Convert.ToUInt32(option.Value);
                            if (option.Type == PRODUCT_OPTION_TYPE.REGISTER)
                            {
                                num15 = xByte[num3];
                                ulong registerBit = option.RegisterBit;
                                if (((this.mDeviceCode == DEVICE_CODE.SH3) || (this.mDeviceCode == DEVICE_CODE.SH3_ST)) && (option.OptionTable == 2))
                                {
                                    num15 = this.mHopperUserOptions[num3];
                                }

                                // REGISTER sets or clears one bit of the current byte: value 1
                                // sets, any other value clears. Bit 2 set on 0x01 gives 0x05, and
                                // cleared on 0x05 gives 0x01.
                                if (num5 == 1)
                                {
                                    num5 = (byte)((1 << (int)registerBit) | num15);
                                }
                                else
                                {
                                    num5 = (byte)(~(1 << (int)registerBit) & num15);
                                }
                            }

                            // For SH3 and SH3_ST the table-2 options land in the hopper page,
                            // which SetOptionChanges sends with its own command.
                            if (((this.mDeviceCode == DEVICE_CODE.SH3) || (this.mDeviceCode == DEVICE_CODE.SH3_ST)) && (option.OptionTable == 2))
                            {
                                this.mHopperUserOptions[num3] = num5;
                            }
                            else
                            {
                                xByte[num3] = num5;
                            }
                            break;

                        case PRODUCT_OPTION_TYPE.STRING:
                            y = new byte[option.SizeInBytes];

                            // The verification string is cut or padded to exactly 8 characters,
                            // and spaces are stored as 0, so padding shows up as zero bytes on the
                            // device.
                            if (option.OptionCode == PRODUCT_OPTION_CODE.SH4_HOPPER_VERIFICATION_STRING)
                            {
                                if (option.Value.Length > 8)
                                {
                                    option.Value = option.Value.Substring(0, 8);
                                }
                                else if (option.Value.Length < 8)
                                {
                                    option.Value = option.Value.PadRight(8);
                                }
                               
                                num9 = 0;
                                do
                                {
                                    num11 = (sbyte)option.Value[num9];
                                    sbyte temp1 = (sbyte)num11;
                                    if (num11 == 0x20) temp1 = (sbyte)0;

                                    num11 = temp1;
                                    y[num9] = (byte)num11;
                                    num9++;
                                }
                                while (num9 < 8);
                            }
                    
                            num7 = 0;
                            if (0 < option.SizeInBytes)
                            {
                                do
                                {
                                    xByte[num7 + num3] = y[num7];
                                    num7++;
                                }
                                while (num7 < option.SizeInBytes);

                            }
                            break;

                        case PRODUCT_OPTION_TYPE.INHIBITS:
                            num17 = 1;
                            num12 = 0;
                            num6 = 20;
                            // Reads the text format GetOptionValue produces: from character 20 on,
                            // each 1 or 0 fills the next bit, lowest first, and other characters
                            // such as the separator are skipped. The text for bytes 0x05, 0x01
                            // parses back to 0x0105.
                            if (0x14 < option.Value.Length)
                            {
                                do
                                {
                                    if ((option.Value.Substring(num6, 1) == "1") || (option.Value.Substring(num6, 1) == "0"))
                                    {
                                        if (option.Value.Substring(num6, 1) == "1")
                                        {
                                            num12 = (ushort)(num12 | ((ushort)num17));
                                        }
                                        num17 *= 2;
                                    }
                                    num6++;
                                }
                                while (num6 < option.Value.Length);
                            }
                            // Stored little-endian, matching GetOptionValue's read.
                            xByte[num3] = (byte)num12;
                            xByte[num3 + 1] = (byte)(((uint)num12) >> 8);
                            break;

                        case PRODUCT_OPTION_TYPE.COMMAND_EXP:

                            // Splits Value on spaces and commas and sends each non-empty piece as
                            // a hex byte after the expansion code. "0A,FF" sends 5, 0x0A, 0xFF; a
                            // piece that is not hex throws FormatException.
                            chArray = new char[2];
                            chArray[0] = ' ';
                            chArray[1] = ',';
                            this.msspCommand.CommandHeader = 0x30;

                            this.msspCommand.ParameterData[0] = 5;
                            num7 = 1;

                            // MDB_SET_NF_CHANNEL puts a fixed sub-code before the values.
                            if (option.OptionCode == PRODUCT_OPTION_CODE.MDB_SET_NF_CHANNEL)
                            {
                                this.msspCommand.ParameterData[1] = 0x85;
                                num7 = 2;
                            }
                            
                            strArray = option.Value.Split(chArray);
                            for (num4 = 0; num4 < strArray.Length; num4++)
                            {
                                if (strArray[num4] != "")
                                {
                                    this.msspCommand.ParameterData[num7] = Convert.ToByte(strArray[num4], 16);
                                    num7++;
                                }
                            }
                            this.msspCommand.ParameterLength = (byte)num7;
                            if (this.msspComms.SendCommand(this.msspCommand))
                            {
                                retResponse = this.msspCommand.GenericResponse;
                            }
                            else
                            {
                                retResponse = SSP_COMMAND_RESPONSE.FAIL;
                            }
                            break;
                    }
                }
            }
            // The result only reflects command-type options; table edits are sent by the call
            // below.
            if (retResponse == SSP_COMMAND_RESPONSE.OK)
            {
                return this.SetOptionChanges();
            }
            return retResponse;
        }

        /// <summary>
        /// Sends the local tables back in a fixed order chosen by device code, stopping at the
        /// first failure, and ends with SetDeviceKeys so the key page is rewritten from mNewKeys.
        /// NV9_10_SD and NV9_10_UK skip every table and go straight to the keys.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetOptionChanges()
        {
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            int num1;

            if ((this.mDeviceCode != DEVICE_CODE.NV9_10_SD) && (this.mDeviceCode != DEVICE_CODE.NV9_10_UK))
            {
                if (this.mBaseDeviceCode != DEVICE_CODE.SH4)
                {
                    // Off SH4, table 1 goes first: 3 address bytes and 64 data bytes.
                    this.msspCommand.CommandName = "WRITE MEMORY";
                    this.msspCommand.CommandHeader = 0x30;
                    this.msspCommand.ParameterData[0] = 5;
                    this.msspCommand.ParameterData[1] = 0x72;
                    this.msspCommand.ParameterData[2] = 0x11;
                    for (num1 = 0; num1 < 0x40; num1++)
                    {
                        this.msspCommand.ParameterData[num1 + 3] = this.mOptionTable1[num1];
                    }
                    this.msspCommand.ParameterLength = 0x43;
                    if (!this.msspComms.SendCommand(this.msspCommand))
                    {
                        return SSP_COMMAND_RESPONSE.FAIL;
                    }
                    sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                    if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                    {
                        return sSP_COMMAND_RESPONSE;
                    }

                    // The NV11, NV11_PLUS and NV11_ST codes refresh bytes 32-51 of table 2 from
                    // the device before table 2 is written, so local edits to those bytes are
                    // replaced.
                    switch (this.mDeviceCode)
                    {
                        case DEVICE_CODE.NV11:
                        case DEVICE_CODE.NV11_PLUS:
                        case DEVICE_CODE.NV11_ST:
                            {
                                byte[] buffer = new byte[0x40];
                                this.msspCommand.CommandHeader = 0x30;
                                this.msspCommand.CommandName = "READ MEMORY";
                                this.msspCommand.ParameterLength = 4;
                                this.msspCommand.ParameterData[0] = 5;
                                this.msspCommand.ParameterData[1] = 6;
                                this.msspCommand.ParameterData[2] = 1;
                                this.msspCommand.ParameterData[3] = 0x17;
                                if (this.msspComms.SendCommand(this.msspCommand))
                                {
                                    for (int i = 0; i < 0x40; i++)
                                    {
                                        buffer[i] = this.msspCommand.ResponseData[i];
                                    }
                                }
                                for (num1 = 0x20; num1 < 0x34; num1++)
                                {
                                    this.mOptionTable2[num1] = buffer[num1];
                                }
                                break;
                            }
                    }

                    // Table 2 goes to memory page 0x17 for every base code except SH3 and SH3_ST.
                    if ((this.mBaseDeviceCode != DEVICE_CODE.SH3) && (this.mBaseDeviceCode != DEVICE_CODE.SH3_ST))
                    {
                        this.msspCommand.CommandName = "WRITE MEMORY";
                        this.msspCommand.CommandHeader = 0x30;
                        this.msspCommand.ParameterData[0] = 5;
                        this.msspCommand.ParameterData[1] = 6;
                        this.msspCommand.ParameterData[2] = 0x12;
                        this.msspCommand.ParameterData[3] = 0x17;
                        for (num1 = 0; num1 < 0x40; num1++)
                        {
                            this.msspCommand.ParameterData[num1 + 4] = this.mOptionTable2[num1];
                        }
                        this.msspCommand.ParameterLength = 0x44;
                        if (!this.msspComms.SendCommand(this.msspCommand))
                        {
                            return SSP_COMMAND_RESPONSE.FAIL;
                        }
                        sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                        if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                        {
                            return sSP_COMMAND_RESPONSE;
                        }
                    }
                    else
                    {
                        // SH3 codes send the hopper page instead: 56 bytes, with encryption
                        // switched on, and the flag is left on afterwards.
                        this.msspCommand.ESSPCommand = true;
                        this.msspCommand.CommandHeader = 0x30;
                        this.msspCommand.CommandName = "WRITE HOPPER OPTIONS(SH3)";
                        this.msspCommand.ParameterData[0] = 5;
                        this.msspCommand.ParameterData[1] = 0x81;
                        this.msspCommand.ParameterData[2] = 8;
                        this.msspCommand.ParameterData[3] = 1;
                        this.msspCommand.ParameterLength = 60;
                        for (num1 = 0; num1 < 56; num1++)
                        {
                            this.msspCommand.ParameterData[num1 + 4] = this.mHopperUserOptions[num1];
                        }
                        if (this.msspComms.SendCommand(this.msspCommand))
                        {
                            this.msspCommand.ESSPCommand = true;
                            sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                            if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                            {
                                return sSP_COMMAND_RESPONSE;
                            }
                        }
                    }

                    // Table 3 (128 bytes plus 3 address bytes, 0x83 in all) is skipped for the
                    // SH3, SH4, BULK_COIN and SH3_ST codes.
                    switch (this.mDeviceCode)
                    {
                        case DEVICE_CODE.SH3:
                        case DEVICE_CODE.SH4:
                        case DEVICE_CODE.BULK_COIN:
                        case DEVICE_CODE.SH3_ST:
                            break;

                        default:
                            this.msspCommand.CommandHeader = 0x30;
                            this.msspCommand.CommandName = "WRITE DATA";
                            this.msspCommand.ParameterLength = 0x83;
                            this.msspCommand.ParameterData[0] = 5;
                            this.msspCommand.ParameterData[1] = 0x68;
                            this.msspCommand.ParameterData[2] = 0x11;
                            for (num1 = 0; num1 < 0x80; num1++)
                            {
                                this.msspCommand.ParameterData[num1 + 3] = this.mOptionTable3[num1];
                            }
                            if (!this.msspComms.SendCommand(this.msspCommand))
                            {
                                return SSP_COMMAND_RESPONSE.FAIL;
                            }
                            sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                            if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                            {
                                return sSP_COMMAND_RESPONSE;
                            }
                            break;
                    }

                    // Tables 4 and 5 go to memory pages 0x1e and 0x1f, each as 4 address bytes
                    // plus 64 data bytes.
                    this.msspCommand.CommandHeader = 0x30;
                    this.msspCommand.CommandName = "WRITE MEMORY";
                    this.msspCommand.ParameterLength = 0x44;
                    this.msspCommand.ParameterData[0] = 5;
                    this.msspCommand.ParameterData[1] = 6;
                    this.msspCommand.ParameterData[2] = 0x12;
                    this.msspCommand.ParameterData[3] = 0x1e;
                    for (num1 = 0; num1 < 0x40; num1++)
                    {
                        this.msspCommand.ParameterData[num1 + 4] = this.mOptionTable4[num1];
                    }
                    if (!this.msspComms.SendCommand(this.msspCommand))
                    {
                        return SSP_COMMAND_RESPONSE.FAIL;
                    }
                    sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                    if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                    {
                        return sSP_COMMAND_RESPONSE;
                    }

                    this.msspCommand.CommandHeader = 0x30;
                    this.msspCommand.CommandName = "WRITE MEMORY";
                    this.msspCommand.ParameterData[0] = 5;
                    this.msspCommand.ParameterData[1] = 6;
                    this.msspCommand.ParameterData[2] = 0x12;
                    this.msspCommand.ParameterData[3] = 0x1f;
                    for (num1 = 0; num1 < 0x40; num1++)
                    {
                        this.msspCommand.ParameterData[num1 + 4] = this.mOptionTable5[num1];
                    }
                    this.msspCommand.ParameterLength = 0x44;
                    if (!this.msspComms.SendCommand(this.msspCommand))
                    {
                        return SSP_COMMAND_RESPONSE.FAIL;
                    }
                    sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                    if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                    {
                        return sSP_COMMAND_RESPONSE;
                    }
                }
                else
                {
                    // SH4 writes table 5 and then table 6, each with a 5-byte address whose last
                    // byte picks the page.
                    this.msspCommand.CommandHeader = 0x30;
                    this.msspCommand.CommandName = "WRITE MEMORY";
                    this.msspCommand.ParameterLength = 0x44;
                    this.msspCommand.ParameterData[0] = 5;
                    this.msspCommand.ParameterData[1] = 0x49;
                    this.msspCommand.ParameterData[2] = 0x11;
                    this.msspCommand.ParameterData[3] = 0;
                    this.msspCommand.ParameterData[4] = 0x1f;
                    for (num1 = 0; num1 < 0x40; num1++)
                    {
                        this.msspCommand.ParameterData[num1 + 5] = this.mOptionTable5[num1];
                    }
                    if (!this.msspComms.SendCommand(this.msspCommand))
                    {
                        return SSP_COMMAND_RESPONSE.FAIL;
                    }
                    sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                    if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                    {
                        return sSP_COMMAND_RESPONSE;
                    }

                    this.msspCommand.CommandHeader = 0x30;
                    this.msspCommand.CommandName = "WRITE MEMORY";
                    this.msspCommand.ParameterLength = 0x44;
                    this.msspCommand.ParameterData[0] = 5;
                    this.msspCommand.ParameterData[1] = 0x49;
                    this.msspCommand.ParameterData[2] = 0x11;
                    this.msspCommand.ParameterData[3] = 0;
                    this.msspCommand.ParameterData[4] = 0;
                    for (num1 = 0; num1 < 0x40; num1++)
                    {
                        this.msspCommand.ParameterData[num1 + 5] = this.mOptionTable6[num1];
                    }
                    if (!this.msspComms.SendCommand(this.msspCommand))
                    {
                        return SSP_COMMAND_RESPONSE.FAIL;
                    }
                    sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                    if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                    {
                        return sSP_COMMAND_RESPONSE;
                    }
                }
            }
            // Runs only after every table write was accepted.
            return this.SetDeviceKeys();
        }

        public static COM_PORT_TYPE GetPortType([In, MarshalAs(UnmanagedType.BStr)] string port)
        {
            int num2;
            // UNKNOWN is returned when the port is not in the system's list, and the name must
            // match that list exactly. When several patterns match, the last test wins.
            COM_PORT_TYPE temp = COM_PORT_TYPE.UNKNOWN;
            string[] strArray1;
            // The serial ports this machine knows about, by device name: ttyACM is a USB device of
            // its own, ttyUSB a USB serial converter (TTL) and ttyS a serial port.
            strArray1 = SerialPort.GetPortNames();
            num2 = 0;
            if (0 < strArray1.Length)
            {
                do
                {
                    if (strArray1[num2] == port)
                    {
                        if (strArray1[num2].Contains("ttyACM"))
                        {
                            temp = COM_PORT_TYPE.MELMELIN_USB;
                        }
                        if (strArray1[num2].Contains("ttyUSB"))
                        {
                            temp = COM_PORT_TYPE.TTL;
                        }
                        if (strArray1[num2].Contains("ttyS"))
                        {
                            temp = COM_PORT_TYPE.SERIAL_COMS;
                        }
                    }
                    num2++;
                }
                while (num2 < strArray1.Length);
            }
            return temp;
        }

        /// <summary>
        /// Worker for currency file downloads, in the same stages as DownloadThreadProc. TTL ports
        /// are set to 38400 for the loader, it sleeps while it waits, and the port is closed and
        /// reopened between the loader and the update phase.
        /// </summary>
        public void DownloadNV9Thread()
        {
            byte[] y;
            byte num2;
            uint index;
            int num5;
            uint num6;
            int num7;
            uint num8 = 0;
            index = 0;

            int num11;
            uint num13;
            byte[] downloadfileData;
            int num15;
            downloadfileData = this.mDownloadfileData;
            do
            {
                // The loader length is big-endian in bytes 7-10, as in the other workers.
                num8 = (((uint)downloadfileData[(int)index + 7]) << ((3 - ((int)index)) << 3)) + num8;
                index++;
            }
            while (index < 4);
            if (num8 > (downloadfileData.Length - 0x80))
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
                return;
            }

            this.msspCommand.CommandHeader = 11;
            this.msspCommand.CommandName = "PROGRAM";
            this.msspCommand.ParameterLength = 1;
            this.msspCommand.ParameterData[0] = 3;
            if (!this.msspComms.SendCommand(this.msspCommand))
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return;
            }
            if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.PROGRAM_COMMAND_FAIL;
                return;
            }
            // The custom speed is written into the header before it is sent.
            if (this.mUseCustomSpeed)
            {
                byte[] numArray2 = BitConverter.GetBytes(this.mCustomComSpeed);
                this.mDownloadfileData[0x44] = numArray2[3];
                this.mDownloadfileData[0x45] = numArray2[2];
                this.mDownloadfileData[0x46] = numArray2[1];
                this.mDownloadfileData[0x47] = numArray2[0];
            }
            this.msspCommand.ParameterLength = 0x7f;
            this.msspCommand.CommandHeader = this.mDownloadfileData[0];
            index = 0;
            do
            {
                uint num12;
                y = this.mDownloadfileData;
                num12 = index + 1;
                this.msspCommand.ParameterData[(int)index] = y[num12];
                index = num12;
            }
            while (index < 0x7f);
            if (!this.msspComms.SendCommand(this.msspCommand))
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return;
            }
            if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.HEADER_FAIL;
                return;
            }

            this.mdownStat.TotalRamBlocks = ((int)num8) >> 7;
            this.mdownStat.CurrentRamBlock = 0;
            this.mdownStat.Status = DOWNLOAD_STATUS.RAM_FILE_UPDATE;
            // TTL ports switch to 38400 for the loader; other port types keep their rate.
            if (this.mComPortType == COM_PORT_TYPE.TTL)
            {
                this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x9600;
            }
            Thread.Sleep(20);
            this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.BULK_DATA;
            this.msspComms.GetSSP().NewResponse = false;
            this.msspComms.GetSSP().GetSerialPort().DiscardInBuffer();
            Thread.Sleep(50);
            y = new byte[0x80];
            num2 = 0;
            this.mdownStat.CurrentRamBlock = 0;

            // Loader blocks are taken from (k + 1) * 128 with a running XOR, as in the other
            // workers.
            while (this.mdownStat.CurrentRamBlock < this.mdownStat.TotalRamBlocks)
            {
                for (num5 = 0; num5 < 0x80; num5++)
                {
                    num15 = num5 + ((this.mdownStat.CurrentRamBlock + 1) * 0x80);
                    y[num5] = this.mDownloadfileData[num15];
                    num2 = (byte)(y[num5] ^ num2);
                }
                this.msspComms.GetSSP().GetSerialPort().Write(y, 0, 0x80);
                this.mdownStat.CurrentRamBlock = this.mdownStat.CurrentRamBlock + 1;
            }

            num13 = num8 & 0x7f;
            if (num13 != 0)
            {
                for (num6 = 0; num6 < num13; num6++)
                {
                    uint num1 = num6 + ((uint)((this.mdownStat.CurrentRamBlock + 1) * 0x80));
                    y[(int)num6] = this.mDownloadfileData[(int)num1];
                    num2 = (byte)(y[(int)num6] ^ num2);
                }
                this.msspComms.GetSSP().GetSerialPort().Write(y, 0, (int)num13);
            }
            num5 = Module1.clock();
            while (!this.msspComms.GetSSP().NewResponse)
            {
                // Sleeps 50 between checks and gives up at 11000 clock units.
                Thread.Sleep(50);
                if (((Module1.clock() - num5) / 0x3e8) > 10)
                {
                    this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                    this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                    this.mdownStat.Status = DOWNLOAD_STATUS.RAM_CHECKSUM_TIMEOUT;
                    return;
                }
            }
            if (this.mDownloadfileData[0x10] != num2)
            {
                this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                this.mdownStat.Status = DOWNLOAD_STATUS.RAM_CHECKSUM_FAIL;
                return;
            }

            this.mdownStat.Status = DOWNLOAD_STATUS.WAIT_FOR_RAM_START;
            // The port is closed before the 2000 wait and opened again by OpenCom below.
            this.msspComms.GetSSP().CloseCom();
            Thread.Sleep(0x7d0);


            try
            {
                if (!this.msspComms.GetSSP().OpenCom())
                {
                    this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                    this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                    this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_CODE_TIMEOUT;
                    return;
                }
                this.msspComms.GetSSP().NewResponse = false;
                this.msspComms.GetSSP().GetSerialPort().DiscardInBuffer();
                // Same handshake: header byte 6 goes out and 50 must come back.
                y[0] = this.mDownloadfileData[6];
                this.msspComms.GetSSP().GetSerialPort().Write(y, 0, 1);
                num5 = Module1.clock();

                while (!this.msspComms.GetSSP().NewResponse)
                {
                    Thread.Sleep(0);
                    if (((Module1.clock() - num5) / 0x3e8) > 1)
                    {
                        this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                        this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                        this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_CODE_TIMEOUT;
                        return;
                    }
                }
                if (this.msspComms.GetSSP().ResponseDataBuffer[0] != 50)
                {
                    this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                    this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                    this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_CODE_RETURN_FAIL;
                    return;
                }
                this.msspComms.GetSSP().NewResponse = false;
                this.msspComms.GetSSP().GetSerialPort().DiscardInBuffer();
                // The 128-byte header is sent again in bulk mode.
                this.msspComms.GetSSP().GetSerialPort().Write(this.mDownloadfileData, 0, 0x80);
                num5 = Module1.clock();

                while (!this.msspComms.GetSSP().NewResponse)
                {
                    Thread.Sleep(0);
                    if (((Module1.clock() - num5) / 0x3e8) > 1)
                    {
                        this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                        this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                        this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_HEADER_TIMEOUT;
                        return;
                    }
                }
                if (this.msspComms.GetSSP().ResponseDataBuffer[0] != 50)
                {
                    this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                    this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                    this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_HEADER_FAIL;
                    return;
                }

                this.mdownStat.Status = DOWNLOAD_STATUS.UPDATING;
                // Update data starts after the header and the loader.
                num7 = ((int)num8) + 0x80;
                this.mdownStat.CurrentDownloadBlock = 0;
                while (this.mdownStat.CurrentDownloadBlock < this.mdownStat.TotalDownloadBlocks)
                {
                    // Each block: a 50 sleep, 32 writes of 128 bytes with a running XOR, then the
                    // checksum byte, and up to 11000 clock units for the device to echo it.
                    Thread.Sleep(50);
                    this.msspComms.GetSSP().NewResponse = false;
                    this.msspComms.GetSSP().GetSerialPort().DiscardInBuffer();
                    num2 = 0;
                    num11 = 0;
                    
                    //value of 32 is a good representation of physical block size in download!
                    while (num11 < 0x20)
                    {
                        num15 = 0;                                     
                        while (num15 < 0x80)
                        {
                            y[num15] = this.mDownloadfileData[num7];
                            num7++;
                            num2 = (byte)(y[num15] ^ num2);
                            num15++;
                        }
                        this.msspComms.GetSSP().GetSerialPort().Write(y, 0, 0x80);
                        num11++;
                    }
                    y[0] = num2;
                    this.msspComms.GetSSP().GetSerialPort().Write(y, 0, 1);
                    num5 = Module1.clock();
                    while (!this.msspComms.GetSSP().NewResponse)
                    {
                        Thread.Sleep(10);
                        if (((Module1.clock() - num5) / 0x3e8) > 10)
                        {
                            this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                            this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                            this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_SECTION_TIMEOUT;
                            return;
                        }
                    }
                    if (this.msspComms.GetSSP().ResponseDataBuffer[0] != num2)
                    {
                        this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                        this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
                        this.mdownStat.Status = DOWNLOAD_STATUS.UPDATE_SECTION_CHECKSUM_FAIL;
                        return;
                    }

                    this.mdownStat.CurrentDownloadBlock = this.mdownStat.CurrentDownloadBlock + 1;
                }
            }
            catch (IOException)
            {
                // Port errors close the port and report COMS_FAIL.
                this.msspComms.GetSSP().CloseCom();
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return;
            }
            // On success it returns to packet mode at 9600 and closes the port.
            this.msspComms.GetSSP().DataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
            this.msspComms.GetSSP().GetSerialPort().BaudRate = 0x2580;
            this.msspComms.ClosePort();
            this.mdownStat.Status = DOWNLOAD_STATUS.COMPLETE;
        }

        /// <summary>
        /// Checks a currency file from disk in the same way as DownloadUpdateFile and starts
        /// DownloadNV9Thread.
        /// </summary>
        public DownloadStatus DownloadCurrencyFile([In, MarshalAs(UnmanagedType.BStr)] string szFilename)
        {
            int num;
            uint num2;
            int num3;
            BinaryReader reader;
            ushort num4;
            int num5;
            byte[] downloadfileData;
            DownloadStatus stat1 = new DownloadStatus();
            this.mdownStat = stat1;
            Thread thread1 = new Thread(new ThreadStart(DownloadNV9Thread));
            if (!this.TestConnection())
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return this.mdownStat;
            }
            reader = new BinaryReader(File.Open(szFilename, FileMode.Open, FileAccess.Read));
            num5 = (int)reader.BaseStream.Length;
            this.mDownloadfileData = new byte[num5];
            try
            {
                reader.Read(this.mDownloadfileData, 0, num5);
            }
            catch (EndOfStreamException)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.FILE_IO_ERROR;
                return this.mdownStat;
            }
            finally
            {
                reader.Close();
            }
            downloadfileData = this.mDownloadfileData;
            if (downloadfileData.Length < 0x80)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
                return this.mdownStat;
            }
            if (((downloadfileData[0] == 0x49) && (downloadfileData[1] == 0x54)) && (downloadfileData[2] == 0x4c))
            {
                this.mNumCurBytes = 0;
                num3 = 0;
                num2 = 0;
                num = 0x18;
                do
                {
                    num2 = (((uint)downloadfileData[num3 + 0x11]) << num) + num2;
                    this.mNumCurBytes = num2;
                    num3++;
                    num -= 8;
                }
                while (num > -8);
                num4 = (ushort)((downloadfileData[0x3e] * 0x100) + downloadfileData[0x3f]);
                this.mDBlockSize = num4;
                if (num4 == 0)
                {
                    this.mDBlockSize = 0x1000;
                }
                this.mdownStat.TotalDownloadBlocks = (int)(num2 / this.mDBlockSize);
                this.mdownStat.CurrentDownloadBlock = 0;
                this.mdownStat.TotalRamBlocks = 0;
                this.mdownStat.CurrentRamBlock = 0;
                if ((this.mNumCurBytes % this.mDBlockSize) != 0)
                {
                    DownloadStatus downStat2 = this.mdownStat;
                    downStat2.TotalDownloadBlocks += 1;
                }
                this.mdownStat.Status = DOWNLOAD_STATUS.READY_FOR_DOWNLOAD;
                thread1.Start();
                return this.mdownStat;
            }
            this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
            return this.mdownStat;
        }

        public SSP_COMMAND_RESPONSE GetCashbagBarcode()
        {
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            // Sent unencrypted; the flag is not restored afterwards.
            this.msspCommand.ESSPCommand = false;
            this.msspCommand.CommandHeader = 0x65;
            this.msspCommand.CommandName = "REQUEST TEBS BARCODE";
            this.msspCommand.ParameterLength = 0;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                int num2;
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                this.mCashbagBarcode = "";
                num2 = 0;
                if (0 < this.msspCommand.ResponseDataLength)
                {
                    do
                    {
                        // Each reply byte becomes at least two decimal digits: bytes 1, 23 and 45
                        // give "012345", while a byte above 99 adds three digits.
                        this.mCashbagBarcode = this.mCashbagBarcode+string.Format("{0:D2}", this.msspCommand.ResponseData[num2]);
                        num2++;
                    }
                    while (num2 < this.msspCommand.ResponseDataLength);
                }
                return SSP_COMMAND_RESPONSE.OK;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Builds the host-side fixed key from 8 bytes. pKey[0] goes to y[7] and pKey[7] to y[0],
        /// so on a little-endian machine the array is read as a big-endian number: 00 00 00 00 00
        /// 00 00 01 gives 1.
        /// </summary>
        public void SetHostSideUsereSSPKey([In, MarshalAs(UnmanagedType.SafeArray)] byte[] pKey)
        {
            int num2;
            int num3;
            int index;
            byte[] y = new byte[8];

            num3 = 0;
            do
            {
                y[num3] = 0;
                num3++;
            }
            while (num3 < 8);

            index = 0;
            num2 = -1;
            do
            {
                // The index is pKey.Length plus a negative step, so the loop runs eight times from
                // the end of y backwards.
                y[pKey.Length + num2] = pKey[index];
                index = index + 1;
                num2 = -1 + num2;
            }
            while (num2 > -9);

            ulong temp2 = BitConverter.ToUInt64(y, 0);
            this.mESSPKey[0] = temp2;
            this.mNewKeys.SetSSPDeviceKey(this.mESSPKey[0]);
        }

        /// <summary>
        /// Left-pads the hex string to 16 digits with zeros, then reads pairs from the left into
        /// y[7] down to y[0]. "1" becomes 0000000000000001 and the value 1; digits beyond the
        /// sixteenth are ignored, and any non-hex pair throws FormatException.
        /// </summary>
        public void SetHostSideUsereSSPKey([In, MarshalAs(UnmanagedType.BStr)] string pKey)
        {
            int num2;
            int num3 = 0;
            int num4;
            
            byte[] y = new byte[8];

            if (pKey.Length < 0x10)
            {
                num4 = 0x10 - pKey.Length;
                if (0 < num4)
                {
                    num2 = num4;
                    do
                    {
                        pKey = "0" + pKey;
                        num2 = num2 - 1;
                    }
                    while (((uint)num2) > 0);
                }
            }
            num2 = 7;
            do
            {

                y[num2] = Convert.ToByte(pKey.Substring(num3, 2), 0x10);
                num3 += 2;
                num2--;
            }
            while (num2 >= 0);

            long temp2 = BitConverter.ToInt64(y, 0);
            this.mESSPKey[0] = (ulong)temp2;
            this.mNewKeys.SetSSPDeviceKey(this.mESSPKey[0]);
        }

        /// <summary>
        /// Sends the 8-byte fixed key to the device in array order. Shorter keys are padded with
        /// zeros at the end, so [1, 2] sends 01 02 00 00 00 00 00 00; longer keys send only their
        /// first 8 bytes.
        /// </summary>
        public SSP_COMMAND_RESPONSE SeteSSPKey([In, MarshalAs(UnmanagedType.SafeArray)] byte[] pKey)
        {
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "SET USER FIXED KEY";
            this.msspCommand.ParameterLength = 11;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x81;
            this.msspCommand.ParameterData[2] = 2;
            int num2;
            if (pKey.Length < 8)
            {
                int num3;
                byte[] y = new byte[8];

                num2 = 0;
                do
                {
                    y[num2] = 0;
                    num2++;
                }
                while (num2 < 8);


                num3 = 0;
                
                if (0 < pKey.Length)
                {
                    do
                    {
                        y[num3] = pKey[num3];
                        num3++;
                    }
                    while (num3 < pKey.Length);

                }

                pKey = y;
            }
            num2 = 0;
            do
            {
                this.msspCommand.ParameterData[num2 + 3] = pKey[num2];
                num2++;
            }
            while (num2 < 8);
           
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                return this.msspCommand.GenericResponse;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Parses the hex string as SetHostSideUsereSSPKey does, so the device receives the least
        /// significant byte first: "0102" sends 02 01 00 00 00 00 00 00.
        /// </summary>
        public SSP_COMMAND_RESPONSE SeteSSPKey([In, MarshalAs(UnmanagedType.BStr)] string pKey)
        {
            int num2;
            int num3 = 0;

            int num4;
            byte[] y = new byte[8];

            
            if (pKey.Length < 16)
            {
                num4 = 16 - pKey.Length;
                if (0 < num4)
                {
                    num2 = num4;
                    do
                    {
                        pKey = "0" + pKey;
                        num2 = num2 - 1;
                    }
                    while (((uint)num2) > 0);
                }
            }
            num2 = 7;
            do
            {
                y[num2] = Convert.ToByte(pKey.Substring(num3, 2), 0x10);
                num3 += 2;
                num2--;
            }
            while (num2 >= 0);
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "SET USER FIXED KEY";
            this.msspCommand.ParameterLength = 11;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x81;
            this.msspCommand.ParameterData[2] = 2;
            num2 = 0;
            do
            {
                this.msspCommand.ParameterData[num2 + 3] = y[num2];
                num2++;
            }
            while (num2 < 8);
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                return this.msspCommand.GenericResponse;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Read-modify-write of the key page into table 1: 8 key bytes go to bytes 56-63, short
        /// keys padded with zeros, and the page is written back. These are the same bytes
        /// SetDeviceKeys fills from DESKey.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetccTDesKey([In, MarshalAs(UnmanagedType.SafeArray)] byte[] pKey)
        {
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ DATA";
            this.msspCommand.ParameterLength = 3;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x72;
            this.msspCommand.ParameterData[2] = 1;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                int num2;
                SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
                int num3;
                int num4;
                int num5;
                byte[] y;
                SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE2 = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE2;
                }
                num4 = 0;
                do
                {
                    this.mOptionTable1[num4] = this.msspCommand.ResponseData[num4];
                    num4++;
                }
                while (num4 < 0x40);
                if (pKey.Length < 8)
                {
                    y = new byte[8];
                    num5 = 0;
                    do
                    {
                        y[num5] = 0;
                        num5++;
                    }
                    while (num5 < 8);
                    num3 = 0;
                    if (0 < pKey.Length)
                    {
                        do
                        {
                            y[num3] = pKey[num3];
                            num3++;
                        }
                        while (num3 < pKey.Length);
                    }
                    pKey = y;
                }
                num3 = 0;
                do
                {
                    // Array order: pKey[0] goes to byte 56 and pKey[7] to byte 63.
                    this.mOptionTable1[(num3 + 0x38)] = pKey[num3];
                    num3++;
                }
                while (num3 < 8);

                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "WRITE DATA";
                this.msspCommand.ParameterLength = 0x43;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 0x72;
                this.msspCommand.ParameterData[2] = 0x11;
                num2 = 0;
                do
                {
                    this.msspCommand.ParameterData[num2 + 3] = this.mOptionTable1[num2];
                    num2++;
                }
                while (num2 < 0x40);
                if (!this.msspComms.SendCommand(this.msspCommand))
                {
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                return sSP_COMMAND_RESPONSE;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Hex string variant: padded to 16 digits, with the first pair going to byte 63 and the
        /// last to byte 56, so "0102" puts 0x02 at byte 56 and 0x01 at byte 57.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetccTDesKey([In, MarshalAs(UnmanagedType.BStr)] string pKey)
        {

            int num2;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            int num3 = 0;

            int num5;

            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ DATA";
            this.msspCommand.ParameterLength = 3;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x72;
            this.msspCommand.ParameterData[2] = 1;


            if (this.msspComms.SendCommand(this.msspCommand))
            {
                SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE2 = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE2;
                }
                num2 = 0;
                do
                {
                    this.mOptionTable1[num2] = this.msspCommand.ResponseData[num2];
                    num2++;
                }
                while (num2 < 0x40);


                if (pKey.Length < 16)
                {
                    num5 = 16 - pKey.Length;
                    if (0 < num5)
                    {
                        num2 = num5;
                        do
                        {
                            pKey = "0" + pKey;
                            num2 = num2 - 1;
                        }
                        while (((uint)num2) > 0);
                    }
                }
                num2 = 7;
                do
                {
                    this.mOptionTable1[(num2 + 0x38)] = Convert.ToByte(pKey.Substring(num3, 2), 0x10);
                    num3 += 2;
                    num2--;
                }
                while (num2 >= 0);



                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "WRITE DATA";
                this.msspCommand.ParameterLength = 0x43;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 0x72;
                this.msspCommand.ParameterData[2] = 0x11;
                num2 = 0;
                do
                {
                    this.msspCommand.ParameterData[num2 + 3] = this.mOptionTable1[num2];
                    num2++;
                }
                while (num2 < 0x40);
                if (!this.msspComms.SendCommand(this.msspCommand))
                {
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                return sSP_COMMAND_RESPONSE;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Read-modify-write of table 1 that puts 6 key bytes at bytes 13-18, the user key position
        /// GetDeviceKeys reads; short keys are padded with zeros.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetccTBNVKey([In, MarshalAs(UnmanagedType.SafeArray)] byte[] pKey)
        {
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ DATA";
            this.msspCommand.ParameterLength = 3;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x72;
            this.msspCommand.ParameterData[2] = 1;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                int num2;
                SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
                int num3;
                int num4;
                int num5;
                byte[] y;
                SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE2 = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE2;
                }
                num4 = 0;
                do
                {
                    this.mOptionTable1[num4] = this.msspCommand.ResponseData[num4];
                    num4++;
                }
                while (num4 < 0x40);
                if (pKey.Length < 6)
                {
                    y = new byte[6];
                    num5 = 0;
                    do
                    {
                        y[num5] = 0;
                        num5++;
                    }
                    while (num5 < 6);
                    num3 = 0;
                    if (0 < pKey.Length)
                    {
                        do
                        {
                            y[num3] = pKey[num3];
                            num3++;
                        }
                        while (num3 < pKey.Length);
                    }
                    pKey = y;
                }
                num3 = 0;
                do
                {
                    this.mOptionTable1[(num3 + 13)] = pKey[num3];
                    num3++;
                }
                while (num3 < 6);
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "WRITE DATA";
                this.msspCommand.ParameterLength = 0x43;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 0x72;
                this.msspCommand.ParameterData[2] = 0x11;
                num2 = 0;
                do
                {
                    this.msspCommand.ParameterData[num2 + 3] = this.mOptionTable1[num2];
                    num2++;
                }
                while (num2 < 0x40);
                if (!this.msspComms.SendCommand(this.msspCommand))
                {
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                return sSP_COMMAND_RESPONSE;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Pads to 12 hex digits and stores one digit value per byte: digit i (0-5) goes to byte 7
        /// + i and digit i + 6 to byte 13 + i. "0123456789AB" puts the values 0-5 in bytes 7-12 and
        /// 6-11 in bytes 13-18.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetccTBNVKey([In, MarshalAs(UnmanagedType.BStr)] string pKey)
        {
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ DATA";
            this.msspCommand.ParameterLength = 3;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x72;
            this.msspCommand.ParameterData[2] = 1;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                int num;
                SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
                int num2;
                int num3;
                int num4;
                SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE2 = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE2;
                }
                num = 0;
                do
                {
                    this.mOptionTable1[num] = this.msspCommand.ResponseData[num];
                    num++;
                }
                while (num < 0x40);
                if (pKey.Length < 12)
                {
                    num4 = 12 - pKey.Length;
                    if (0 < num4)
                    {
                        num = num4;
                        do
                        {
                            pKey = "0" + pKey;
                            num = num - 1;
                        }
                        while (((uint)num) > 0);
                    }
                }
                num2 = 6;
                do
                {
                    num3 = num2 + 1;
                    this.mOptionTable1[num3] = Convert.ToByte(pKey.Substring(num2 - 6, 1), 0x10);

                    this.mOptionTable1[(num2 + 7)] = Convert.ToByte(pKey.Substring(num2, 1), 0x10);

                    num2 = num3;
                }
                while (num2 - 6 < 6);
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "WRITE DATA";
                this.msspCommand.ParameterLength = 0x43;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 0x72;
                this.msspCommand.ParameterData[2] = 0x11;
                num = 0;
                do
                {
                    this.msspCommand.ParameterData[num + 3] = this.mOptionTable1[num];
                    num++;
                }
                while (num < 0x40);
                if (!this.msspComms.SendCommand(this.msspCommand))
                {
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                return sSP_COMMAND_RESPONSE;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Reads memory page 0x1f into table 5, places 5 key bytes at bytes 37-41, and writes the
        /// page back with the page number in the fourth parameter byte.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetCardPinKey([In, MarshalAs(UnmanagedType.SafeArray)] byte[] pKey)
        {
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ MEMORY";
            this.msspCommand.ParameterLength = 4;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 6;
            this.msspCommand.ParameterData[2] = 1;
            this.msspCommand.ParameterData[3] = 0x1f;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                int num2;
                SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
                int num3;
                int num4;
                int num5;
                byte[] y;
                SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE2 = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE2;
                }
                num4 = 0;
                do
                {
                    this.mOptionTable5[num4] = this.msspCommand.ResponseData[num4];
                    num4++;
                }
                while (num4 < 0x40);
                if (pKey.Length < 5)
                {
                    y = new byte[8];
                    num5 = 0;
                    do
                    {
                        y[num5] = 0;
                        num5++;
                    }
                    while (num5 < 5);
                    num3 = 0;
                    if (0 < pKey.Length)
                    {
                        do
                        {
                            y[num3] = pKey[num3];
                            num3++;
                        }
                        while (num3 < pKey.Length);
                    }
                    pKey = y;
                }
                num3 = 0;
                do
                {
                    this.mOptionTable5[num3 + 0x25] = pKey[num3];
                    num3++;
                }
                while (num3 < 5);
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "WRITE MEMORY";
                this.msspCommand.ParameterLength = 0x44;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 6;
                this.msspCommand.ParameterData[2] = 0x12;
                this.msspCommand.ParameterData[3] = 0x1f;
                num2 = 0;
                do
                {
                    this.msspCommand.ParameterData[num2 + 4] = this.mOptionTable5[num2];
                    num2++;
                }
                while (num2 < 0x40);
                if (!this.msspComms.SendCommand(this.msspCommand))
                {
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                return sSP_COMMAND_RESPONSE;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Left-pads to 5 characters with '0' and stores the ASCII codes of the first five
        /// characters at bytes 37-41; "42" stores the codes for 0, 0, 0, 4 and 2.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetCardPinKey([In, MarshalAs(UnmanagedType.BStr)] string pKey)
        {
            int num;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            int num3;
            int num4;

            System.Text.Encoding enc = System.Text.Encoding.ASCII;

           

            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ DATA";
            this.msspCommand.ParameterLength = 4;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 6;
            this.msspCommand.ParameterData[2] = 1;
            this.msspCommand.ParameterData[3] = 0x1f;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                int index = 0;
                do
                {
                    this.mOptionTable5[index] = this.msspCommand.ResponseData[index];
                    index++;
                }
                while (index < 0x40);

                if (pKey.Length < 5)
                {
                    num4 = 5 - pKey.Length;
                    if (0 < num4)
                    {
                        num = num4;
                        do
                        {
                            pKey = "0" + pKey;
                            num = num - 1;
                        }
                        while (((uint)num) > 0);
                    }
                }
                num3 = 0;

                do
                {
                    this.mOptionTable5[num3 + 0x25] = enc.GetBytes(pKey)[num3];
                    num3++;
                }
                while (num3 < 5);
                // The write uses the same page and the same 4 + 64 layout as the byte-array
                // variant.
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "WRITE MEMORY";
                this.msspCommand.ParameterLength = 0x44;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 6;
                this.msspCommand.ParameterData[2] = 0x12;
                this.msspCommand.ParameterData[3] = 0x1f;
                num = 0;
                do
                {
                    this.msspCommand.ParameterData[num + 4] = this.mOptionTable5[num];
                    num++;
                }
                while (num < 0x40);
                if (!this.msspComms.SendCommand(this.msspCommand))
                {
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                if (sSP_COMMAND_RESPONSE != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                return sSP_COMMAND_RESPONSE;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Returns the three ASCII characters at bytes 6-8 of the program-card page, or a fixed
        /// text for SH3 codes, a failed send or a non-OK reply. Callers cannot tell those texts
        /// from a name by type.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        public string GetCurrentInterfaceName()
        {
            int index;
            byte[] y;
            byte temp;
            System.Text.Encoding enc = System.Text.Encoding.ASCII;
            switch (this.mDeviceCode)
            {
                case DEVICE_CODE.SH3:
                case DEVICE_CODE.SH3_ST:
                    return "Incorrect Device";
            }
            y = new byte[3] { 0, 0, 0 };
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ PROGRAM CARD DATA";
            this.msspCommand.ParameterLength = 3;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x68;
            this.msspCommand.ParameterData[2] = 1;
            if (!this.msspComms.SendCommand(this.msspCommand))
            {
                return "Time out";
            }
            if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
            {
                return "Incorrect Reply";
            }
            index = 0;
            do
            {
                temp = this.msspCommand.ResponseData[index + 6];
                y[index] = temp;
                index++;
            }
            while (index < 3);
            return enc.GetString(y);

        }

        /// <summary>
        /// Returns the three ASCII characters at bytes 9-11 of the same page and stores them in
        /// mLastInterface. Base codes SH3, SH4 and SH3_ST get a fixed text, and only the success
        /// path updates the field.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        public string GetLastInterfaceName()
        {
            int index;
            byte[] y;
            System.Text.Encoding enc = System.Text.Encoding.ASCII;
            byte temp;

            switch (this.mBaseDeviceCode)
            {
                case DEVICE_CODE.SH3:
                case DEVICE_CODE.SH4:
                case DEVICE_CODE.SH3_ST:
                    return "Incorrect Device";
            }

            y = new byte[3] { 0, 0, 0 };


            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ PROGRAM CARD DATA";
            this.msspCommand.ParameterLength = 3;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x68;
            this.msspCommand.ParameterData[2] = 1;
            if (!this.msspComms.SendCommand(this.msspCommand))
            {
                return "Time out";
            }
            if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
            {
                return "Incorrect Reply";
            }
            index = 0;
            do
            {
                temp = this.msspCommand.ResponseData[index + 9];
                y[index] = temp;
                index++;
            }
            while (index < 3);

            mLastInterface = enc.GetString(y);

            return enc.GetString(y);
            
        }

        /// <summary>
        /// Reads byte 127 of the program-card page into pWillChange; pWillChange is left alone
        /// unless the reply is OK.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetInterfaceChangeOnRestart(ref byte pWillChange)
        {
        
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            switch (this.mDeviceCode)
            {
                case DEVICE_CODE.SH3:
                case DEVICE_CODE.SH3_ST:
                    return SSP_COMMAND_RESPONSE.CANNOT_PROCESS_COMMAND;
            }
            

            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ PROGRAM CARD DATA";
            this.msspCommand.ParameterLength = 3;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x68;
            this.msspCommand.ParameterData[2] = 1;
            if (!this.msspComms.SendCommand(this.msspCommand))
            {
                return SSP_COMMAND_RESPONSE.FAIL;
            }
            sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
            if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
            {
                return sSP_COMMAND_RESPONSE;
            }
            pWillChange = this.msspCommand.ResponseData[0x7f];
            
            return sSP_COMMAND_RESPONSE;

        }

        /// <summary>
        /// Read-modify-write of the 128-byte page in which only byte 127 changes; the new value is
        /// also copied into table 3. 3 address bytes plus 128 data bytes make 0x83.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetInterfaceChangeOnRestart([In, MarshalAs(UnmanagedType.U1)] byte pToChange)
        {
            int num2;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            byte temp;
            byte[] y = new byte[0x80];
            switch (this.mDeviceCode)
            {
                case DEVICE_CODE.SH3:
                case DEVICE_CODE.SH3_ST:
                    return SSP_COMMAND_RESPONSE.CANNOT_PROCESS_COMMAND;
            }

            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ PROGRAM CARD DATA";
            this.msspCommand.ParameterLength = 3;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x68;
            this.msspCommand.ParameterData[2] = 1;
            if (!this.msspComms.SendCommand(this.msspCommand))
            {
                return SSP_COMMAND_RESPONSE.FAIL;
            }
            sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
            if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
            {
                return sSP_COMMAND_RESPONSE;
            }
            num2 = 0;
            do
            {   
                temp = this.msspCommand.ResponseData[num2];
                y[num2] = temp;
                num2++;
            }
            while (num2 < 0x80);
            y[0x7f] = pToChange;
            this.mOptionTable3[0x7f] = pToChange;
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "WRITE PROGRAM CARD DATA";
            this.msspCommand.ParameterLength = 0x83;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x68;
            this.msspCommand.ParameterData[2] = 0x11;
            num2 = 0;
            do
            {
                this.msspCommand.ParameterData[num2 + 3] = y[num2];
                num2++;
            }
            while (num2 < 0x80);
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                return this.msspCommand.GenericResponse;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Stores the interface name in the form each kind of device takes: most codes get three
        /// ASCII bytes at 9-11 of the program-card page, SH4 gets a one-byte code at the start of a
        /// memory page, and SH3 codes get a dedicated command. The name is kept locally only when
        /// the final reply is OK.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetLastInterface([In, MarshalAs(UnmanagedType.BStr)] string pInterfaceName)
        {
            int num2;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE2;
            System.Text.Encoding enc = System.Text.Encoding.ASCII;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            int num3;
            byte[] y;

            if ((this.mDeviceCode != DEVICE_CODE.SH3) && (this.mDeviceCode != DEVICE_CODE.SH3_ST) && (this.mDeviceCode != DEVICE_CODE.SH4))
            {
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "READ PROGRAM CARD DATA";
                this.msspCommand.ParameterLength = 3;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 0x68;
                this.msspCommand.ParameterData[2] = 1;
                if (this.msspComms.SendCommand(this.msspCommand))
                {
                    sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                }
                else
                {
                    sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.FAIL;
                }
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE;
                }
                num2 = 0;
                do
                {
                    this.mOptionTable3[num2] = this.msspCommand.ResponseData[num2];
                    num2++;
                }
                while (num2 < 0x80);
                num3 = 0;
                do
                {
                    // pInterfaceName must be at least three ASCII characters; longer names are cut
                    // to three.
                    this.mOptionTable3[(num3 + 9)] = enc.GetBytes(pInterfaceName)[num3];
                    num3++;
                }
                while (num3 < 3);
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "WRITE PROGRAM CARD DATA";
                this.msspCommand.ParameterLength = 0x83;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 0x68;
                this.msspCommand.ParameterData[2] = 0x11;
                num2 = 0;
                do
                {
                    this.msspCommand.ParameterData[num2 + 3] = this.mOptionTable3[num2];
                    num2++;
                }
                while (num2 < 0x80);
                this.msspComms.SendCommand(this.msspCommand);
            }
            else if (this.mDeviceCode == DEVICE_CODE.SH4)
            {
                // "SSP" maps to 1, "CC2" to 2 and anything else to 255. The other 63 bytes come
                // from local table 5, so table 5 should already hold the device's page.
                y = new byte[1];
                y[0] = 0xff;
                if (pInterfaceName == "SSP")
                {
                    y[0] = 1;
                }
                else if (pInterfaceName == "CC2")
                {
                    y[0] = 2;
                }
               
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "WRITE MEMORY";
                this.msspCommand.ParameterLength = 0x44;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 0x49;
                this.msspCommand.ParameterData[2] = 0x11;
                this.msspCommand.ParameterData[3] = 0;
                this.msspCommand.ParameterData[4] = 0x1f;
                num3 = 0;
                do
                {
                    if (num3 == 0)
                    {
                        this.msspCommand.ParameterData[num3 + 5] = y[0];
                    }
                    else
                    {
                        this.msspCommand.ParameterData[num3 + 5] = this.mOptionTable5[num3];
                    }
                    num3++;
                }
                while (num3 < 0x40);
            }
            else
            {
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "SET HOPPER INTERFACE";
                this.msspCommand.ParameterLength = 6;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 0x81;
                this.msspCommand.ParameterData[2] = 13;
                num2 = 0;
                do
                {
                    // The SH3 command carries the first three ASCII bytes of the name.
                    this.msspCommand.ParameterData[num2 + 3] = enc.GetBytes(pInterfaceName)[num2];
                    num2++;
                }
                while (num2 < 3);
            }
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                sSP_COMMAND_RESPONSE2 = this.msspCommand.GenericResponse;
                if (sSP_COMMAND_RESPONSE2 != SSP_COMMAND_RESPONSE.OK)
                {
                    return sSP_COMMAND_RESPONSE2;
                }
                mLastInterface = pInterfaceName;
                return SSP_COMMAND_RESPONSE.OK;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Stores mode and colour in table 5 (bytes 32-35 for type 0, bytes 55-58 otherwise) and
        /// sends CONFIGURE_BEZEL with encryption on. The last parameter is 2 for type 2, 1 for type
        /// 0 with mode 128, and 0 otherwise. The reply is not checked, and the table change reaches
        /// the device only when SetOptionChanges writes table 5.
        /// </summary>
        public void UpdateLocalBezelSettings(byte type, byte red, byte green, byte blue, byte mode)
        {

            if (type == 0)
            {
                this.mOptionTable5[0x20] = mode;
                this.mOptionTable5[0x21] = red;
                this.mOptionTable5[0x22] = green;
                this.mOptionTable5[0x23] = blue;
            }
            else
            {
                this.mOptionTable5[0x37] = mode;
                this.mOptionTable5[0x38] = red;
                this.mOptionTable5[0x39] = green;
                this.mOptionTable5[0x3a] = blue;
            }

            this.msspCommand.CommandName = "CONFIGURE_BEZEL";
            this.msspCommand.CommandHeader = 0x54;
            this.msspCommand.ESSPCommand = true;
            this.msspCommand.ParameterLength = 5;
            byte num = 0;
            if (type == 2)
            {
                num = 2;
            }
            else if (type == 0)
            {
                byte temp;
                if (mode == 128)
                {
                    temp = 1;
                }

                else
                {
                    temp = 0;
                }

                num = temp;
            }
            this.msspCommand.ParameterData[0] = red;
            this.msspCommand.ParameterData[1] = green;
            this.msspCommand.ParameterData[2] = blue;
            this.msspCommand.ParameterData[3] = 1;
            this.msspCommand.ParameterData[4] = num;
            this.msspComms.SendCommand(this.msspCommand);
        }

        /// <summary>
        /// Writes consecutive 64-byte slices of pData to memory pages 8-11 for SH3 codes (256
        /// bytes) or pages 14-15 otherwise (128 bytes); pData must hold that many bytes. Only the
        /// last page's response is returned.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetCC1Options([In, MarshalAs(UnmanagedType.SafeArray)] byte[] pData)
        {
            int num;
            int num2;
            int num3;
            SSP_COMMAND_RESPONSE sSP_COMMAND_RESPONSE;
            int num4;
            if ((this.mDeviceCode == DEVICE_CODE.SH3) || (this.mDeviceCode == DEVICE_CODE.SH3_ST))
            {
                num4 = 11;
                num = 8;
            }
            else
            {
                num4 = 15;
                num = 14;
            }

            num3 = 0;
            do
            {
                this.msspCommand.CommandHeader = 0x30;
                this.msspCommand.CommandName = "WRITE MEMORY";
                this.msspCommand.ParameterLength = 0x44;
                this.msspCommand.ParameterData[0] = 5;
                this.msspCommand.ParameterData[1] = 6;
                this.msspCommand.ParameterData[2] = 0x12;
                this.msspCommand.ParameterData[3] = (byte)num;
                num2 = 0;
                do
                {
                    this.msspCommand.ParameterData[num2 + 4] = pData[num3 + num2];
                    num2++;
                }
                while (num2 < 0x40);
                num3 += 0x40;
                if (this.msspComms.SendCommand(this.msspCommand))
                {
                    sSP_COMMAND_RESPONSE = this.msspCommand.GenericResponse;
                }
                else
                {
                    sSP_COMMAND_RESPONSE = SSP_COMMAND_RESPONSE.FAIL;
                }
                num++;
            }
            while (num <= num4);
            return sSP_COMMAND_RESPONSE;
        }

        /// <summary>
        /// Sends SYNC (result not checked), then reads the given page. The data stays in
        /// msspCommand.ResponseData for the caller.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetCC1Options([In, MarshalAs(UnmanagedType.I4)] int page)
        {
            this.msspCommand.CommandHeader = 0x11;
            this.msspCommand.CommandName = "SYNC";
            this.msspCommand.ParameterLength = 0;

            this.msspComms.SendCommand(this.msspCommand);

            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "READ MEMORY";
            this.msspCommand.ParameterLength = 4;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 6;
            this.msspCommand.ParameterData[2] = 1;
            this.msspCommand.ParameterData[3] = (byte)page;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                return this.msspCommand.GenericResponse;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Same checks as DownloadUpdateFile for an in-memory file, also starting
        /// DownloadThreadProc.
        /// </summary>
        public DownloadStatus DownloadFile([In, MarshalAs(UnmanagedType.SafeArray)] byte[] Downloadfile)
        {
            int num;
            uint num2;
            int num3;
            ushort num4;

            mdownStat = new DownloadStatus();
            Thread thread1 = new Thread(new ThreadStart(DownloadThreadProc));
            this.mDownloadfileData = new byte[Downloadfile.Length];

            num = 0;
            if (0 < Downloadfile.Length)
            {
                do
                {
                    this.mDownloadfileData[num] = Downloadfile[num];
                    num++;

                }
                while (num < Downloadfile.Length);
            }
            if (!this.TestConnection())
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return this.mdownStat;
            }

            byte[] Filedata = this.mDownloadfileData;
            if (Filedata.Length < 0x80)
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
                return this.mdownStat;
            }
            if (((Filedata[0] == 0x49) && (Filedata[1] == 0x54)) && (Filedata[2] == 0x4c))
            {
                this.mNumCurBytes = 0;
                num3 = 0;
                num2 = 0;
                num = 0x18;
                do
                {

                    num2 = (((uint)Filedata[num3 + 0x11]) << num) + num2;
                    this.mNumCurBytes = num2;
                    num3++;
                    num -= 8;
                }
                while (num > -8);
                num4 = (ushort)((Filedata[0x3e] * 0x100) + Filedata[0x3f]);
                this.mDBlockSize = num4;
                if (num4 == 0)
                {
                    this.mDBlockSize = 0x1000;
                }
                this.mdownStat.TotalDownloadBlocks = (int)(num2 / this.mDBlockSize);
                this.mdownStat.CurrentDownloadBlock = 0;
                this.mdownStat.TotalRamBlocks = 0;
                this.mdownStat.CurrentRamBlock = 0;
                if ((this.mNumCurBytes % this.mDBlockSize) != 0)
                {
                    DownloadStatus downStat1 = this.mdownStat;
                    downStat1.TotalDownloadBlocks += 1;
                }
                this.mdownStat.Status = DOWNLOAD_STATUS.READY_FOR_DOWNLOAD;
                thread1.Start();
                return this.mdownStat;
            }
            this.mdownStat.Status = DOWNLOAD_STATUS.NOT_MELMELIN_FILE;
            return this.mdownStat;
        }

        /// <summary>
        /// Sends a motor diagnostic with the motor code as its fourth byte; the code is cut to its
        /// low byte.
        /// </summary>
        public SSP_COMMAND_RESPONSE DriveMotor([In, MarshalAs(UnmanagedType.I4)] int motorCode)
        {
            this.msspCommand.CommandName = "MOTOR DIAGNOSTICS";
            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.ParameterLength = 4;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x13;
            this.msspCommand.ParameterData[2] = 0x41;
            this.msspCommand.ParameterData[3] = (byte)motorCode;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                return this.msspCommand.GenericResponse;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Drives the motor by its MotorCode.
        /// </summary>
        public SSP_COMMAND_RESPONSE DriveMotor([In, MarshalAs(UnmanagedType.Struct)] Motor.DeviceMotor motor)
        {
            return this.DriveMotor(motor.MotorCode);
        }

        /// <summary>
        /// Sets the setup status, sends SETUP REQUEST and takes reply byte 0 as the request code.
        /// The capability flags are cleared before the switch sets them, so each call replaces the
        /// previous answer.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetDeviceSetupRequest()
        {
            mDeviceSetupStatus = DEVICE_SETUP_STATUS.DATASET_DATA;

            SSP_COMMAND_RESPONSE result;

            this.msspCommand.CommandHeader = 0x05;
            this.msspCommand.CommandName = "SETUP REQUEST";
            this.msspCommand.ParameterLength = 0;

            if (this.msspComms.SendCommand(this.msspCommand))
            {
                result = this.msspCommand.GenericResponse;

                if (result == SSP_COMMAND_RESPONSE.OK)
                {
                    mRequestCode = (REQUEST_CODE)this.msspCommand.ResponseData[0];
                    mNotePayinSupport = false;
                    mCoinPayinSupport = false;
                    mNotePayoutSupport = false;
                    mCoinPayoutSupport = false;
                    mSeperatePayoutDevice = false;
                    mTicketSupport = false;

                    switch (this.mRequestCode)
                    {
                        // Each request code sets the type string and the pay-in, payout,
                        // separate-payout and ticket flags that GetDeviceCode and GetDeviceInfo
                        // later branch on.
                        case REQUEST_CODE.BANKNOTE_VALIDATOR:
                            mDeviceType = "Banknote Validator";
                            mNotePayinSupport = true;
                            break;

                        case REQUEST_CODE.COIN_MECH:
                            mDeviceType = "Coin Acceptor";
                            mCoinPayinSupport = true;
                            break;

                        case REQUEST_CODE.SINGLE_COIN_HOPPER:
                            mDeviceType = "Single Coin Hopper";
                            mCoinPayinSupport = true;
                            mCoinPayoutSupport = true;
                            break;

                        case REQUEST_CODE.SMART_HOPPER:
                            mDeviceType = "SMART Hopper";
                            mCoinPayinSupport = true;
                            mCoinPayoutSupport = true;
                            break;

                        case REQUEST_CODE.BULK_COIN:
                            mDeviceType = "Bulk Coin System";
                            mCoinPayinSupport = true;
                            mCoinPayoutSupport = false;
                            break;

                        case REQUEST_CODE.SMART_PAYOUT:
                            mDeviceType = "SMART Payout";
                            mSeperatePayoutDevice = true;
                            mNotePayinSupport = true;
                            mNotePayoutSupport = true;
                            break;

                        case REQUEST_CODE.NOTE_FLOAT:
                            mDeviceType = "Note Float";
                            mSeperatePayoutDevice = true;
                            mNotePayinSupport = true;
                            mNotePayoutSupport = true;
                            break;

                        case REQUEST_CODE.NVR280:
                            // This case also sets the device name, because GetDeviceCode only
                            // names the NVR280 base code.
                            mDeviceName = "NVR280";
                            mDeviceType = "ADDON PRINTER";
                            mTicketSupport = true;
                            break;

                        case REQUEST_CODE.BANKNOTE_PRINTER:
                            mDeviceType = "Banknote Validator + Printer";
                            mNotePayinSupport = true;
                            mTicketPayInSupport = true;
                            mTicketSupport = true;
                            break;

                        case REQUEST_CODE.TWIN_COIN_SYSTEM:
                            mDeviceType = "Twin SMART Coin System";
                            mCoinPayinSupport = true;
                            mCoinPayoutSupport = true;
                            break;

                        case REQUEST_CODE.SMART_COIN_SYSTEM:
                            mDeviceType = "SMART Coin System";
                            mCoinPayinSupport = true;
                            mCoinPayoutSupport = true;
                            break;

                        case REQUEST_CODE.TEBS:
                            mDeviceType = "TEBS Validator";
                            mNotePayinSupport = true;
                            break;

                        case REQUEST_CODE.TEBS_PAYOUT:
                            mDeviceType = "TEBS Validator + Payout";
                            mSeperatePayoutDevice = true;
                            mNotePayinSupport = true;
                            mNotePayoutSupport = true;
                            break;

                        case REQUEST_CODE.TEBS_TITO:
                            mDeviceType = "TEBS Validator + TITO";
                            mNotePayinSupport = true;
                            break;

                        default:
                            mDeviceType = "Unknown Device";
                            break;
                    }
                }
            }
            else
            {
                result = SSP_COMMAND_RESPONSE.FAIL;
            }

            return result;
        }

        /// <summary>
        /// Reply byte 0 becomes both device codes. Values 20 and 21 select MAC collection, every
        /// other value AT.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetDeviceSensorType()
        {
            int num;
            SSP_COMMAND_RESPONSE result;


            this.msspCommand.CommandHeader = 0x30;
            this.msspCommand.CommandName = "GET SENSOR TYPE";
            this.msspCommand.ParameterLength = 2;
            this.msspCommand.ParameterData[0] = 5;
            this.msspCommand.ParameterData[1] = 0x39;
            if (this.msspComms.SendCommand(this.msspCommand))
            {
                result = this.msspCommand.GenericResponse;
                if (this.msspCommand.GenericResponse != SSP_COMMAND_RESPONSE.OK)
                {
                    return result;
                }
                num = this.msspCommand.ResponseData[0];
                this.mBaseDeviceCode = (DEVICE_CODE)num;
                this.mDeviceCode = (DEVICE_CODE)num;
                switch (num)
                {
                    case 21:
                    case 20:
                        this.mCollectType = COLLECT_TYPE.MAC;
                        break;

                    default:
                        this.mCollectType = COLLECT_TYPE.AT;
                        break;
                }
            }
            else
            {
                result = SSP_COMMAND_RESPONSE.FAIL;
            }

            return result;
        }

        /// <summary>
        /// Bytes 15 and 16 of table 3 form a little-endian 16-bit value: 0x04 and 0x01 give 0x0104,
        /// which is 260.
        /// </summary>
        public int GetHardwareInhibits()
        {
            byte[] y = this.mOptionTable3;
            int num2 = y[0x10];
            return ((num2 * 0x100) + y[0x0f]);
        }

        public SSP_COMMAND_RESPONSE ResetDevice()
        {
            // Sends RESET with no parameters.
            this.msspCommand.CommandName = "RESET";
            this.msspCommand.CommandHeader = 1;
            this.msspCommand.ParameterLength = 0;

            if (this.msspComms.SendCommand(this.msspCommand))
            {
                return this.msspCommand.GenericResponse;
            }
            return SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// Synchronous reprogram. It reads the file, forces 115200 into header bytes 68-71, splits
        /// the file into the loader after the 128-byte header and the rest, sends SYNC, PROGRAM and
        /// the header, switches speed except on TTL ports, and writes the loader in whole 128-byte
        /// blocks. It returns true once those blocks are written.
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        public bool DoDeviceReprogram([In, MarshalAs(UnmanagedType.BStr)] string filePath)
        {
            mdownStat = new DownloadStatus();
            if (!File.Exists(filePath))
            {
                mdownStat.Status = DOWNLOAD_STATUS.FILE_IO_ERROR;
                return false;
            }
            SSPCommand command;
            int num2;
            byte[] y;

            uint num3;
            int num5;
            int num6;
            // The whole file is read at once; the header copy below expects at least 128 bytes.
            byte[] source = File.ReadAllBytes(filePath);
            y = new byte[0x80];
            for (num6 = 0; num6 < 0x80; num6++)
            {
                y[num6] = source[num6];
            }
            byte[] destinationArray = new byte[4];
            int index = 0;
            int num10 = 0x18;
            do
            {
                // 115200 is 0x0001C200 and goes in big-endian as 00 01 C2 00.
                destinationArray[index] = (byte)(115200 >> num10);
                index++;
                num10 -= 8;
            }
            while (num10 > -8);
            y[0x44] = destinationArray[0];
            y[0x45] = destinationArray[1];
            y[70] = destinationArray[2];
            y[0x47] = destinationArray[3];
            num2 = 0;
            int num9 = 0;
            num6 = 0x18;
            do
            {
                // The loader length is big-endian in header bytes 7-10; the speed change above
                // does not touch those bytes.
                num2 = (y[num9 + 7] << num6) + num2;
                num9++;
                num6 -= 8;
            }
            while (num6 > -8);
            byte[] array = new byte[num2];
            num5 = 0;
            if (0 < num2)
            {
                do
                {
                    array[num5] = source[num5 + 128];
                    num5++;
                }
                while (num5 < num2);
            }
            // Everything after the header and the loader is the update part.
            num5 = source.Length + (-128 - num2);
            int num7 = 0;
            byte[] buffer2 = new byte[num5];
            if (0 < num5)
            {
                num10 = num2 + 0x80;
                do
                {
                    buffer2[num7] = source[num10 + num7];
                    num7++;
                }
                while (num7 < num5);
            }
            // Integer division, so only whole 128-byte loader blocks are counted and written.
            this.mdownStat.TotalRamBlocks = num2 / 0x80;
            // The update part is counted in 4096-byte blocks and rounded up: 10000 bytes make 3.
            this.mdownStat.TotalDownloadBlocks = num5 / 0x1000;
            if ((num5 % 0x1000) > 0)
            {
                num10 = this.mdownStat.TotalDownloadBlocks + 1;
                this.mdownStat.TotalDownloadBlocks = num10;
            }
            // Uses new SSPCommand objects here, so the shared msspCommand keeps its settings.
            command = new SSPCommand();
            command.CommandName = "Sync";
            command.CommandHeader = 0x11;
            command.ParameterLength = 0;
            if (!this.msspComms.SendCommand(command))
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.COMS_FAIL;
                return false;
            }
            command = new SSPCommand();
            command.CommandName = "Program";
            command.CommandHeader = 11;
            command.ParameterData[0] = 3;
            command.ParameterLength = 1;
            if (!this.msspComms.SendCommand(command))
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.PROGRAM_COMMAND_FAIL;
                return false;
            }
            command = new SSPCommand();
            command.CommandName = "Program Header";
            command.CommandHeader = y[0];
            num6 = 0;
            do
            {
                command.ParameterData[num6] = y[num6 + 1];
                num10 = num6 + 1;
                num6 = num10;
            }
            while (num6 < 0x7f);
            command.ParameterLength = 0x7f;
            if (!this.msspComms.SendCommand(command))
            {
                this.mdownStat.Status = DOWNLOAD_STATUS.HEADER_FAIL;
                return false;
            }
            Thread.Sleep(200);
            // Non-TTL ports move to 115200 to match the speed written into the header.
            if (this.mComPortType != COM_PORT_TYPE.TTL)
            {
                this.msspComms.SetBaudRate(0x1c200);
            }
            Thread.Sleep(200);
            SerialPort port = this.msspComms.GetSSP().GetSerialPort();

            port.DiscardInBuffer();

            
            byte[] buffer1 = new byte[0x80];
            this.mdownStat.CurrentRamBlock = 0;
            while (this.mdownStat.CurrentRamBlock < this.mdownStat.TotalRamBlocks)
            {
                for (num3 = 0; num3 < 0x80; num3++)
                {
                    // Unlike the worker threads, the loader here has already been split out, so
                    // block k starts at k * 128.
                    uint num1 = num3 + ((uint)((this.mdownStat.CurrentRamBlock) * 0x80));
                    buffer1[(int)num3] = array[(int)num1];
                }
                port.Write(buffer1, 0, buffer1.Length);
                num10 = this.mdownStat.CurrentRamBlock + 1;
                this.mdownStat.CurrentRamBlock = num10;
            }
            return true;
        }



    }
}
