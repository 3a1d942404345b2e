/*
 * Tracing entry points for the assembly; the members marked new hide RCSteelTracing's methods of
 * the same names, and because every member is Conditional on TRACE, calls to them are removed from
 * callers compiled without that symbol.
 */
using System;
using System.Diagnostics;

namespace PriviNix.RConnect
{
    public class PKTrace : RCSteelTracing
    {
        [Conditional("TRACE")]
        public new static void TraceData(String format, params Object[] args)
        {

        }
        [Conditional("TRACE")]
        public new static void TraceCall(String format, params Object[] args)
        {

        }
        [Conditional("TRACE")]
        public new static void TraceCall()
        {

        }
        [Conditional("TRACE")]
        public static void Trace(String format, params Object[] args)
        {

        }

    }
}
