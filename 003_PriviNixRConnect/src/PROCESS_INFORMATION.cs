/*
 * Sequential-layout struct for a process handle, thread handle, process id and thread id, kept in
 * declaration order for marshaling to native code.
 */
using System;
using System.Runtime.InteropServices;

namespace PriviNix.RConnect
{
	/// <summary>
	/// Processes information
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct PROCESS_INFORMATION
	{
		public IntPtr hProcess;
		public IntPtr hThread;
		public int dwProcessId;
		public int dwThreadId;
	}
}
