/*
 * Runs the LoadKey program's Main in-process with scripted console input and checks what it writes
 * to the per-user registry settings key. Each test starts with that key deleted. It feeds a user
 * name and serial on standard input, passes a generated key file as the argument, and then reads
 * the stored values back, or checks that nothing was stored when the input is bad.
 */
using System;
using System.IO;
using Microsoft.Win32;
using PriviNix.Tests;
using Xunit;

namespace PriviNix.LoadKey.Tests
{
    /// <summary>LoadKey's own Main, with its console answered and read by the test.</summary>
    public class LoadKeyTests
    {
        const string SettingsKey = @"Software\Microsoft\VisualStudio\9.0\Packages\{325B8569-0C7C-4a6a-8AF8-89C3B6BC9E74}";

        public LoadKeyTests()
        {
            TestHost.Init();
            // Passing false lets the delete succeed when the key is absent, so every test begins
            // without stored values.
            Registry.CurrentUser.DeleteSubKeyTree(SettingsKey, false);
        }

        static string Run(string input, params string[] args)
        {
            TextReader oldIn = Console.In;
            TextWriter oldOut = Console.Out;
            StringWriter output = new StringWriter();
            Console.SetIn(new StringReader(input));
            Console.SetOut(output);
            // Main is private and static in the LoadKey assembly, so it is found by reflection;
            // the finally restores the console even when Main throws.
            try
            {
                Type.GetType("PriviNix.Program, LoadKey").GetMethod("Main", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static).Invoke(null, new object[] { args });
            }
            finally
            {
                Console.SetIn(oldIn);
                Console.SetOut(oldOut);
            }
            return output.ToString();
        }

        static string FileOf(int size)
        {
            string path = Path.GetTempFileName();
            byte[] bytes = new byte[size];
            // Seeding with the size makes files of equal size hold the same bytes.
            new Random(size).NextBytes(bytes);
            File.WriteAllBytes(path, bytes);
            return path;
        }

        [Fact]
        public void StoresNameSerialAndTheFirst1024Bytes()
        {
            string file = FileOf(1500);
            string output = Run("alice\n12345\n", file);
            Assert.EndsWith("done" + Environment.NewLine, output);
            Assert.Equal("alice", Steel.GetSteelRegistryKey("UserName"));
            Assert.Equal("123451", Steel.GetSteelRegistryKey("SerialNumber"));
            // Only the first 1024 of the 1500 file bytes are expected under the Key value.
            byte[] expected = new byte[1024];
            Array.Copy(File.ReadAllBytes(file), expected, 1024);
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(SettingsKey))
                Assert.Equal(expected, (byte[])key.GetValue("Key"));
        }

        [Fact]
        public void NoArgumentShortFileAndMissingFileWriteNothing()
        {
            Assert.EndsWith("use LoadKey filename", Run(""));
            Assert.Contains("Read cannot read the key file. Result was 100", Run("bob\n1\n", FileOf(100)));
            Assert.Contains("LoadKey failedFailed to read the key file", Run("bob\n1\n", FileOf(100)));
            Assert.Contains("LoadKey failed", Run("bob\n1\n", "/nonexistent/key.bin"));
            Assert.Null(Registry.CurrentUser.OpenSubKey(SettingsKey));
        }
    }
}
