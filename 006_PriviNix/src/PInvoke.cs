/*
 * Value-type field layouts of two Win32 process-creation records for native interop calls.
 */
using System;


namespace PriviNix
{
	public struct PROCESS_INFORMATION
	{
		public IntPtr hProcess;
		public IntPtr hThread;
		public int dwProcessId;
		public int dwThreadId;
	}

	public struct SECURITY_ATTRIBUTES
	{
		public int nLength;
		public int lpSecurityDescriptor;
		public bool bInheritHandle;
	}
}
