/*
 * Static trace helpers that share one lock object, so listener changes and trace calls from
 * different threads run one at a time. Every method is Conditional on TRACE, so callers built
 * without that symbol skip the calls entirely. AddTraceLog and RemoveTraceLog pair by name: the
 * listener is registered under the file name and found again by that same name. Exceptions inside
 * the helpers are caught and dropped, so tracing does not throw to its callers.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Diagnostics;
using System.Reflection;
using System.Runtime.InteropServices;

namespace PriviNix.RConnect
{
    public class RCSteelTracing
    {
        /// <summary>
        /// Read and written through TraceLevel, and protected so derived classes can read it
        /// directly; setting it does not take traceLock.
        /// </summary>
        protected static int traceLevel = 0;
        /// <summary>
        /// The single lock used by every helper below; being static, all threads share it.
        /// </summary>
        private static object traceLock = new object();
        public static int TraceLevel
        {
            get { return traceLevel; }
            set
            {
                traceLevel = value;
            }
        }

        [Conditional("TRACE")]
        private static void InternalTraceCall(bool callOrData, int levels)
        {
            try
            {
                // levels counts frames upward from this method: 0 is InternalTraceCall itself and
                // 1 is its caller, so the argument picks whose method name is taken.
                StackFrame stackFrame = new StackFrame(levels);
                MethodBase methodBase = stackFrame.GetMethod();
                // GetMethod can return null, so the name is built only when a method was found.
                if (methodBase != null)
                {
                    String s = methodBase.Name + " \tin class " + methodBase.DeclaringType.Name;
                }
            }
            catch { }
        }

        [Conditional("TRACE")]
        protected static void TraceRef(Object obj, String msg)
        {
            lock (traceLock)
            {
                if (obj == null) return;
                // Getting the IUnknown pointer adds a COM reference, and the Release below gives
                // it back, so the object's count ends where it started.
                IntPtr pUnk = Marshal.GetIUnknownForObject(obj);
                obj = null;
                Marshal.Release(pUnk);
            }
        }

        [Conditional("TRACE")]
        protected static void TraceRef(IntPtr pUnk, String msg)
        {
            lock (traceLock)
            {
                try
                {
                    GC.Collect();
                    // A zero pointer returns before any COM call; otherwise the AddRef and Release
                    // pair leaves the count unchanged.
                    if (pUnk == (IntPtr)0) return;
                    Marshal.AddRef(pUnk);
                    Marshal.Release(pUnk);
                }
                catch { }
            }
        }

        [Conditional("TRACE")]
        protected static void TraceCall()
        {
            lock (traceLock)
            {
            }
        }
        [Conditional("TRACE")]
        protected static void TraceCall(String format, params Object[] args)
        {
            lock (traceLock)
            {
            }
        }
        [Conditional("TRACE")]
        protected static void TraceData(String format, params Object[] args)
        {
            lock (traceLock)
            {
            }
        }

        [Conditional("TRACE")]
        public static void AddTraceLog(String strFileName)
        {
            lock (traceLock)
            {
                try
                {
                    string strFullFileName = strFileName;
                    // FileMode.Create empties an existing file of that name, and
                    // FileShare.ReadWrite lets other processes read or write it while tracing
                    // holds it open.
                    FileStream objFileStream = new FileStream(strFullFileName, FileMode.Create, FileAccess.Write, FileShare.ReadWrite);
                    // The listener's name is the file name, which RemoveTraceLog uses to look it
                    // up.
                    TextWriterTraceListener textWriterTraceListener = new TextWriterTraceListener(objFileStream, strFileName);
                    Trace.Listeners.Add(textWriterTraceListener);
                    // AutoFlush makes each trace write reach the file at once rather than waiting
                    // for an explicit Flush.
                    Trace.AutoFlush = true;

                }
                catch { }
            }
        }
        [Conditional("TRACE")]
        public static void RemoveTraceLog(String strFileName)
        {
            lock (traceLock)
            {
                try
                {
                    TextWriterTraceListener objFileStream = new TextWriterTraceListener(strFileName);
                    // Removal is by listener name, which AddTraceLog set to the file name. The
                    // listener is closed too, which releases its file.
                    TraceListener listener = Trace.Listeners[strFileName];
                    Trace.Listeners.Remove(strFileName);
                    if (listener != null) listener.Close();
                }
                catch { };
            }
        }

    }
}
