using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Diagnostics;
using System.Windows.Forms;

namespace PriviNix
{
    // Need to do a recursive search because ruby.exe could be cmd.exe, which could be man
    //  which could be less
    public class ProcessControl
    {
        // CreateToolhelp32Snapshot constant declarations
        private const int TH32CS_SNAPPROCESS = 0x00000002;	// Include all processes in the snapshot
        private const int MAX_PATH = 260;
        
        // CreateToolhelp32Snapshot returns a read-only snapshot of the specified processes, as well as 
        // the heaps, modules, and threads used by these processes.
        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern int CloseHandle(IntPtr hObject);

        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern IntPtr CreateToolhelp32Snapshot(int dwFlags, int th32ProcessID);

        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern int Process32First(IntPtr hSnapshot, ref PROCESSENTRY32 lppe);

        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern int Process32Next(IntPtr hSnapshot, ref PROCESSENTRY32 lppe);

		 // Structure to hold our parent ID and process id
		 private static List<PDB> processList;
		 private static List<int> killList;

		 private struct PDB
		 {
		  public int processID;
		  public int parentID;
		 }
        #region Constructors

        public ProcessControl()
        {
        }
        #endregion // Constructors

        #region Implementation

        // Use the Tool Help library to kill a process and all of its descendants given its ID.
        public static void KillTree(int killID)
        {
			lock (processLock)
			{
	            IntPtr hSnapshot = IntPtr.Zero;
				processList = new List<PDB>();
				killList = new List<int>();

				Process current = Process.GetCurrentProcess();
            	PROCESSENTRY32 pe32 = new PROCESSENTRY32();
            	pe32.dwSize = Marshal.SizeOf(typeof(PROCESSENTRY32));

				try 
				{
		            hSnapshot = CreateToolhelp32Snapshot(TH32CS_SNAPPROCESS, 0);
        		    if ( hSnapshot.ToInt32() == -1 ) 
					{
    			        throw new SteelProcessException("CreateToolhelp32SnapShot failed: {0}", Marshal.GetLastWin32Error());
        	    	}

		            // Retrieve information about the first process
	            	// encountered in our snapshot of all the current processes
            		if ( Process32First(hSnapshot, ref pe32) != 1 ) 
					{
    		            throw new SteelProcessException("Process32First failed: {0}", Marshal.GetLastWin32Error());
	            	}

            		// Create and populate a meaningfully named structure to store all
            		// process entries currently in our snapshot
            		PDB pdb = new PDB();
            		do 
					{
						pdb = new PDB();
  
						// Every process is recorded, so the tree is followed through a child of any name
						pdb.parentID = pe32.th32ParentProcessID;
						pdb.processID = pe32.th32ProcessID;
						processList.Add( pdb );
	            	}
    	        	while( Process32Next(hSnapshot, ref pe32) == 1 );

					// First add the original parent
    	        	killList.Add(killID);
					BuildKillList(killID);
				
					// Kill the parent first, then its descendants in the order they were found
					foreach (int id in killList)
					{
						Process killProc;
						try
						{					
							killProc = Process.GetProcessById(id);
							bool kill = false;

		    				if ( current.Id != killProc.Id )
    						{
								if(killProc.Id != 0)
								{
									if (killProc.ProcessName != "ruby" && killProc.ProcessName != "cmd" && killProc.ProcessName != "java")
									{
										if(MessageBox.Show("About to kill " + killProc.ProcessName, "Steel", MessageBoxButtons.OKCancel) == DialogResult.OK)
										{
							    			kill = true;
										}
									}
									else 
										kill = true;
								}
	    					}
							if(kill)
							{
								killProc.Kill();
								killProc.Dispose();
							}
						}
						catch (Exception) {}
					}
				}
				catch (Exception)
				{
				}
				finally
				{
		           CloseHandle(hSnapshot);
				}
			}
        }

		private static void BuildKillList(int parentID)
		{
			foreach (PDB pdb in processList)
			{
				if (parentID == pdb.parentID && !killList.Contains( pdb.processID ) )
				{
					killList.Add(pdb.processID);
					BuildKillList(pdb.processID);
				}
			}
		}

       
        #endregion // Implementation
        #region Data (private)

        // See Process32First/Next documentation on MSDN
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
           [MarshalAs(UnmanagedType.ByValTStr, SizeConst=MAX_PATH)]
           public string szExeFile;
        }

		private static Object processLock = new Object();
        #endregion // Data
    }
}
