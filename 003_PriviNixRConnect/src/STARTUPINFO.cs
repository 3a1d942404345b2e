/*
 * Sequential-layout startup settings for a new process: window position, size and fill, flags,
 * show state, and standard input, output and error handles, kept in declaration order so the
 * struct can be marshaled to native code.
 */
using System;
using System.Runtime.InteropServices;

namespace PriviNix.RConnect
{
	/// <summary>
	/// Startup info
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct STARTUPINFO
	{
		public Int32 cb;
		public Int32 lpReserved;
		public IntPtr lpDesktop;
		public IntPtr lpTitle;
		public Int32 dwX;
		public Int32 dwY;
		public Int32 dwXSize;
		public Int32 dwYSize;
		public Int32 dwXCountChars;
		public Int32 dwYCountChars;
		public Int32 dwFillAttribute;
		public Int32 dwFlags;
		public Int16 wShowWindow;
		public Int16 cbReserved2;
		public Int32 lpReserved2;
		public IntPtr hStdInput;
		public IntPtr hStdOutput;
		public IntPtr hStdError;
	}
}
