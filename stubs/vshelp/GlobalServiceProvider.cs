// Stand-in for the IDE's global service provider; not the IDE. It serves the help stand-in as
// SVsHelp and a silent activity log as SVsActivityLog, and Register makes it the provider that
// Package.GetGlobalService asks, as the IDE does when it sites a package.
using System;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.Shell;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.VisualStudio.VSHelp;
using IOleServiceProvider = Microsoft.VisualStudio.OLE.Interop.IServiceProvider;

namespace VsHelpStub
{
    public class GlobalServiceProvider : IOleServiceProvider
    {
        public readonly HelpService Help = new HelpService();
        private readonly ActivityLog activityLog = new ActivityLog();

        public static GlobalServiceProvider Register()
        {
            GlobalServiceProvider provider = new GlobalServiceProvider();
            ServiceProvider.CreateFromSetSite(provider);
            return provider;
        }

        /// <summary>
        /// The riid argument is ignored: the service's IUnknown comes back whatever interface was
        /// asked for. COM's QueryService returns the riid interface. Any service other than these
        /// two gets E_NOINTERFACE.
        /// </summary>
        public int QueryService(ref Guid guidService, ref Guid riid, out IntPtr ppvObject)
        {
            object service = null;
            if (guidService == typeof(SVsHelp).GUID)
                service = Help;
            else if (guidService == typeof(SVsActivityLog).GUID)
                service = activityLog;
            ppvObject = (service != null) ? Marshal.GetIUnknownForObject(service) : IntPtr.Zero;
            return (service != null) ? 0 : unchecked((int)0x80004002); // E_NOINTERFACE
        }

        /// <summary>
        /// Each entry is dropped, and S_OK is returned.
        /// </summary>
        private class ActivityLog : IVsActivityLog
        {
            public int LogEntry(uint actType, string pszSource, string pszDescription) { return 0; }
            public int LogEntryGuid(uint actType, string pszSource, string pszDescription, Guid guid) { return 0; }
            public int LogEntryGuidHr(uint actType, string pszSource, string pszDescription, Guid guid, int hr) { return 0; }
            public int LogEntryGuidHrPath(uint actType, string pszSource, string pszDescription, Guid guid, int hr, string pszPath) { return 0; }
            public int LogEntryGuidPath(uint actType, string pszSource, string pszDescription, Guid guid, string pszPath) { return 0; }
            public int LogEntryHr(uint actType, string pszSource, string pszDescription, int hr) { return 0; }
            public int LogEntryHrPath(uint actType, string pszSource, string pszDescription, int hr, string pszPath) { return 0; }
            public int LogEntryPath(uint actType, string pszSource, string pszDescription, string pszPath) { return 0; }
        }
    }
}
