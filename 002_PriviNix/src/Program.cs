using System;
using System.IO;
using EnvDTE;
using Microsoft.Win32;

namespace PriviNix
{
    class Program
    {
        /// <summary>
        /// this utility is for the emergency loading of a Steel key
        /// use it only under the direction and instructions of PriviNix Software support
        /// this utility will load data directly into the Registry and may result 
        /// in the current version of Steel to stop working.
        /// </summary>
        static private string welcome =
@"
This utility is for the emergency loading of a Ruby In Steel key. 
Use it only under the direction and instructions of PriviNix Software support.
This utility will load data directly into the Registry and may result in the current version of Ruby In Steel to stop working.

usage: LoadKey keyfilename

For example, LoadKey c:\Temp\key.bin
";
        static void Main(string[] args)
        {
            Console.Write(welcome);
            // open file to load, smallest is 1024 bytes

            if (args.Length < 1)
            {
                // Without a file name the tool exits before touching the registry.
                Console.Write("use LoadKey filename");
                return;
            }
            string sf = args[0];
            try
            {
                BinaryReader br = new BinaryReader(File.Open(sf, FileMode.Open, FileAccess.Read));

                byte[] bf = new byte[1024];
                // Only the first 1024 bytes are used; any longer file has the rest ignored, and a
                // shorter one gives a count below 1024.
                Int32 read = br.Read(bf, 0, 1024);
                br.Close();
                // check file size
                if (read != 1024)
                {
                    Console.WriteLine("Read cannot read the key file. Result was " + read.ToString());
                    // Throwing here sends control to the catch below, so nothing is written to the
                    // registry when the key file is short.
                    throw new Exception("Failed to read the key file");
                }
                // ask for username
                Console.Write("Enter your registered user name: ");
                string name = Console.ReadLine();
                // ask for serial number
                Console.Write("Enter your serial number: ");
                // The stored serial number is always the typed text with "1" appended, so an empty
                // entry stores just "1".
                string serialnum = Console.ReadLine() + "1";
                // load registry string UserName
                Steel.Initialize((DTE)null, "9.0", "325B8569-0C7C-4a6a-8AF8-89C3B6BC9E74");
                // Values are written one at a time, so a failure partway leaves the earlier values
                // already stored.
                Steel.SetSteelRegistryKey("UserName", name);
                // load registry string SerialNumber
                Steel.SetSteelRegistryKey("SerialNumber", serialnum);
                // load registry binary value Key 
                Steel.SetSteelRegistryKey("Key", (object)bf);
                Console.WriteLine("done");
            }
            catch (Exception ex)
            {
                Console.WriteLine("LoadKey failed" + ex.Message);
            }
        }
    }
}
