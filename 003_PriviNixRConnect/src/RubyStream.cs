/*
 * Runs a Ruby script through the command interpreter with its standard input and output redirected
 * to anonymous pipes, and exchanges text with it. StartRubyProcess builds the command line,
 * creates the pipes and starts the process. Start then only watches for exit on a background
 * thread, and the caller talks to Ruby with WriteToRuby and ReadFromRuby. StartAsync instead runs
 * T0Thread, which splits output into messages ending in 0x05 onto inputQueue and sends the strings
 * queued by Write(String). Read and Peek return those messages and the unfinished tail, and
 * StartAsync must run before Write(String) or Read because only it creates the queues.
 */
using System;
using System.Text;
using System.IO;
using System.Collections.Generic;
using System.Threading;

namespace PriviNix.RConnect
{
    internal class RubyStream : Stream
    {
        #region Declarations

        /// <summary>
        /// The pointer arguments are declared as ints so callers pass 0 for the unused ones; only
        /// lpTotalBytesAvail is read back, giving the bytes waiting in the pipe without removing
        /// them.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError=true)]
        static extern Int32 PeekNamedPipe(IntPtr hNamedPipe,Byte[] lpBuffer,Int32 nBufferSize,Int32 lpBytesRead,ref Int32 lpTotalBytesAvail,Int32 lpBytesLeftThisMessage);

        /// <summary>
        /// Passing 0 for lpOverlapped makes the read synchronous.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError = true)]
        private static extern int ReadFile(IntPtr hFile, Byte[] lpBuffer,int nNumberOfBytesToRead,ref int lpNumberOfBytesRead, int lpOverlapped);

        [System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError = true)]
        private static extern int WriteFile(IntPtr hFile, Byte[] lpBuffer, int nNumberOfBytesToWrite, ref int lpNumberOfBytesWritten, int lpOverlapped);

        /// <summary>
        /// bInheritsHandle must be true so the child receives the inheritable pipe ends named in
        /// STARTUPINFO.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError = true)]
        private static extern Int32 CreateProcess(String lpApplicationName, String lpCommandLine,Int32 lpProcessAttributes,Int32 lpThreadAttributes,bool bInheritsHandle,Int32 dwCreationFlags, IntPtr lpEnvironment, String lpCurrentDirectory, ref STARTUPINFO lpStartupInfo, ref PROCESS_INFORMATION lpProcessInformation);

