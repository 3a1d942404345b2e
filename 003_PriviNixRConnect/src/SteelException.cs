/*
 * Exception type whose message is built by formatting the given arguments.
 */
using System;

namespace PriviNix.RConnect
{
   public class SteelException : Exception
   {
      /// <summary>
      /// The message is formatted before the base constructor runs, so a bad format string throws
      /// FormatException here.
      /// </summary>
      public SteelException(string format, params Object[] args) : base(string.Format(format, args))
      { }
   }
}
