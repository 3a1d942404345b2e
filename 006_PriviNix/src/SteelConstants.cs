namespace PriviNix
{
	// This class abstracts all the string constants for
	// Steel for VS .Net use
	public static class SteelConstants
	{
		// Window flags to CreateProcess
		public const int STARTF_USESTDHANDLES = 0x00000100;
		/// <summary>
		/// STARTF_USESHOWWINDOW and HANDLE_FLAG_INHERIT are both 1 but apply to different Win32
		/// fields, so one must not stand in for the other.
		/// </summary>
		public const int STARTF_USESHOWWINDOW = 0x00000001;
		public const int HANDLE_FLAG_INHERIT  = 0x00000001;
		public const int SW_HIDE              = 0;

		// Named pipe constants
		public const int PIPE_ACCESS_DUPLEX            = 0x00000003;
		
		/// <summary>
		/// The byte and wait values are 0, so OR-ing them into a mode adds nothing; byte mode is
		/// simply the absence of the message flags.
		/// </summary>
		public const int PIPE_TYPE_BYTE                = 0x00000000;
		public const int PIPE_READMODE_BYTE            = 0x00000000;

		public const int PIPE_WAIT                     = 0x00000000;
		
		public const int PIPE_TYPE_MESSAGE             = 0x00000004;
		public const int PIPE_READMODE_MESSAGE         = 0x00000002;

		public const int NMPWAIT_USE_DEFAULT_WAIT      = 0x00000000;

		// WaitForSingleObject return values
		public const int WAIT_OBJECT_0     = 0x00000000;
		/// <summary>
		/// WAIT_TIMEOUT is 258 decimal and WAIT_ABANDONED is 128.
		/// </summary>
		public const int WAIT_TIMEOUT      = 0x00000102;
		public const int WAIT_ABANDONED    = 0x00000080;

		//Our Timeout in milliseconds, currently 1 minute
		public const int TIMEOUT = 60000;

		/// <summary>
		/// unchecked is needed because 0x80000000 exceeds int.MaxValue; the resulting value is
		/// negative.
		/// </summary>
		public const int GENERIC_READ   = unchecked((int)0x80000000);
		public const int GENERIC_WRITE  = 0x40000000;
		
		public const int FILE_SHARE_READ  = 0x00000001;
		public const int FILE_SHARE_WRITE = 0x00000002;
		
		public const int OPEN_EXISTING = 3;

		/// <summary>
		/// These are Win32 error codes to compare against the last error; they are not HRESULTs,
		/// despite the E_ prefix.
		/// </summary>
		public const int ERROR_ALREADY_EXISTS = 183;
		public const int E_ERROR_MORE_DATA = 234;
		public const int E_ERROR_PIPE_LISTENING = 536;
		public const int E_ERROR_PIPE_ENDED = 109;
		public const int E_ERROR_BAD_PIPE = 230;
		
		// Debugger constants
		public const int CREATE_SUSPENDED = 0x00000004;
		
		public const int EVENT_MODIFY_STATE = 0x00000002;

        // Name of AST interface for serialization
		public const string RUBYAST  = "PriviNix.Language.RubyAST";
		/// <summary>
		/// These type names are used for serialization, so renaming or moving the types means these
		/// strings must change too.
		/// </summary>
		public const string STEELAST = "PriviNix.Language.SteelAST";
		public const string STEELTOKEN = "PriviNix.Language.SteelToken";

		// This is also a sort of constant that is used in various places
		public const string ProjectType = "Ruby In Steel";		
		
		// The upper limit of number of backup files created
		public const int MaximumBackup = 20;
																								
        /// <summary>
        /// This is in milliseconds, while RubyTimeoutDefault is in seconds.
        /// </summary>
        public const int ExpressionEvaluationTime = 10000;              //  10 seconds
        
        /// <summary>
        /// This keeps a leading backslash so it can be appended straight onto a directory path
        /// without a separator.
        /// </summary>
        public const string IntermediateDir = @"\~intermediate";
	}
}