        [System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError = true)]
        private static extern Int32 CreatePipe(ref IntPtr hReadPipe, ref IntPtr hWritePipe, ref SECURITY_ATTRIBUTES lpPipeAttributes, Int32 nSize);

        [System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError = true)]
        private static extern Int32 SetHandleInformation(IntPtr hObject, Int32 dwMask, Int32 dwFlags);

        [System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError = true)]
        private static extern Int32 WaitForSingleObject(IntPtr hHandle, Int32 dwMilliseconds);

        [System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError = true)]
        private static extern Int32 CloseHandle(IntPtr hHandle);

        //variables
        private PROCESS_INFORMATION processInformation;
        /// <summary>
        /// Strings waiting to be written to Ruby's stdin. Write(String) appends at the end and
        /// T0Thread sends from the front, so the oldest string is sent first. Created only by
        /// StartAsync.
        /// </summary>
        private LinkedList<String> outputQueue;
        /// <summary>
        /// Complete messages from Ruby's output, each ending in 0x05; T0Thread appends at the end
        /// and Read removes from the front. Created only by StartAsync.
        /// </summary>
        private LinkedList<String> inputQueue;
        /// <summary>
        /// Background thread started by Start or StartAsync; both name it T0.
        /// </summary>
        private Thread thread;
        /// <summary>
        /// Parent's write end of the child's stdin pipe, made non-inheritable; WriteToRuby and
        /// T0Thread write here.
        /// </summary>
        private IntPtr hChildStdinWr;
        /// <summary>
        /// Parent's read end of the pipe that carries the child's stdout and stderr, made
        /// non-inheritable; every peek and read uses it.
        /// </summary>
        private IntPtr hChildStdoutRd;
        /// <summary>
        /// Child's write end of the output pipe, handed over through STARTUPINFO and closed in the
        /// parent once the child starts.
        /// </summary>
        private IntPtr hChildStdoutWr;
        /// <summary>
        /// Child's read end of the stdin pipe, likewise closed in the parent after the child
        /// starts.
        /// </summary>
        private IntPtr hChildStdinRd;
        /// <summary>
        /// Output received since the last 0x05, that is the message still being assembled; Peek
        /// returns it.
        /// </summary>
        private StringBuilder buffer;
        /// <summary>
        /// Guards both queues and buffer, which the caller's thread and T0Thread share.
        /// </summary>
        private Object queueLock = new Object();
        #endregion

        /// <summary>
        /// buffer exists from construction so Peek works before StartAsync; T0Thread replaces it
        /// when it starts.
        /// </summary>
        public RubyStream()
        {
            buffer = new StringBuilder(512);
        }

        #region Stream implementation
        /// <summary>
        /// Returns one queued message as ASCII bytes, or 0 when none is waiting; the number of
        /// bytes written follows the message length, so the buffer from offset must have room for a
        /// whole message.
        /// </summary>
        public override int Read(byte[] buffer, int offset, int count)
        {
            String item = Read();
            if (item != null)
            {
                // The item is written into the caller's buffer starting at offset, and the number
                // of bytes written is returned.
                return Encoding.ASCII.GetBytes(item, 0, item.Length, buffer, offset);
            }
            return 0;
        }

        public override void Write(byte[] buffer, int offset, int count)
        {
            String s = Encoding.ASCII.GetString(buffer, offset, count);
            outputQueue.AddFirst(s + "\n");
            throw new Exception("The method or operation is not implemented.");
        }


        public override void Close()
        {
            base.Close();
        }

        public override bool CanRead
        {
            get { return true; }
        }

        public override bool CanSeek
        {
            get { return false; }
        }

        public override bool CanWrite
        {
            get { return true; }
        }

        public override long Length
        {
            get { throw new Exception("The method or operation is not implemented."); }
        }

        public override long Position
        {
            get
            {
                throw new Exception("The method or operation is not implemented.");
            }
            set
            {
                throw new Exception("The method or operation is not implemented.");
            }
        }

        public override void Flush()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public override long Seek(long offset, System.IO.SeekOrigin origin)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public override void SetLength(long value)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        #endregion

        #region RubyStream public methods
        /// <summary>
        /// Queues s for T0Thread, which sends it on a later idle pass; no newline or terminator is
        /// added, so s must carry its own framing.
        /// </summary>
        public void Write(String s)
        {
            LinkedListNode<String> node = new LinkedListNode<String>(s);
            lock (queueLock)
                outputQueue.AddLast(node);
        }

        /// <summary>
        /// Removes and returns the oldest complete message, or null when none is waiting; it never
        /// blocks.
        /// </summary>
        public String Read()
        {
            LinkedListNode<String> node;
            String val=null;
            lock (queueLock)
            {
            if (inputQueue.Count > 0)
            {
            node=inputQueue.First;
            val = node.Value;
                inputQueue.RemoveFirst();
            }
            }
            return val;
        }

        /// <summary>
        /// Returns a copy of the partial message received so far without removing it; an empty
        /// string means no partial data.
        /// </summary>
        public String Peek()
        {
            lock (queueLock)
                return buffer.ToString();
        }

        /// <summary>
        /// False before a process is started, true from creation until SyncThread or T0Thread
        /// clears hProcess after the process ends.
        /// </summary>
        public bool IsAlive
        {
            get { return processInformation.hProcess != IntPtr.Zero; }
        }

        #endregion

        #region Events

        /// <summary>
        /// Raised on the background thread, not the caller's, once the process has ended and
        /// hProcess is cleared.
        /// </summary>
        public event EventHandler RubyTerminated;

        protected virtual void OnRubyTerminatedEventHandler(EventArgs e)
        {
            if (RubyTerminated != null)
                RubyTerminated(this, e);
        }

        /// <summary>
        /// Raised on T0Thread after each complete message is queued, so handlers can call Read.
        /// </summary>
        public event EventHandler RubyReadEventHandler;

        protected virtual void OnRubyReadComplete(EventArgs e)
        {
            if (RubyReadEventHandler != null)
                RubyReadEventHandler(this, e);
        }

        #endregion

        #region public methods

        /// <summary>
        /// Synchronous mode: the queues are not created, so callers use WriteToRuby and
        /// ReadFromRuby. Any failure is rethrown as a plain Exception carrying only the message
        /// text.
        /// </summary>
        public void Start(String fileName, String arguments, String flags, String requireFiles,
                          String loadPaths, String workingDirectory, String rubyExe, String rubyInSteel)
        {
            try
            {
                bool bRet = StartRubyProcess(fileName, arguments, flags, requireFiles,
                                             loadPaths, workingDirectory, rubyExe,
                                             rubyInSteel);
                if (bRet)
                {
                    // start a thread that waits for the process to terminate

                    thread = new Thread(new ThreadStart(SyncThread));
                    thread.Name = "T0";
                    thread.Start();
                }
                else
                    throw new SteelException("Failed to create process");
            }
            catch (Exception e)
            {
                throw new Exception(e.Message);
            }
        }

        /// <summary>
        /// The queues are created before the process starts so T0Thread finds them ready.
        /// </summary>
        public void StartAsync(String fileName, String arguments, String flags, String requireFiles,
                               String loadPaths, String workingDirectory, String rubyExe,
                               String rubyInSteel)
        {
            try
            {
                inputQueue = new LinkedList<string>();
                outputQueue = new LinkedList<string>();

                bool bRet = StartRubyProcess(fileName, arguments, flags, requireFiles,
                                             loadPaths, workingDirectory, rubyExe, rubyInSteel);
                if (bRet)
                {
                    // start a thread to exchange data with the process
                    thread = new Thread(new ThreadStart(T0Thread));
                    thread.Name = "T0";
                    thread.Start();
                  }
                  else
                    throw new SteelException( "Failed to create process");
           }
            catch (Exception e)
            {
                throw new Exception(e.Message);
            }
        }

        /// <summary>
        /// Kills the command interpreter started by StartRubyProcess together with the ruby.exe and
        /// cmd.exe processes below it; the watching thread then sees the exit and raises
        /// RubyTerminated.
        /// </summary>
        public void Stop()
        {
            ProcessControl.KillTree(processInformation.dwProcessId);
        }

        /// <summary>
        /// Sends s to Ruby's stdin at once as ASCII; a synchronous pipe write blocks while the pipe
        /// is full. Any failure yields ERROR instead of an exception.
        /// </summary>
        public RCSTATUS WriteToRuby(String s)
        {
            Byte[] byBuff;
            int bytesWritten=0;
            RCSTATUS rcStatus = RCSTATUS.OK;

            try
            {
                byBuff = Encoding.ASCII.GetBytes(s);
                int val = WriteFile(hChildStdinWr, byBuff, byBuff.Length, ref bytesWritten, 0);
                if (val == 0)
                    throw new SteelException("Write failed: error code {0}", System.Runtime.InteropServices.Marshal.GetLastWin32Error());
            }
            catch (Exception e)
            {
                rcStatus = RCSTATUS.ERROR;
            }
            return rcStatus;
        }


		/// <summary>
		/// Polls the pipe until the accumulated text starts with 0x02 and a chunk ends in 0x05, the
		/// process ends, or timeout milliseconds of idle polling pass. Time spent reading is not
		/// counted. The status is OK, TIMEOUT or ERROR, and output holds whatever was accumulated
		/// in every case, so partial text can come back with TIMEOUT or ERROR.
		/// </summary>
		public RCSTATUS ReadFromRuby(Int32 timeout, out String output)
        {
            StringBuilder accumBuff;
            String readBuff = null;
            int bytesAvail = 0;
            accumBuff = new StringBuilder(512);
            Byte[] byBuff;
            int returnVal;
            double delayTime = 0;
            RCSTATUS rcStatus = RCSTATUS.OK;
            bool loop = true;

            // Continue to read until we read the 0x05 terminator or we time out

            try
            {
                while (loop)
                {
                    // Peeking reports waiting bytes without blocking, so ReadFile is only called
                    // when data is there and the loop never stalls while Ruby is silent.
                    returnVal = PeekNamedPipe(hChildStdoutRd, null, 0, 0, ref bytesAvail, 0);
                    if (returnVal == 0)
                        throw new SteelException("Peek failed: error code {0}", System.Runtime.InteropServices.Marshal.GetLastWin32Error());

                    if (bytesAvail > 0)
                    {
                        // data is available, read as much as we can

                        byBuff = new byte[bytesAvail];
                        // bytesAvail is reused as the count actually read, so the decoding and the
                        // last-byte check below use the read size.
                        returnVal = ReadFile(hChildStdoutRd, byBuff, bytesAvail, ref bytesAvail, 0);
                        if (returnVal == 0)
                        {
                            int errnum = System.Runtime.InteropServices.Marshal.GetLastWin32Error();
                            // The bytes already read are kept.
                            if (errnum != SteelConstants.E_ERROR_MORE_DATA)  // ERROR_MORE_DATA is ignored
                                throw new SteelException("Read failed: error code {0}", errnum);
                        }
                        readBuff = Encoding.ASCII.GetString(byBuff, 0, bytesAvail);

                        // Last character must be a 0x05

                        accumBuff.Append(readBuff);

                        // Only the final byte of each chunk is checked, so a 0x05 followed by more
                        // data in the same chunk does not end the read. If the text does not start
                        // with 0x02, reading goes on and later chunks are appended.
                        if (byBuff[bytesAvail - 1] == RC.STOPCHAR)
                        {
                            if (accumBuff[0] == RC.STARTCHAR)  // message must start with 0x02
                                loop = false;
                        }
                    }
                    else
                    {
                        // Wait until data is available before trying to read, check for timeout period first
                        returnVal = WaitForSingleObject(processInformation.hProcess, 50);
                        // WAIT_TIMEOUT means the process is still running. Any other
                        // result, including the process exiting, ends the read with ERROR. Each
                        // idle pass adds 50 ms, so a timeout of 1000 gives up after 20 empty
                        // polls.
                        if (returnVal == SteelConstants.WAIT_TIMEOUT)
                        {
                            delayTime += 50;
                            if (delayTime >= timeout)
                            {
                                rcStatus = RCSTATUS.TIMEOUT;
                                loop = false;
                            }
                        }
                        else
                            throw new SteelException("WaitForSingleObject failed: error code {0}", returnVal);
                   }
                }
            }
            catch (Exception)
            {
                rcStatus = RCSTATUS.ERROR;
            }
            output = accumBuff.ToString();
            return rcStatus;
        }
        #endregion

        /// <summary>
        /// Starts the interpreter named by the comspec variable with a hidden window, running
        /// rubyExe on fileName, and connects the child's stdin to one pipe and both its stdout and
        /// stderr to another. Returns true or throws a SteelException wrapping the failure's
        /// message.
        /// </summary>
        public bool StartRubyProcess(String fileName, String arguments, String flags, String requireFiles,
                                           String loadPaths, String workingDirectory, String rubyExe, String rubyInSteel)
        {
            SECURITY_ATTRIBUTES sa = new SECURITY_ATTRIBUTES();
            String[] tok;
            int returnVal;
            STARTUPINFO startupInfo = new STARTUPINFO();

            try
            {
                String comSpecVar = Environment.GetEnvironmentVariable("comspec");

                // replace double quotes with single quotes to work around quoting issues at the interpretor level

                arguments = arguments.Replace("\"", "\'");

                // merge ruby path with ruby flags

                StringBuilder sb = new StringBuilder();
                // With flags -w and rubyExe ruby.exe this gives /C ""ruby.exe" -w ; the quote
                // opened right after /C is closed by the final append, so the interpreter sees the
                // rest as one quoted command.
                sb.Append(String.Format("/C \"\"{1}\" {0} ", flags, rubyExe));

                // load paths, requires and filename are appended last

                tok = loadPaths.Trim().Split(';');
                foreach (String s in tok)
                    if (s != "")
                        sb.Append(String.Format("-I\"{0}\" ", s));

                // Each required file becomes a quoted -r switch, and RemoveEmptyEntries drops
                // empty pieces.
                tok = requireFiles.Trim().Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
                foreach (String s in tok)
                    sb.Append(String.Format("-r\"{0}\" ", s));


                // This closing quote matches the one opened after /C. With loadPaths lib;, no
                // requires, fileName a.rb and arguments x, the text after the flags is -I"lib"
                // "a.rb" x".
                sb.Append(String.Format("\"{0}\" {1}\"", fileName, arguments));
                String commandLine = sb.ToString();

            
                // Create pipe

                sa.nLength = System.Runtime.InteropServices.Marshal.SizeOf(sa);
                // Both pipes are created with inheritable handles; the parent's ends are then made
                // non-inheritable so the child inherits only its own ends.
                sa.bInheritHandle = true;
                sa.lpSecurityDescriptor = 0;

                returnVal = CreatePipe(ref hChildStdoutRd, ref hChildStdoutWr, ref sa, 10240);   // 10K buffer
                if (returnVal == 0)
                    throw new SteelException("CreatePipe {0} failed: {1}", "STDOUT", System.Runtime.InteropServices.Marshal.GetLastWin32Error());

                // Flags of 0 under the HANDLE_FLAG_INHERIT mask clear it.
                returnVal = SetHandleInformation(hChildStdoutRd, SteelConstants.HANDLE_FLAG_INHERIT, 0);

                // Same setup for stdin: the child reads hChildStdinRd and the parent keeps the
                // write end, made non-inheritable.
                returnVal = CreatePipe(ref hChildStdinRd, ref hChildStdinWr, ref sa, 10240);   // 10K buffer
                if (returnVal == 0)
                    throw new SteelException("CreatePipe {0} failed: {1}", "STDIN", System.Runtime.InteropServices.Marshal.GetLastWin32Error());
                returnVal = SetHandleInformation(hChildStdinWr, SteelConstants.HANDLE_FLAG_INHERIT, 0);

                startupInfo.cb = System.Runtime.InteropServices.Marshal.SizeOf(startupInfo);
                // STARTF_USESTDHANDLES makes the child use the three handles below, and
                // STARTF_USESHOWWINDOW lets SW_HIDE hide its console window.
                startupInfo.dwFlags = SteelConstants.STARTF_USESTDHANDLES | SteelConstants.STARTF_USESHOWWINDOW;
                startupInfo.wShowWindow = SteelConstants.SW_HIDE;
                startupInfo.hStdInput = hChildStdinRd;
                startupInfo.hStdOutput = hChildStdoutWr;
                // stderr shares the output pipe, so error text arrives in the same stream that
                // ReadFromRuby and T0Thread read.
                startupInfo.hStdError = hChildStdoutWr;

                // A null environment makes the child inherit this process's environment, and
                // workingDirectory becomes its current directory.
                returnVal = CreateProcess(comSpecVar, commandLine, 0, 0, true, 0x00000000,
                                          IntPtr.Zero, workingDirectory, ref startupInfo,
                                          ref processInformation);
                if (returnVal == 0)
                    throw new SteelException("CreateProcess failed: {0}, {1}", System.Runtime.InteropServices.Marshal.GetLastWin32Error(), (commandLine == null ? "null" : commandLine));
                // The child holds its own ends now; the parent's copies of them are closed.
                CloseHandle(hChildStdinRd);
                // Without this close the parent would itself hold a writer on the output pipe, so
                // the pipe would not report broken after the child exits.
                CloseHandle(hChildStdoutWr);
            }
            catch (Exception e)
            {
                throw new SteelException("StartRubyProcess error: {0}", e.Message);
            }
            return true;
        }

        /// <summary>
        /// Used by Start: blocks with no timeout until the process ends, clears hProcess so IsAlive
        /// turns false, then raises RubyTerminated on this thread.
        /// </summary>
        private void SyncThread()
        {
            WaitForSingleObject(processInformation.hProcess, -1);
            processInformation.hProcess = IntPtr.Zero;
            OnRubyTerminatedEventHandler(new EventArgs());
            return;

        }
        
        /// <summary>
        /// Worker for StartAsync mode. While output is waiting it reads it and splits it into
        /// messages; when the pipe is empty it waits up to 100 ms for the process to exit and, if
        /// it is still running, sends every queued string in order. A failure or the process ending
        /// leaves the loop, and the finally block drains the last bytes into inputQueue, closes the
        /// stream and raises RubyTerminated.
        /// </summary>
        private void T0Thread()
        {
            String readBuff = null;
            LinkedListNode<String> node;
            int bytesAvail = 0;
            int returnVal;
            Byte[] byBuff;
            int j;
            int start;
            int bytesRead = 0;

            try
            {
                // A fresh buffer taken under the lock drops any partial data held from before this
                // thread ran.
                lock (queueLock)
                    buffer = new StringBuilder(512);
                for (;;)
                {
                    returnVal = PeekNamedPipe(hChildStdoutRd, null, 0, 0, ref bytesAvail, 0);
                    if (returnVal == 0)
                        throw new SteelException("Thread {0} failed; operation {1}; error code {2}",
                            "T0", "Peek", System.Runtime.InteropServices.Marshal.GetLastWin32Error());
                    
                    if (bytesAvail > 0)
                    {
                        byBuff = new byte[bytesAvail];
                        // As in ReadFromRuby, bytesAvail becomes the number of bytes actually
                        // read.
                        returnVal = ReadFile(hChildStdoutRd, byBuff, bytesAvail, ref bytesAvail, 0);
                        if (returnVal == 0)
                        {
                            int errnum = System.Runtime.InteropServices.Marshal.GetLastWin32Error();
                            if (errnum != SteelConstants.E_ERROR_MORE_DATA)  // ERROR_MORE_DATA is ignored
                            throw new SteelException("Thread {0} failed; operation {1}; error code {2}",
                                                                 "T4", "Read", errnum);
                        }
                            
                        // Every 0x05 in a chunk ends a message. The bytes after the last one go
                        // into buffer as the start of the next message.
                        start = 0;
                        for (j=0;j<bytesAvail;j++)
                        {
                            if ( byBuff[j] == RC.STOPCHAR)
                            {
                                // The slice from start through j includes the 0x05, so each queued
                                // message keeps its terminator; any partial text already in buffer
                                // is prefixed to it.
                                readBuff = Encoding.ASCII.GetString(byBuff, start, j+1-start);
                                lock (queueLock)
                                {
                                    buffer.Append(readBuff);
                                    inputQueue.AddLast(buffer.ToString());
                                    buffer = new StringBuilder(512);
                                }
                                // Raised once per message, on this thread, after the lock has been
                                // released.
                                OnRubyReadComplete(new EventArgs());
                                start = j+1;
                            }
                        }
                        // With no terminator in the chunk, start is 0 and the whole chunk is
                        // appended. For example, with 10 bytes and 0x05 at index 3, bytes 4
                        // through 9 are kept.
                        readBuff = Encoding.ASCII.GetString(byBuff, start, bytesAvail-start);
                        lock (queueLock)
                            buffer.Append(readBuff);
                        // continue goes straight back to peeking, so writes and the exit check run
                        // only once the waiting output has been taken.
                        continue;
                    }

                    // Any result other than WAIT_TIMEOUT, such as the process having exited, ends
                    // the loop.
                    returnVal = WaitForSingleObject(processInformation.hProcess, 100);	// 100ms
                    if (returnVal != SteelConstants.WAIT_TIMEOUT)
                        break;

                    // The lock is held only to read the queue head, not during WriteFile, so
                    // Write(String) can keep appending while a blocking write runs; a node is
                    // removed only after it has been written.
                    lock (queueLock)
                        node = outputQueue.First;
                    while (node != null)
                    {
                        byBuff = Encoding.ASCII.GetBytes(node.Value);
                        returnVal = WriteFile(hChildStdinWr, byBuff, byBuff.Length, ref bytesRead, 0);
                        if (returnVal == 0)
                            throw new SteelException("Thread {0} failed; operation {1}; error code {2}",
                                "T0", "Write", System.Runtime.InteropServices.Marshal.GetLastWin32Error());

                        lock (queueLock)
                        {
                            // RemoveFirst drops the node just sent, since Write(String) only
                            // appends at the end and the head cannot change meanwhile.
                            outputQueue.RemoveFirst();
                            node = outputQueue.First;
                        }
                   }
                }
                // Reached only after the wait loop breaks; the exception routes control through
                // the catch to the cleanup in finally.
                throw new SteelException("Thread {0} failed; operation {1}; error code {2}",
                    "T0", "Wait", returnVal);
            }
            catch (Exception e)
            {
            }
            finally
            {
                try
                {
                    // Collects bytes Ruby wrote just before it ended; they are queued as one
                    // string whether or not they end in 0x05, and whatever sits in buffer is not
                    // added.
                    returnVal = PeekNamedPipe(hChildStdoutRd, null, 0, 0, ref bytesAvail, 0);
                    if (returnVal != 0)
                    {
                        if (bytesAvail > 0)
                        {
                            byBuff = new byte[bytesAvail];
                            returnVal = ReadFile(hChildStdoutRd, byBuff, bytesAvail, ref bytesAvail, 0);
                            readBuff = Encoding.ASCII.GetString(byBuff);
                            lock (queueLock)
                                inputQueue.AddLast(readBuff);
                        }
                    }
                    Close();
                }
                catch
                {
                }
                finally
                {
                    // Runs even if draining fails, so IsAlive turns false and this thread raises
                    // RubyTerminated once.
                    processInformation.hProcess = IntPtr.Zero;
                    OnRubyTerminatedEventHandler(new EventArgs());
                }

            }
        }
    }
}
