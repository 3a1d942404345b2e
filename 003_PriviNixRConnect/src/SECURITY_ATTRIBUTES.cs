/*
 * Sequential-layout struct of a length, a security descriptor field and an inherit flag, kept in
 * declaration order for native calls.
 */
using System;
using System.Runtime.InteropServices;

namespace PriviNix.RConnect
{
	/// <summary>
	/// Security attributes
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct SECURITY_ATTRIBUTES
	{
		public Int32 nLength;
		public Int32 lpSecurityDescriptor;
		public bool bInheritHandle;
	}
}
