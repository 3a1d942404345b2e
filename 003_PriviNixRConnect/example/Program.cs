/*
 * Drives a Ruby interpreter from the command line: it configures and starts RubyConnector,
 * evaluates each argument as a Ruby expression, prints the typed reply and then the parsed data
 * item or its parse message, and stops Ruby at the end.
 */
using System;
using System.ComponentModel;
using System.IO;
using PriviNix.RConnect;

namespace RConnectExample
{
    /// <summary>
    /// Starts Ruby through RubyConnector, sends each expression given on the command line with
    /// TRSendMsgInputEval, prints the reply and its data item, then stops Ruby.
    /// usage: RConnectExample.exe expression...
    /// </summary>
    class Program
    {
        static void Main(string[] args)
        {
            string here = AppDomain.CurrentDomain.BaseDirectory;
            RubyConnector ruby = new RubyConnector(new Container());
            // The RUBY variable, or /usr/bin/ruby when unset, is split into folder and file:
            // /usr/bin and ruby.
            ruby.RubyPath = Path.GetDirectoryName(Environment.GetEnvironmentVariable("RUBY") ?? "/usr/bin/ruby");
            ruby.RubyExe = Path.GetFileName(Environment.GetEnvironmentVariable("RUBY") ?? "/usr/bin/ruby");
            ruby.RubySourceFile = Path.Combine(here, "rconnect.rb");
            ruby.TimeOut = 5000;
            ruby.Start();
            Console.WriteLine("Start: {0}, IsAlive: {1}", ruby.Status, ruby.IsAlive);
            foreach (string expression in args)
            {
                TypeAndReply reply = ruby.TRSendMsgInputEval(expression);
                Console.WriteLine("{0} -> {1} {2} [{3}]", expression, reply.ReplyType, reply.Reply, reply.Status);
                RubyDataItem item = ruby.GetRubyDataItem(reply);
                // Ok is false when the reply does not split into four non-empty parts; Msg then
                // says why.
                if (item.Ok)
                    Console.WriteLine("   class {0}, length {1}, data {2}, object id {3}", item.ClassName, item.Length, item.Data, item.ObjectID);
                else
                    Console.WriteLine("   " + item.Msg);
            }
            ruby.Stop();
            // Waits briefly so the Ruby process has time to end before Status and IsAlive are
            // printed.
            System.Threading.Thread.Sleep(300);
            Console.WriteLine("Stop: {0}, IsAlive: {1}", ruby.Status, ruby.IsAlive);
        }
    }
}
