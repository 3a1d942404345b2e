/*
 * Shared constants: process-start and handle flags, pipe modes, wait results, access and sharing
 * bits and error codes as ints, followed by full type names and project build names as strings.
 */
using System;

namespace PriviNix.RConnect
{
	/// <summary>
	/// Useful constants
	/// </summary>
	public static class SteelConstants
	{
        /// <summary>
        /// Flag values combine with OR: STARTF_USESTDHANDLES | STARTF_USESHOWWINDOW gives 0x101.
        /// </summary>
        public const int STARTF_USESTDHANDLES = 0x00000100;
        public const int STARTF_USESHOWWINDOW = 0x00000001;
        public const int HANDLE_FLAG_INHERIT = 0x00000001;
		public const int SW_HIDE = 0;
        public const int PIPE_ACCESS_DUPLEX = 0x00000003;
        /// <summary>
        /// PIPE_TYPE_BYTE, PIPE_READMODE_BYTE and PIPE_WAIT are all 0, so OR-ing them into a mode
        /// leaves the other bits unchanged.
        /// </summary>
        public const int PIPE_TYPE_BYTE = 0x00000000;
        public const int PIPE_READMODE_BYTE = 0x00000000;
        public const int PIPE_WAIT = 0;
        /// <summary>
        /// The message-mode values (4 and 2) differ from the byte-mode value 0, so a bit test can
        /// tell the two modes apart.
        /// </summary>
        public const int PIPE_TYPE_MESSAGE = 0x00000004;
        public const int PIPE_READMODE_MESSAGE = 0x00000002;
        public const int NMPWAIT_USE_DEFAULT_WAIT = 0x00000000;
        /// <summary>
        /// The leading zeros are only formatting; the value is 0.
        /// </summary>
        public const int WAIT_OBJECT_0 = 000000000;
        public const int WAIT_TIMEOUT = 258;
        public const int WAIT_ABANDONED = 128;
        public const int TIMEOUT = 60000;
        /// <summary>
        /// 0x80000000 does not fit in int, so unchecked wraps it to -2147483648 while keeping the
        /// same bit pattern.
        /// </summary>
        public const int GENERIC_READ = unchecked((int)0x80000000);
        public const int GENERIC_WRITE = 0x40000000;
        public const int FILE_SHARE_READ = 0x00000001;
        public const int FILE_SHARE_WRITE = 0x00000002;
        public const int OPEN_EXISTING = 3;
        public const int ERROR_ALREADY_EXISTS = 183;
        public const int E_ERROR_MORE_DATA = 234;
        public const int E_ERROR_PIPE_LISTENING = 536;
        public const int E_ERROR_PIPE_ENDED = 109;
        public const int E_ERROR_BAD_PIPE = 230;
        public const int CREATE_SUSPENDED = 0x00000004;
        public const int EVENT_MODIFY_STATE = 0x0002;
        /// <summary>
        /// Full type names as strings, all in the PriviNix.Language namespace.
        /// </summary>
        public const string RUBYAST = "PriviNix.Language.RubyAST";
        public const string STEELAST = "PriviNix.Language.SteelAST";
        public const string STEELTOKEN = "PriviNix.Language.SteelToken";

        // Properties/ Build types
        public const String ProjectType = "Ruby In Steel";
        public const String GenerateScripts = "GenerateScripts";
        public const String RakeScripts = "RakeScripts";
	}
}
