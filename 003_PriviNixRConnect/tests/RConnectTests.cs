/*
 * Tests the Ruby bridge at three levels. Parsing tests give framed strings (a 0x02 byte, a reply
 * tag ending in a colon, the payload, a 0x05 byte) to RubyReply, GetTypeAndReply and RubyDataItem
 * without starting any process. Connector tests run the real interpreter on rconnect.rb through
 * input, evaluation, errors, raw messages, timeouts and shutdown. The last test drives the
 * internal RubyStream by reflection with its own echo script.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Text;
using PriviNix.Tests;
using Xunit;

namespace PriviNix.RConnect.Tests
{
    public class ReplyParsingTests
    {
        /// <summary>
        /// Shared by the parsing tests only; it is never started, since these methods work on
        /// strings alone.
        /// </summary>
        static readonly RubyConnector connector = new RubyConnector(new Container());

        [Fact]
        public void RubyReplySplitsLeadingTextFromTheFramedData()
        {
            // Text before the 0x02 frame start becomes ErrorMessage and sets ERROR while Data
            // keeps the frame; with no frame at all, Data keeps the raw text.
            RubyReply clean = new RubyReply("\u0002reply_output:x\u0005");
            Assert.Equal(RCSTATUS.OK, clean.Status);
            Assert.Equal("", clean.ErrorMessage);
            RubyReply warned = new RubyReply("warn\u0002reply_output:x\u0005");
            Assert.Equal(RCSTATUS.ERROR, warned.Status);
            Assert.Equal("warn", warned.ErrorMessage);
            Assert.Equal("\u0002reply_output:x\u0005", warned.Data);
            RubyReply unframed = new RubyReply("garbage");
            Assert.Equal("Cannot parse message from Ruby", unframed.ErrorMessage);
            Assert.Equal("garbage", unframed.Data);
        }

        /// <summary>
        /// The tag up to and including its colon becomes ReplyType and the rest Reply; only
        /// reply_error: turns Status to ERROR.
        /// </summary>
        [Theory]
        [InlineData("\u0002reply_output:Integer|1|3|7\u0005", "reply_output:", "Integer|1|3|7", RCSTATUS.OK)]
        [InlineData("\u0002reply_input_received:1+2\u0005", "reply_input_received:", "1+2", RCSTATUS.OK)]
        [InlineData("\u0002reply_error:boom\u0005", "reply_error:", "boom", RCSTATUS.ERROR)]
        [InlineData("\u0002reply_unknown:msg_x:\u0005", "reply_unknown:", "msg_x:", RCSTATUS.OK)]
        public void GetTypeAndReplyReadsEachReplyType(string raw, string type, string reply, RCSTATUS status)
        {
            TypeAndReply tr = connector.GetTypeAndReply(new RubyReply(raw));
            Assert.Equal(type, tr.ReplyType);
            Assert.Equal(reply, tr.Reply);
            Assert.Equal(status, tr.Status);
        }

        [Fact]
        public void AnErrorReplySetsItsMessageAndAnUnknownTagCannotBeEvaluated()
        {
            Assert.Equal("Error: an error was returned from Ruby!", connector.GetTypeAndReply(new RubyReply("\u0002reply_error:x\u0005")).ErrorMessage);
            // A well-framed tag that GetTypeAndReply does not know is turned into reply_unknown:,
            // with the whole raw reply echoed in Reply.
            TypeAndReply tr = connector.GetTypeAndReply(new RubyReply("\u0002reply_information:x\u0005"));
            Assert.Equal("reply_unknown:", tr.ReplyType);
            Assert.Equal("Unable to evaluate! Reply = [\u0002reply_information:x\u0005]", tr.Reply);
        }

        [Fact]
        public void RubyDataItemNeedsFourNonEmptyParts()
        {
            // Parts are Class|Length|Data|ObjectID with the trailing line break trimmed. A
            // non-numeric length becomes 0 without failing, the empty part in A||x|1 leaves 3
            // parts, and five parts fail too.
            RubyDataItem item = new RubyDataItem("String|5|hello|60\r\n");
            Assert.True(item.Ok);
            Assert.Equal(new object[] { "String", 5, "hello", "60", 4 }, new object[] { item.ClassName, item.Length, item.Data, item.ObjectID, item.NumberOfParts });
            RubyDataItem badLength = new RubyDataItem("String|x|hello|60");
            Assert.True(badLength.Ok);
            Assert.Equal(0, badLength.Length);
            RubyDataItem empty = new RubyDataItem("A||x|1");
            Assert.False(empty.Ok);
            Assert.Equal("Parse failure: 4 item parts expected but 3 found!", empty.Msg);
            Assert.False(new RubyDataItem("String|3|a|b|60").Ok);
        }

        [Fact]
        public void ParseIntoLinesDropsEmptyLinesAndParseLineTakesTheFirst()
        {
            // ParseIntoLines removes the empty line between a and b; ParseLine keeps only the
            // first line, and gives empty text for a bare line break.
            Assert.Equal(new[] { "a", "b" }, connector.ParseIntoLines("a\r\n\r\nb"));
            Assert.Equal("", connector.ParseLine("\r\n"));
            Assert.Equal("a", connector.ParseLine("a\nb"));
        }
    }

    /// <summary>RubyConnector as the example joins it, talking to Debian's ruby through the cmd stand-in.</summary>
    public class ConnectorTests : IDisposable
    {
        /// <summary>
        /// xUnit builds a new instance per test, so every test gets its own connector and Dispose
        /// stops it.
        /// </summary>
        readonly RubyConnector ruby = new RubyConnector(new Container());

        public ConnectorTests()
        {
            TestHost.Init();
            ruby.RubyPath = "/usr/bin";
            ruby.RubyExe = "ruby";
            ruby.RubySourceFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "rconnect.rb");
            ruby.TimeOut = 5000;
        }

        public void Dispose()
        {
            if (ruby.IsAlive) ruby.Stop();
        }

        [Fact]
        public void StartSendAndStop()
        {
            ruby.Start();
            Assert.Equal(RCSTATUS.OK, ruby.Status);
            Assert.True(ruby.IsAlive);

            // Input and evaluation are separate steps: the sent expression is acknowledged with
            // reply_input_received:, and TRSendMsgEval then evaluates it; TRSendMsgInputEval below
            // does both at once.
            Assert.Equal("reply_input_received:", ruby.TRSendMsgInput("[1, 2].sum").ReplyType);
            TypeAndReply evaluated = ruby.TRSendMsgEval();
            Assert.Equal("reply_output:", evaluated.ReplyType);
            RubyDataItem item = ruby.GetRubyDataItem(evaluated);
            Assert.Equal(new object[] { "Integer", 1, "3" }, new object[] { item.ClassName, item.Length, item.Data });
            Assert.Equal("String", ruby.GetRubyDataItem(ruby.TRSendMsgInputEval("'ab' * 2")).ClassName);
            TypeAndReply failed = ruby.TRSendMsgInputEval("raise 'boom'");
            Assert.Equal("reply_error:", failed.ReplyType);
            Assert.Equal(RCSTATUS.ERROR, failed.Status);
            Assert.Equal("reply_unknown:", ruby.TRSendMsg("msg_what:").ReplyType);

            // The process tree is read before Stop: this process's child is the shell and its
            // child the interpreter, so both can be checked after shutdown.
            int shell = TestHost.ChildOf(System.Diagnostics.Process.GetCurrentProcess().Id);
            int interpreter = TestHost.ChildOf(shell);
            ruby.Stop();
            // Polls up to 50 times 100 ms, 5 s in all, until both the connector and the
            // interpreter are gone.
            for (int i = 0; i < 50 && (ruby.IsAlive || TestHost.IsRunning(interpreter)); i++) System.Threading.Thread.Sleep(100);
            Assert.False(ruby.IsAlive);
            Assert.Equal(RCSTATUS.STOPPED, ruby.Status);
            Assert.False(TestHost.IsRunning(shell));
            Assert.False(TestHost.IsRunning(interpreter));
        }

        [Fact]
        public void RawMessagesAndTheTimeoutWhenRubyIsSilent()
        {
            ruby.TimeOut = 300;
            ruby.Start();
            Assert.Equal(RCSTATUS.OK, ruby.WriteRaw("msg_inputeval:6 * 7"));
            string output;
            Assert.Equal(RCSTATUS.OK, ruby.ReadRaw(out output));
            // The raw read returns the whole frame; the object id after 42 varies between runs, so
            // only the prefix is checked.
            Assert.StartsWith("\u0002reply_output:Integer|2|42|", output);
            TypeAndReply silent = ruby.TRSendMsgInputEval("sleep 2");
            Assert.Equal(RCSTATUS.TIMEOUT, ruby.Status);
            Assert.Equal("Unable to evaluate! Reply = []", silent.Reply);
        }

        [Fact]
        public void AMissingScriptIsAFatalError()
        {
            ruby.RubySourceFile = "/nonexistent/script.rb";
            // The returned array receives the text of the next message box, which is answered with
            // OK.
            string[] box = TestHost.AnswerNextDialog("OK");
            ruby.Start();
            Assert.Equal(RCSTATUS.FATALERROR, ruby.Status);
            Assert.False(ruby.IsAlive);
            Assert.Contains("Ruby file not found", box[0]);
        }

        [Fact]
        public void TraceLogFileIsCreatedAndReleased()
        {
            // Trace output reaches the file only between AddTraceLog and RemoveTraceLog; the line
            // written after removal must not appear.
            string log = Path.Combine(Path.GetTempPath(), "rconnect-trace.log");
            RCSteelTracing.AddTraceLog(log);
            System.Diagnostics.Trace.WriteLine("traced line");
            RCSteelTracing.RemoveTraceLog(log);
            System.Diagnostics.Trace.WriteLine("after removal");
            string text = File.ReadAllText(log);
            Assert.Contains("traced line", text);
            Assert.DoesNotContain("after removal", text);
        }
    }

    /// <summary>RubyStream started as StartAsync starts it; the class is internal, so it is reached by reflection.</summary>
    public class AsyncStreamTests
    {
        [Fact]
        public void StartAsyncQueuesEveryMessageAndSendsInOrder()
        {
            TestHost.Init();
            string script = Path.Combine(Path.GetTempPath(), "rconnect-async.rb");
            // The script writes two frames at startup and then echoes each input line as a frame,
            // so startup output and replies arrive in a known order.
            File.WriteAllText(script, "$stdout.sync = true\n$stdout.write(\"\\x02one\\x05\\x02two\\x05\")\nwhile line = $stdin.gets\n  $stdout.write(\"\\x02#{line.chomp}\\x05\")\nend\n");
            Type type = typeof(RubyConnector).Assembly.GetType("PriviNix.RConnect.RubyStream");
            Stream stream = (Stream)Activator.CreateInstance(type, true);
            type.GetMethod("StartAsync").Invoke(stream, new object[] { script, "", "", "", "", Path.GetTempPath(), "/usr/bin/ruby", "" });
            // Write is picked by its string parameter, as Stream also has Write(byte[], int, int).
            type.GetMethod("Write", new[] { typeof(string) }).Invoke(stream, new object[] { "a\n" });
            type.GetMethod("Write", new[] { typeof(string) }).Invoke(stream, new object[] { "b\n" });
            try
            {
                List<string> messages = new List<string>();
                // Read() returns null until a message is queued; up to 100 tries 50 ms apart
                // collect three.
                for (int i = 0; i < 100 && messages.Count < 3; i++)
                {
                    string message = (string)type.GetMethod("Read", Type.EmptyTypes).Invoke(stream, null);
                    if (message != null) messages.Add(message); else System.Threading.Thread.Sleep(50);
                }
                // Startup frames come first, then the echo of a; the echo of b stays queued for
                // the Stream read below.
                Assert.Equal(new[] { "\u0002one\u0005", "\u0002two\u0005", "\u0002a\u0005" }, messages);

                // The Stream read puts the next message at the offset and gives its length.
                byte[] buffer = new byte[16];
                int read = 0;
                // The 3-byte message 0x02 b 0x05 lands in buffer[4..6] and Read returns 3; 0 means
                // nothing is queued yet.
                for (int i = 0; i < 100 && read == 0; i++)
                {
                    read = stream.Read(buffer, 4, 12);
                    if (read == 0) System.Threading.Thread.Sleep(50);
                }
                Assert.Equal(3, read);
                Assert.Equal("\u0002b\u0005", Encoding.ASCII.GetString(buffer, 4, 3));
            }
            finally
            {
                // Stopping in finally ends Ruby even when an assertion fails, then waits up to 5 s
                // for IsAlive to turn false.
                type.GetMethod("Stop").Invoke(stream, null);
                for (int i = 0; i < 50 && (bool)type.GetProperty("IsAlive").GetValue(stream); i++) System.Threading.Thread.Sleep(100);
            }
        }
    }
}
