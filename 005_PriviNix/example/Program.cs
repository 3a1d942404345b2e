using System;
using Microsoft.Build.Evaluation;
using Microsoft.Build.Framework;
using Microsoft.Build.Logging;

namespace BuildHost
{
    /// <summary>
    /// Plays MSBuild for the SteelBuild tasks: loads the project file given on the command line and
    /// builds its target (Build unless a second argument names one) with a console logger. The tasks
    /// are found beside this program, as $(MSBuildBinPath). Exits 1 when the build fails.
    /// usage: BuildHost.exe project.proj [target]
    /// </summary>
    class Program
    {
        static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.WriteLine("usage: BuildHost project.proj [target]");
                return 2;
            }
            Environment.SetEnvironmentVariable("MSBUILD_EXE_PATH", typeof(Program).Assembly.Location);
            return Build(args[0], args.Length > 1 ? args[1] : "Build") ? 0 : 1;
        }

        static bool Build(string projectFile, string target)
        {
            using (ProjectCollection projects = new ProjectCollection())
            {
                Project project = projects.LoadProject(projectFile);
                bool result = project.Build(target, new ILogger[] { new ConsoleLogger(LoggerVerbosity.Normal) });
                Console.WriteLine(result ? "Build succeeded." : "Build FAILED.");
                return result;
            }
        }
    }
}
