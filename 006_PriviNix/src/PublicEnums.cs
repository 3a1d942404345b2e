using System;

namespace PriviNix
{
	/// <summary>
	/// This enum lists all the different types of windows in terms of content that one can have 
	/// within a window frame in Visual Studio
	/// </summary>
	[Serializable]
	public enum WindowType
	{
		/// <summary>
		/// The numeric values are explicit because the enum is serializable; renumbering breaks any
		/// data already stored.
		/// </summary>
		NoWindow = 0,
		CodeWindow = 1,
		OtherWindow = 2
	};

	/// <summary>
	/// The members are ordered by increasing severity, so ordinal comparisons rank them.
	/// </summary>
	public enum Severity {
		Hint, Warning, Error, Fatal
	}
}
