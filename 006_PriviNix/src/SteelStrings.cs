/*
 * Groups constants into static classes: dialog titles, property-grid category labels, project-file
 * defaults and names, project property keys, setting keys, numeric strip IDs and a version pair.
 * Being const, each value is copied into every assembly that uses it at compile time, so changing
 * one requires rebuilding those callers. Most string values equal their member names, but several
 * do not, so code must reference the member rather than assume the text.
 */
namespace PriviNix
{
	// This class abstracts all the string constants for
	// Steel for VS .Net use
	
    public static class SteelMessageBoxStrings
	{
		public const string VisualRailsWorkbench          = "Visual Rails Workbench";
		/// <summary>
		/// Same text as SteelConstants.ProjectType, yet a separate constant; changing one does not
		/// change the other.
		/// </summary>
		public const string RubyInSteel                   = "Ruby In Steel";
		public const string RailsWizard                   = "Rails Wizard";
        public const string RubyInSteelDebugger           = "Ruby In Steel Debugger";
	}
	
    // this class abstracts the component names that lend to the
	// category window grouping of the descriptions
	public static class SteelProjectCategories
	{
		public const string RailsCategory		  = "Rails";
        public const string BuildEventsCategory   = "Build Events";
        public const string MiscCategory          = "Misc";
        public const string RubyCategory          = "Ruby";
        public const string SynchronizationCategory  = "Synchronization";
        public const string AdvancedCategory      = "Advanced";
        public const string DebuggerCategory      = "Debugger";
		public const string DatabaseCategory	  = "Database";
        /// <summary>
        /// The member name is abbreviated but the text is spelled out, matching
        /// SteelMessageBoxStrings.VisualRailsWorkbench.
        /// </summary>
        public const string RWBCategory           = "Visual Rails Workbench";
	}

    // This class abstracts all the string constants for
	// Steel project file serialization
    public static class SteelProjectFileConstants
    {
        /// <summary>
        /// In seconds, unlike SteelConstants.ExpressionEvaluationTime, which is in milliseconds; 60
        /// here is one minute, the same span as SteelConstants.TIMEOUT's 60000 ms.
        /// </summary>
        public const int RubyTimeoutDefault = 60;
        public const int ErbTimeoutDefault = 60;

        // Default for synchronization options
        public const bool SynchronizationExcludeHiddenFilesDefault = true;
        /// <summary>
        /// So by default hidden files are left out while files without an extension are kept.
        /// </summary>
        public const bool SynchronizationExcludeNoExtensionDefault = false;

        public const string Ruby = "Ruby";
        /// <summary>
        /// This text differs from SteelLanguage.EmbeddedRuby, which is "ERb"; the two classes are
        /// not interchangeable.
        /// </summary>
        public const string EmbeddedRuby = "EmbeddedRuby";

        /// <summary>
        /// Display labels with spaces, distinct from the DebugProximity setting keys in
        /// SteelStrings that cover the same six groups.
        /// </summary>
        public const string InstanceVariables = "Instance variables";
        public const string ClassVariables = "Class variables";
        public const string GlobalVariables = "Global variables";
        public const string SingletonMethods = "Singleton methods";
        public const string ObjectMethods = "Object methods";
        public const string Self = "Self";
    }

    // Project property names
    public static class RubyProjectStrings
    {
        public const string ERBProcessor            = "ERBProcessor";
        public const string ERBFlags                = "ERBFlags";
        public const string ERBLibraryFiles         = "ERBLibraryFiles";
        public const string ERBTimeout              = "ERBTimeout";
        public const string PreBuildEvent           = "PreBuildEvent";
        public const string PostBuildEvent          = "PostBuildEvent";
        public const string RailsActiveRecord       = "RailsActiveRecord";
        public const string RailsActionController   = "RailsActionController";
        public const string RailsActionView         = "RailsActionView";
        public const string RailsProject            = "RailsProject";
        /// <summary>
        /// The text is RakeWorkingDirectory, not the member name; anything written under this key
        /// uses that text, so renaming either side breaks the match with values already stored
        /// under it.
        /// </summary>
        public const string WorkingDirectory        = "RakeWorkingDirectory";
        public const string RubyInterpreterFlags    = "RubyInterpreterFlags";
        public const string RubyLibraryFiles        = "RubyLibraryFiles";
        public const string RubyLibraryPaths        = "RubyLibraryPaths";
        public const string RubyScriptArguments     = "RubyScriptArguments";
        public const string RubyStartFile           = "RubyStartFile";
        public const string RubyTimeout             = "RubyTimeout";
    }
	
