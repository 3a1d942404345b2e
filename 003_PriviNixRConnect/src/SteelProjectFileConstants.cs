/*
 * Default values and display names for project settings: timeout defaults for Ruby and ERB,
 * defaults for excluding files during synchronization, the two language names and the categories
 * of Ruby runtime values.
 */
using System;

namespace PriviNix.RConnect
{
    public static class SteelProjectFileConstants
    {
        // Ruby Options
        public const Int32 RubyTimeoutDefault = 60;
        /// <summary>
        /// Both timeout defaults are 60; no unit is attached to them here.
        /// </summary>
        public const Int32 ErbTimeoutDefault = 60;

        // synchronization
        public const Boolean SynchronizationExcludeHiddenFilesDefault = true;
        public const Boolean SynchronizationExcludeNoExtensionDefault = false;

        public const String Ruby = "Ruby";
        public const String EmbeddedRuby = "EmbeddedRuby";

        public const String InstanceVariables = "Instance variables";
        public const String ClassVariables = "Class variables";
        public const String GlobalVariables = "Global variables";
        public const String SingletonMethods = "Singleton methods";
        public const String ObjectMethods = "Object methods";
        public const String Self = "Self";

    }
}
