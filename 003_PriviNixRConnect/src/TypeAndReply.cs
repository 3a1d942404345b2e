using System;

namespace PriviNix.RConnect
{
	/// <summary>
	/// Structure for messages from Ruby
	/// </summary>
	public struct TypeAndReply
	{
		/// <summary>
		/// One reply from Ruby: its type, its payload, the parse status and any error text.
		/// </summary>
		public String ReplyType;
		public String Reply;
        public RCSTATUS Status;
        public String ErrorMessage;
	}
}