    /// <summary>
    /// Every value here equals its member name exactly, so these keys can be renamed only by
    /// changing the text as well.
    /// </summary>
    public static class SteelStrings
	{
		public const string AllowEditingWhileDebugging      = "AllowEditingWhileDebugging";
        public const string AutoUpdateRWBFiles              = "AutoUpdateRWBFiles";
        public const string Base                            = "Base";
        public const string DebugProximityClass             = "DebugProximityClass";
        public const string DebugProximityGlobal            = "DebugProximityGlobal";
        public const string DebugProximityInstance          = "DebugProximityInstance";
        public const string DebugProximityObjectMethods     = "DebugProximityObjectMethods";
        public const string DebugProximitySelf              = "DebugProximitySelf";
        public const string DebugProximitySingletonMethods  = "DebugProximitySingletonMethods";
        public const string DiffMergeTool                   = "DiffMergeTool";
        public const string DiffMergeToolParms              = "DiffMergeToolParms";
        public const string Framework                       = "Framework";
        public const string F5StartsRuby                    = "F5StartsRuby";
        public const string ImagePathRWB					= "ImagePathRWB";
		public const string JITDebugging                    = "JITDebugging";
        public const string KeepStackFrames                 = "KeepStackFrames";
        public const string Key                             = "Key";
        public const string MySQLPath                       = "MySQLPath";
        public const string OneBreakpointPerLine            = "OneBreakpointPerLine";
        public const string RailsDebugScript                = "RailsDebugScript";
        public const string RailsFilter                     = "RailsFilter";
        public const string RailsServer                     = "RailsServer";
        public const string RubyInterpreter                 = "RubyInterpreter";
        public const string RubyExeNoDebug                  = "RubyExeNoDebug";
        public const string RubyType                        = "RubyType";
        public const string SerialNumber                    = "SerialNumber";
        public const string ServerPort                      = "ServerPort";
		public const string SQLServerPath					= "SQLServerPath";
        public const string StyleRWB                        = "StyleRWB";
		public const string TraceDirectory					= "TraceDirectory";
        public const string TraceLevel						= "TraceLevel";
        public const string SubstituteFslash                = "SubstituteFslash";
        public const string SynchronizationExcludeDirectories    = "SynchronizationExcludeDirectories";
        public const string SynchronizationExcludeExtensions     = "SynchronizationExcludeExtensions";
        public const string SynchronizationExcludeHiddenFiles    = "SynchronizationExcludeHiddenFiles";
        public const string SynchronizationExcludeNoExtension    = "SynchronizationExcludeNoExtension";
        public const string UseCylon                        = "UseCylon";
        public const string UserName                        = "UserName";
        public const string UseVisualRailsWorkbench         = "UseVisualRailsWorkbench";
        public const string WebServerScript                 = "WebServerScript";
	}
	
	public static class BitmapStrip
	{
		/// <summary>
		/// Consecutive integers 700, 701 and 702; callers select one by name, so a new entry must
		/// not reuse a number already taken.
		/// </summary>
		public const int Bit32 = 700;
		public const int Bit24 = 701;
		public const int HTML = 702;
	}
	
    // Version number
	public static class SteelVersion
	{
		/// <summary>
		/// Read together as version 1.2; as consts they are baked into callers at compile time, so
		/// a caller built earlier keeps the old numbers until rebuilt.
		/// </summary>
		public const int Major = 1;
		public const int Minor = 2;
	}
}
