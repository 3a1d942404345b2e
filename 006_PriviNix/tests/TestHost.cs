using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace PriviNix.Tests
{
    /// <summary>What the tests need of this machine: the repository, a scratch HOME for Mono's
    /// registry, comspec naming the cmd stand-in, process state, and a way to answer a message box.</summary>
    static class TestHost
    {
        public static readonly string RepoRoot = FindRoot();

        static string FindRoot()
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(dir, "Directory.Build.props"))) dir = Path.GetDirectoryName(dir);
            return dir;
        }

        static TestHost()
        {
            string home = Path.Combine(Path.GetTempPath(), "privinix-home-" + Process.GetCurrentProcess().Id);
            Directory.CreateDirectory(home);
            Environment.SetEnvironmentVariable("HOME", home);
            Environment.SetEnvironmentVariable("comspec", Path.Combine(RepoRoot, "stubs/native/out/cmd.exe"));
        }

        public static void Init() { }

        /// <summary>True while the process exists and is not a zombie.</summary>
        public static bool IsRunning(int pid)
        {
            string stat = "/proc/" + pid + "/stat";
            if (!File.Exists(stat)) return false;
            string text = File.ReadAllText(stat);
            return text.Substring(text.LastIndexOf(')') + 2, 1) != "Z";
        }

        public static int ChildOf(int parent)
        {
            for (int tries = 0; tries < 100; tries++)
            {
                foreach (string dir in Directory.GetDirectories("/proc"))
                {
                    int pid;
                    if (!int.TryParse(Path.GetFileName(dir), out pid)) continue;
                    try
                    {
                        string text = File.ReadAllText(dir + "/stat");
                        if (int.Parse(text.Substring(text.LastIndexOf(')') + 4).Split(' ')[0]) == parent && IsRunning(pid)) return pid;
                    }
                    catch (IOException) { }
                }
                System.Threading.Thread.Sleep(50);
            }
            return 0;
        }

        static Timer pending;

        /// <summary>Clicks the named button of the next dialog this thread shows, and records its text;
        /// with several names, one dialog after another. A later call takes over from an earlier one
        /// that saw no dialog.</summary>
        public static string[] AnswerNextDialog(params string[] buttons)
        {
            string[] seen = new string[buttons.Length];
            int next = 0;
            if (pending != null) pending.Stop();
            Timer timer = pending = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                foreach (Form form in Application.OpenForms.Cast<Form>().ToArray())
                {
                    Button b = Find(form, buttons[next]);
                    if (b == null) continue;
                    var message = form.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
                    seen[next] = form.Text + ": " + (message != null ? message.GetValue(form) : string.Join(" ", AllText(form)));
                    if (++next == buttons.Length) timer.Stop();
                    b.PerformClick();
                    return;
                }
            };
            timer.Start();
            return seen;
        }

        static Button Find(Control parent, string text)
        {
            foreach (Control c in parent.Controls)
            {
                if (c is Button && c.Text == text) return (Button)c;
                Button inner = Find(c, text);
                if (inner != null) return inner;
            }
            return null;
        }

        static string[] AllText(Control parent)
        {
            return parent.Controls.Cast<Control>().SelectMany(c => new[] { c.Text }.Concat(AllText(c))).ToArray();
        }
    }
}
