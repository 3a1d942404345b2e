using System;
using PriviNix;

namespace SteelExample
{
    /// <summary>
    /// Uses the core library as a caller would: writes a setting through Steel and reads it back,
    /// walks an EnumList with Next, Skip and Reset, and kills the process tree of a process id.
    /// usage: SteelExample.exe name value [pid]
    /// </summary>
    class Program
    {
        static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.WriteLine("usage: SteelExample name value [pid]");
                return 2;
            }
            Steel.SetSteelRegistryKey(args[0], args[1]);
            Console.WriteLine("{0} = {1}", args[0], Steel.GetSteelRegistryKey(args[0]));

            EnumList<string, object> list = new EnumList<string, object>();
            list.AddRange(new[] { SteelFileExtensions.Ruby, SteelFileExtensions.RHTML, SteelFileExtensions.ERb, SteelFileExtensions.HTML });
            string[] items = new string[2];
            uint fetched = 0;
            list.Next(2, items, ref fetched);
            Console.WriteLine("Next(2): {0} -> {1}", fetched, string.Join(" ", items, 0, (int)fetched));
            Console.WriteLine("Skip(1): {0}", list.Skip(1));
            list.Next(2, items, ref fetched);
            Console.WriteLine("Next(2): {0} -> {1}", fetched, string.Join(" ", items, 0, (int)fetched));
            list.Reset();
            list.Next(1, items, ref fetched);
            Console.WriteLine("Reset, Next(1): {0} -> {1}", fetched, items[0]);

            if (args.Length > 2)
            {
                ProcessControl.KillTree(int.Parse(args[2]));
                Console.WriteLine("killed the tree of " + args[2]);
            }
            return 0;
        }
    }
}
