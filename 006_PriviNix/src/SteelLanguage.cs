/*
 * Language-name constants; EmbeddedRuby here is "ERb", not SteelProjectFileConstants'
 * "EmbeddedRuby".
 */
namespace PriviNix
{
	public static class SteelLanguage
	{
		public const string Ruby = "Ruby";
		public const string EmbeddedRuby = "ERb";
	};
}
