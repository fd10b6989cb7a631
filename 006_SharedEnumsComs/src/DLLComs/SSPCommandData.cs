namespace DLLComs
{
	using System.Runtime.InteropServices;

	public class SSPCommandData
	{		
		string mName;								//name of command
		byte mCommandHeader;						//command header
		byte mNumberOfCommandParameters;			//number of parameters each command needs
		byte mNumberOfReturnParameters;				//number of response parameters each command sends back
		SharedEnumsComs.SSP_COMMAND_GROUP mCommandGroup;			//group command belongs to, for processing
		byte[] mSetParameters;						//array to store the parameters that need to be sent
		byte[] mSetTempParameters;					//array to store the temporary parameters that need to be sent
		bool mIsSubCommand;							//indicates if command is a subcommand for processing
		string mStringEncoding;						//encoding for converting string for commands
		bool mUserString;							//is the string processed by the user
		bool mEncryptionRequired;					//is encryption required for this command
		SharedEnumsComs.ENDIANNESS mEndian;			//endianness for the command
		string[] mSupportedDevices;					//what devices the command is supported by. 
        bool mHidden;                               //is the command hidden
        SharedEnumsComs.SSP_COMMAND_ACCESS mAccess;          //the intended access level of the command, public, internal  or do not release for a dev command

        public SSPCommandData ( ) 
		{
			mSupportedDevices = new string[1];   
			mSupportedDevices[0] = "ALL";
			mHidden = false;
            mAccess = SharedEnumsComs.SSP_COMMAND_ACCESS.PUBLIC;
            mSetParameters = new byte[0];
			mIsSubCommand = false;
			mUserString = false;
			mStringEncoding = "UTF-8";
		}
		
		public string Name
		{
			get{return mName;}
			set{mName = value;}
		}

		public bool UserString
		{
			[return: MarshalAs (UnmanagedType.U1)]
			get{return mUserString;}
			[param: MarshalAs (UnmanagedType.U1)]
			set{mUserString = value;}
		}
		
		public string StringEncoding
		{
			get{return mStringEncoding;}
			set{mStringEncoding = value;}
		}
		
		public byte CommandHeader
		{
			get{return mCommandHeader;}
			set{mCommandHeader = value;}			
		}

		public byte NumberOfCommandParameters
		{
			get{return mNumberOfCommandParameters;}
			set{mNumberOfCommandParameters = value;}
		}
		
		public byte NumberOfReturnParameters
		{
			get{return mNumberOfReturnParameters;}
			set{mNumberOfReturnParameters = value;}
		}

		public SharedEnumsComs.SSP_COMMAND_GROUP CommandGroup
		{
			get{return mCommandGroup;}
			set{mCommandGroup = value;}
		}
		
		public bool IsSubCommand
		{
			[return: MarshalAs (UnmanagedType.U1)]
			get{return mIsSubCommand;}
			[param: MarshalAs (UnmanagedType.U1)]
			set{mIsSubCommand = value;}
		}
		
		public SharedEnumsComs.ENDIANNESS Endian
		{
			get{return mEndian;}
			set{mEndian = value;}
		}
		
		public bool EncryptionRequired
		{
			[return: MarshalAs (UnmanagedType.U1)]
			get{return mEncryptionRequired;}
			[param: MarshalAs (UnmanagedType.U1)]
			set{mEncryptionRequired = value;}
		}

		public string[] SupportedDevices
		{
			get{return mSupportedDevices;}
			set{mSupportedDevices = value;}
		}

        public bool Hidden
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get{return mHidden;}
			[param: MarshalAs(UnmanagedType.U1)]
			set{mHidden = value;}
		}

		public SharedEnumsComs.SSP_COMMAND_ACCESS Access
		{
            get { return mAccess; }
            set { mAccess = value; }
		}

		public byte[] SetParameters
		{
			get{return mSetParameters;}
			set{mSetParameters = value;}
		}
		
		public byte[] SetTempParameters
		{
			get{return mSetTempParameters;}
			set{mSetTempParameters = value;}
		}
		
	}
}
