/*
 * Checks the core library's pieces one at a time. These are the EnumList enumerator's index, fetch
 * counts and result codes; where Steel keeps its settings before and after Initialize;
 * ProcessControl.KillTree on real process trees; and how exception messages are formatted. Test
 * classes that touch the registry or processes call TestHost.Init first. The Steel tests re-run
 * its static initializer through reflection to put it back on its default key, so they can read
 * what was written after an Initialize call.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

namespace PriviNix.Tests
{
    public class EnumListTests
    {
        /// <summary>
        /// Builds a list that holds the given items in order.
        /// </summary>
        static EnumList<string, object> List(params string[] items)
        {
            EnumList<string, object> list = new EnumList<string, object>();
            list.AddRange(items);
            return list;
        }

        [Fact]
        public void NextFetchesFromTheIndexAndStopsAtTheEnd()
        {
            EnumList<string, object> list = List("a", "b", "c");
            string[] buffer = new string[3];
            uint fetched = 0;
            // From the start, Next(2) gets both items asked for and returns 0. Next(5) then finds
            // only "c", returns 1 and writes it at buffer[0], so each call fills the buffer from
            // its start.
            Assert.Equal(0, list.Next(2, buffer, ref fetched));
            Assert.Equal(2u, fetched);
            Assert.Equal(new[] { "a", "b" }, new[] { buffer[0], buffer[1] });
            Assert.Equal(1, list.Next(5, buffer, ref fetched));
            Assert.Equal(1u, fetched);
            Assert.Equal("c", buffer[0]);
        }

        [Fact]
        public void NextIntoTooSmallABufferFailsWithNothingFetched()
        {
            uint fetched = 9;
            // Asks for two items with a one-slot buffer. The call fails with the code below and
            // sets fetched to 0, overwriting 9.
            Assert.Equal(unchecked((int)0x80004005), List("a", "b").Next(2, new string[1], ref fetched));
            Assert.Equal(0u, fetched);
        }

        [Fact]
        public void SkipPastTheEndIsRefusedAndResetAndClearStartOver()
        {
            EnumList<string, object> list = List("a", "b", "c");
            // Skip(2) moves the index from 0 to 2 and returns 0. A second Skip(2) would pass the
            // end of three items, so it returns 1 and the index stays at 2, as the next fetch of
            // "c" shows.
            Assert.Equal(0, list.Skip(2));
            Assert.Equal(1, list.Skip(2));
            string[] buffer = new string[1];
            uint fetched = 0;
            list.Next(1, buffer, ref fetched);
            Assert.Equal("c", buffer[0]);
            // Reset goes back to "a". Clear empties the list and starts the index over, so the
            // newly added "z" comes first.
            list.Reset();
            list.Next(1, buffer, ref fetched);
            Assert.Equal("a", buffer[0]);
            list.Clear();
            list.Add("z");
            list.Next(1, buffer, ref fetched);
            Assert.Equal("z", buffer[0]);
        }

        [Fact]
        public void GetCountAndTheTwoClones()
        {
            EnumList<string, object> list = List("a", "b");
            uint count;
            Assert.Equal(0, list.GetCount(out count));
            Assert.Equal(2u, count);
            // Clone() gives the items as a sequence, while Clone(out) returns another failure code
            // and sets the copy to null.
            Assert.Equal(new[] { "a", "b" }, list.Clone());
            object copy;
            Assert.Equal(unchecked((int)0x80004001), list.Clone(out copy));
            Assert.Null(copy);
        }
    }

    public class SteelTests
    {
        public SteelTests() { TestHost.Init(); }

        [Fact]
        public void WhatAnInitializedSteelStoresADefaultSteelReads()
        {
            Steel.Initialize(null, "9.0", GuidList.guidSteelPkgString);
            Steel.SetSteelRegistryKey("RubyInterpreter", "/usr/bin/ruby");
            Steel.SetSteelRegistryKey("Key", new byte[] { 1, 2, 3 });
            // Re-running the static initializer puts settingsKey back on its default, the 9.0 key,
            // which is also the key Initialize chose with 9.0.
            typeof(Steel).TypeInitializer.Invoke(null, null);
            Assert.Equal("/usr/bin/ruby", Steel.GetSteelRegistryKey("RubyInterpreter"));
            // Read straight from the registry to show that a byte array is stored as a binary
            // value.
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\VisualStudio\9.0\Packages\{" + GuidList.guidSteelPkgString + "}"))
                Assert.Equal(new byte[] { 1, 2, 3 }, (byte[])key.GetValue("Key"));
            Assert.Null(Steel.GetSteelRegistryKey("NoSuchValue"));
        }

        [Fact]
        public void AnotherVersionIsAnotherKey()
        {
            Steel.Initialize(null, "10.0", GuidList.guidSteelPkgString);
            Steel.SetSteelRegistryKey("ServerPort", "3001");
            Assert.Equal("3001", Steel.GetSteelRegistryKey("ServerPort"));
            typeof(Steel).TypeInitializer.Invoke(null, null);
            // The default key is the 9.0 one, so it cannot see the value written under 10.0.
            Assert.NotEqual("3001", Steel.GetSteelRegistryKey("ServerPort"));
        }
    }

    public class ProcessControlTests
    {
        public ProcessControlTests() { TestHost.Init(); }

        /// <summary>Debian's ruby runs as ruby3.1; a copy named ruby is what Windows calls ruby.exe.</summary>
        static string Ruby()
        {
            // Copied once into a fixed temporary folder and reused while the copy exists.
            string dir = Path.Combine(Path.GetTempPath(), "privinix-ruby");
            string ruby = Path.Combine(dir, "ruby");
            if (!File.Exists(ruby))
            {
                Directory.CreateDirectory(dir);
                File.Copy(Path.GetFullPath("/usr/bin/ruby"), ruby);
                Process.Start("chmod", "+x " + ruby).WaitForExit();
            }
            return ruby;
        }

        [Fact]
        public void KillTreeEndsTheShellAndItsRuby()
        {
            // The shell named by comspec runs a ruby, which starts sleep 30, giving a three-level
            // tree. ChildOf gives 0 when it finds no child.
            Process cmd = Process.Start(new ProcessStartInfo(Environment.GetEnvironmentVariable("comspec"), "/C \"" + Ruby() + " -e 'system(%q(sleep 30))'\"") { UseShellExecute = false });
            int ruby = TestHost.ChildOf(cmd.Id);
            Assert.NotEqual(0, ruby);
            Assert.True(TestHost.IsRunning(ruby));
            // The tree goes on through a child of another name, which is killed after OK.
            int sleep = TestHost.ChildOf(ruby);
            Assert.NotEqual(0, sleep);
            // Answers the confirmation that KillTree shows for sleep, and box[0] records its text.
            string[] box = TestHost.AnswerNextDialog("OK");
            ProcessControl.KillTree(cmd.Id);
            Assert.Equal("Steel: About to kill sleep", box[0]);
            Assert.True(cmd.WaitForExit(5000));
            // Polls up to 50 times at 100 ms, 5 seconds in all, until both children have ended.
            for (int i = 0; i < 50 && (TestHost.IsRunning(ruby) || TestHost.IsRunning(sleep)); i++) System.Threading.Thread.Sleep(100);
            Assert.False(TestHost.IsRunning(ruby));
            Assert.False(TestHost.IsRunning(sleep));
        }

        [Fact]
        public void ARootOfAnotherNameIsKilledOnlyAfterOK()
        {
            Process sleep = Process.Start(new ProcessStartInfo("sleep", "30") { UseShellExecute = false });
            // Cancel at the confirmation leaves sleep running, and OK on a second call ends it
            // within 5 seconds.
            string[] box = TestHost.AnswerNextDialog("Cancel");
            ProcessControl.KillTree(sleep.Id);
            Assert.Equal("Steel: About to kill sleep", box[0]);
            Assert.False(sleep.HasExited);

            box = TestHost.AnswerNextDialog("OK");
            ProcessControl.KillTree(sleep.Id);
            Assert.True(sleep.WaitForExit(5000));
        }
    }

    public class ExceptionTests
    {
        [Fact]
        public void MessagesAreFormattedAndTheErrorOneIsPrefixed()
        {
            // Each message is built like string.Format from its pattern and arguments, and only
            // SteelErrorException adds a prefix.
            Assert.Equal("Pipe 3 failed", new SteelException("Pipe {0} failed", 3).Message);
            Assert.Equal("Process32First failed: 18", new SteelProcessException("Process32First failed: {0}", 18).Message);
            Assert.Equal("Error ... no file x.rb", new SteelErrorException("no file {0}", "x.rb").Message);
        }
    }
}
