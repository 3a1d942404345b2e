/*
 * Kills one process and the descendants it reaches through chains of ruby.exe and cmd.exe
 * processes. KillTree takes a snapshot of all processes and records the parent and child IDs of
 * those two executables in processList. BuildKillList then walks that list recursively from the
 * given ID to fill killList, and each listed process except the current one and ID 0 is killed.
 * Both lists are static and rebuilt on each call, so processLock serialises callers.
 */
using System;
using System.Diagnostics;
using System.Security;
using System.Runtime;
using System.Runtime.InteropServices;
using System.Collections.Generic;

namespace PriviNix.RConnect
{
	public class ProcessControl
	{
        #region Windows interop

        /// <summary>
        /// Flag for CreateToolhelp32Snapshot that puts every process in the system into the
        /// snapshot.
        /// </summary>
        private const int TH32CS_SNAPPROCESS = 2;
        /// <summary>
        /// Character count of szExeFile; it must match the native structure's fixed array so that
        /// the marshalled size stored in dwSize is correct.
        /// </summary>
        private const int MAX_PATH = 260;
        /// <summary>
        /// Held for a whole KillTree call because processList and killList are static and rebuilt
        /// there; BuildKillList relies on the caller holding it.
        /// </summary>
        private static object processLock = new object();
        private static List<PDB> processList;
        private static List<int> killList;

        /// <summary>
        /// Parent and child ID pair for one snapshot entry, the edge data that BuildKillList walks.
        /// </summary>
        struct PDB
        {
            public int processID;
            public int parentID;
        }


        /// <summary>
        /// Managed layout of the Toolhelp process entry; fields follow native order, and dwSize
        /// must be set to the marshalled size before Process32First fills it.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private struct PROCESSENTRY32
		{
			public int dwSize;
			public int cntUsage;
			public int th32ProcessID;
			public IntPtr th32DefaultHeapID;
			public int th32ModuleID;
			public int cntThreads;
			public int th32ParentProcessID;
			public int pcPriClassBase;
			public int dwFlags;
			[MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_PATH)] public string szExeFile;
		}

		[System.Runtime.InteropServices.DllImport("kernel32.dll")]
		private static extern int CloseHandle(IntPtr hObject);

        [System.Runtime.InteropServices.DllImport("kernel32.dll")]
        private static extern IntPtr CreateToolhelp32Snapshot(int dwFlags, int th32ProcessID);

		[System.Runtime.InteropServices.DllImport("kernel32.dll")]
		private static extern int GetLastError();

		[System.Runtime.InteropServices.DllImport("kernel32.dll")]
		private static extern int Process32First(IntPtr hSnapshot, ref PROCESSENTRY32 lppe);

		[System.Runtime.InteropServices.DllImport("kernel32.dll")]
		private static extern int Process32Next(IntPtr hSnapshot, ref PROCESSENTRY32 lppe);

        #endregion

        /// <summary>
        /// Builds the tree from the root killID and kills it; any exception ends the call without
        /// being reported, and the snapshot handle is closed in finally.
        /// </summary>
        public static void KillTree(int killID)
        {
            IntPtr handle=IntPtr.Zero;
            bool kill;

            lock (processLock)
            {
                handle = IntPtr.Zero;
                processList = new List<PDB>();
                killList = new List<Int32>();

                Process current = Process.GetCurrentProcess();

                PROCESSENTRY32 pe = new PROCESSENTRY32();
                // Process32First requires dwSize to hold the structure's size and fails otherwise.
                pe.dwSize = Marshal.SizeOf ( typeof(PROCESSENTRY32));

                try
                {
                    //    create snapshot

                    handle = CreateToolhelp32Snapshot(TH32CS_SNAPPROCESS, 0);
                    // INVALID_HANDLE_VALUE is -1, which signals that the snapshot could not be
                    // created.
                    if (handle.ToInt32() == -1)
                        throw new SteelException("CreateToolhelp32SnapShot failed: {0}", GetLastError());

                    //	Get first entry
                    if (Process32First(handle, ref pe) != 1)
                        throw new SteelException("Process32First failed: {0}", GetLastError());

                    PDB pdb= new PDB();
                    do
                    {
                        pdb=new PDB();

                        // Only these two names are recorded, and the comparison is exact and
                        // case-sensitive, so descendants reached through any other process are not
                        // found.
                        if ( pe.szExeFile == "ruby.exe" ||
                             pe.szExeFile=="cmd.exe" )
                        {
                            pdb.parentID=pe.th32ParentProcessID;
                            pdb.processID=pe.th32ProcessID;
                            processList.Add(pdb);
                        }
                   } while (Process32Next(handle, ref pe) == 1);

                    // Build kill list
                    
                    killList.Add(killID);
                    // killID is listed first, so the Contains check in BuildKillList never adds
                    // the root twice; for example, with cmd 10 as parent of ruby 20 as parent of
                    // cmd 30, KillTree(10) yields killList 10, 20, 30.
                    BuildKillList(killID);

                    // Kill processes

                    foreach ( int id in killList)
                    {
                        Process killProc=Process.GetProcessById(id);
                        kill=false;
                        // The running process and ID 0 are skipped, so a tree that contains this
                        // process never kills it.
                        if ( current.Id != killProc.Id && killProc.Id != 0)
                        {
                            kill=true;
                        }

                        if (kill)
                        {
                            killProc.Kill();
                            killProc.Dispose();
                        }


                   }
                }
                catch (Exception)
                {
                }
                finally
                {
                    CloseHandle(handle);
                }
            }
        }

        /// <summary>
        /// Depth-first: each entry whose parent is parentID is added, and its own children are
        /// looked up at once. The Contains check stops recursion on IDs already listed, so reused
        /// or cyclic parent IDs cannot loop forever.
        /// </summary>
        private static void BuildKillList(int parentID)
        {
            foreach ( PDB pdb in  processList)
            {
                if ( parentID == pdb.parentID)
                {
                    if (!killList.Contains(pdb.processID))
                    {
                        killList.Add(pdb.processID);
                        BuildKillList(pdb.processID);
                    }
                }
            }
        }
    }
}
