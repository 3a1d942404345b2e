namespace PriviNix
{
	// This class generates string constants that are used as file extensions
	public static class SteelFileExtensions
	{
		/// <summary>
		/// Each value includes the leading dot. HTMLERb is a double extension, so a check on the
		/// last extension alone sees only ERb.
		/// </summary>
		public const string Ruby     = ".rb";
        public const string RHTML    = ".rhtml";
        public const string ERb      = ".erb";
		public const string HTMLERb  = ".html.erb";
        public const string HTMX     = ".htmx";
		public const string HTML     = ".html";
		public const string HTM      = ".htm";
		public const string Resource = ".resx";
		public const string RJS      = ".rjs";
		public const string SymbolTable = ".rst";
	}
}
