using System;
using EnvDTE;
using Microsoft.Win32;

namespace PriviNix
{
    /// <summary>
    /// The product's settings in the current user's registry, in the package's key under the IDE's
    /// registry root. Until Initialize is called, the key is the one that IDE version 9.0 and this
    /// package's GUID give, so callers that never initialize read what LoadKey stores.
    /// </summary>
    public static class Steel
    {
        private static string settingsKey = SettingsKey(null, "9.0", GuidList.guidSteelPkgString);

        public static void Initialize(DTE dte, string version, string packageGuid)
        {
            settingsKey = SettingsKey(dte, version, packageGuid);
        }

        private static string SettingsKey(DTE dte, string version, string packageGuid)
        {
            string root = (dte != null) ? dte.RegistryRoot : @"Software\Microsoft\VisualStudio\" + version;
            return root + @"\Packages\{" + packageGuid + "}";
        }

        /// <summary>
        /// A byte array is stored as a binary value, anything else as a string.
        /// </summary>
        public static void SetSteelRegistryKey(string name, object value)
        {
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(settingsKey))
            {
                if (value is byte[])
                    key.SetValue(name, value, RegistryValueKind.Binary);
                else
                    key.SetValue(name, value.ToString(), RegistryValueKind.String);
            }
        }

        /// <summary>
        /// Returns null when the key or the value is missing.
        /// </summary>
        public static string GetSteelRegistryKey(string name)
        {
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(settingsKey))
            {
                object value = (key != null) ? key.GetValue(name) : null;
                return (value != null) ? value.ToString() : null;
            }
        }
    }
}
