/*
 * Runs the SteelBuild tasks outside MSBuild against real files. RecordingEngine takes the engine's
 * place and keeps the errors, warnings and messages a task logs, so each test can assert on file,
 * line, column and text. Every test instance makes a fresh temporary project folder with an app
 * subfolder, makes it the current directory, and stores the Base and RubyInterpreter settings
 * through Steel before any task runs. The Ruby syntax checks, the ERB and HTML checks and the
 * IronRuby runs use the system ruby and erb. A file that passes leaves its result under
 * SyntaxCheck at the same relative path, and ErrorParser is tested alone on literal output lines.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Microsoft.Build.Framework;
using Microsoft.Build.Utilities;
using PriviNix.Tests;
using Xunit;

namespace PriviNix.SteelBuild.Tests
{
    /// <summary>Plays MSBuild's engine for a task: it records what the task logs.</summary>
    class RecordingEngine : IBuildEngine
    {
        /// <summary>
        /// Public and shared by every task run in a test. Tests clear them between runs so that
        /// counts and indexes start over.
        /// </summary>
        public readonly List<BuildErrorEventArgs> Errors = new List<BuildErrorEventArgs>();
        public readonly List<BuildWarningEventArgs> Warnings = new List<BuildWarningEventArgs>();
        public readonly List<BuildMessageEventArgs> Messages = new List<BuildMessageEventArgs>();
        public void LogErrorEvent(BuildErrorEventArgs e) { Errors.Add(e); }
        public void LogWarningEvent(BuildWarningEventArgs e) { Warnings.Add(e); }
        public void LogMessageEvent(BuildMessageEventArgs e) { Messages.Add(e); }
        public void LogCustomEvent(CustomBuildEventArgs e) { }
        /// <summary>
        /// Nested project builds are not handled here and always report failure.
        /// </summary>
        public bool BuildProjectFile(string projectFileName, string[] targetNames, IDictionary globalProperties, IDictionary targetOutputs) { return false; }
        public bool ContinueOnError { get { return false; } }
        public int LineNumberOfTaskNode { get { return 0; } }
        public int ColumnNumberOfTaskNode { get { return 0; } }
        /// <summary>
        /// A fixed project name is reported for the task node, with line and column both zero.
        /// </summary>
        public string ProjectFileOfTaskNode { get { return "test.proj"; } }
        /// <summary>
        /// All messages are joined with \n, so a test can find text anywhere in the task's output.
        /// </summary>
        public string Log { get { return string.Join("\n", Messages.Select(m => m.Message)); } }
    }

    public class SteelBuildTests
    {
        /// <summary>
        /// One folder per test instance. The constructor makes it the current directory, which is
        /// process-wide.
        /// </summary>
        readonly string project = Path.Combine(Path.GetTempPath(), "steelbuild-" + Guid.NewGuid().ToString("N"));
        readonly RecordingEngine engine = new RecordingEngine();

        public SteelBuildTests()
        {
            TestHost.Init();
            Directory.CreateDirectory(Path.Combine(project, "app"));
            Environment.CurrentDirectory = project;
            // Base points at the stub product tree in the repository, and RubyInterpreter at the
            // system ruby.
            Steel.SetSteelRegistryKey("Base", Path.Combine(TestHost.RepoRoot, "stubs/product"));
            Steel.SetSteelRegistryKey("RubyInterpreter", "/usr/bin/ruby");
        }

        /// <summary>
        /// Writes the file under the project folder, but the returned item's spec stays relative,
        /// as a project file would list it.
        /// </summary>
        ITaskItem[] Item(string name, string text)
        {
            File.WriteAllText(Path.Combine(project, name), text);
            return new ITaskItem[] { new TaskItem(name) };
        }

        /// <summary>
        /// Ruby error documents are reported with backslashes, so expected paths are converted the
        /// same way.
        /// </summary>
        static string Ide(string path) { return path.Replace('/', '\\'); }

        [Fact]
        public void RubySyntaxCheckMarksGoodFilesAndLogsErrorsAtTheirLine()
        {
            SteelRubyBuild good = new SteelRubyBuild { BuildEngine = engine, ProjectDirectory = project, RubyInterpreter = "/usr/bin/ruby", RubyFile = Item("app/good.rb", "puts 1\n") };
            Assert.True(good.Execute());
            // A file that passes leaves a marker at its relative path under SyntaxCheck.
            Assert.True(File.Exists(Path.Combine(project, "SyntaxCheck/app/good.rb")));

            SteelRubyBuild bad = new SteelRubyBuild { BuildEngine = engine, ProjectDirectory = project, RubyFile = Item("app/bad.rb", "def x\n  1\n") };
            Assert.False(bad.Execute());
            Assert.False(File.Exists(Path.Combine(project, "SyntaxCheck/app/bad.rb")));
            BuildErrorEventArgs error = Assert.Single(engine.Errors);
            Assert.Equal(Ide(Path.Combine(project, "app/bad.rb")), error.File);
            Assert.Equal(2, error.LineNumber);
            Assert.StartsWith("syntax error", error.Message);

            // Ruby separates its errors with bare LF: each one is logged at its own line.
            engine.Errors.Clear();
            SteelRubyBuild twoErrors = new SteelRubyBuild { BuildEngine = engine, ProjectDirectory = project,
                RubyFile = Item("app/two_errors.rb", "class A\n  def one\n    x = (1 +\n  end\n\n  def two\n    y = [1, 2\n  end\nend\n") };
            Assert.False(twoErrors.Execute());
            Assert.Equal(new[] { 4, 8 }, engine.Errors.Select(e => e.LineNumber));

            // A warning is logged as a warning, and the file still passes.
            engine.Errors.Clear();
            SteelRubyBuild warned = new SteelRubyBuild { BuildEngine = engine, ProjectDirectory = project, RubyInterpreterFlags = "-w",
                RubyFile = Item("app/warned.rb", "def x\n  y = 1\nend\n") };
            Assert.True(warned.Execute());
            Assert.Empty(engine.Errors);
            Assert.Equal(2, Assert.Single(engine.Warnings).LineNumber);

            // A linked item is checked at its real path; its marker goes where its link names it.
            string shared = Path.Combine(project, "../" + Path.GetFileName(project) + "-shared.rb");
            // The shared file sits beside the project folder, outside it.
            File.WriteAllText(shared, "puts 1\n");
            TaskItem linked = new TaskItem(shared);
            linked.SetMetadata("Link", "lib/util.rb");
            // The Link metadata lib/util.rb decides where the marker goes, not the file's real
            // location.
            Assert.True(new SteelRubyBuild { BuildEngine = engine, ProjectDirectory = project, RubyFile = new ITaskItem[] { linked } }.Execute());
            Assert.True(File.Exists(Path.Combine(project, "SyntaxCheck/lib/util.rb")));
        }

        [Fact]
        public void RailsBuildRunsErbThenTheHtmlCheck()
        {
            Directory.CreateDirectory(Path.Combine(project, "app/views"));
            SteelRailsBuild good = new SteelRailsBuild { BuildEngine = engine, ProjectDirectory = project, ERBProcessor = "/usr/bin/erb",
                ERBFile = Item("app/views/good.rhtml", "<!DOCTYPE html>\n<html><head><title>t</title></head><body><p><%= 6 * 7 %></p></body></html>\n") };
            // ERB replaces <%= 6 * 7 %> with 42 and its output is written under SyntaxCheck. With
            // a doctype and only known tags, the HTML check logs nothing.
            Assert.True(good.Execute());
            Assert.Contains("<p>42</p>", File.ReadAllText(Path.Combine(project, "SyntaxCheck/app/views/good.rhtml")));
            Assert.Empty(engine.Errors);
            Assert.Empty(engine.Warnings);

            SteelRailsBuild warned = new SteelRailsBuild { BuildEngine = engine, ProjectDirectory = project, ERBProcessor = "/usr/bin/erb",
                ERBFile = Item("app/views/warned.rhtml", "<html><body><p>x</p></body></html>\n") };
            Assert.True(warned.Execute());
            Assert.Contains(engine.Warnings, w => w.Message.Contains("missing <!DOCTYPE>") && w.LineNumber == 1 && w.ColumnNumber == 1);

            SteelRailsBuild bad = new SteelRailsBuild { BuildEngine = engine, ProjectDirectory = project, ERBProcessor = "/usr/bin/erb",
                ERBFile = Item("app/views/bad.rhtml", "<!DOCTYPE html>\n<html><head><title>t</title></head><body>\n  <foo>x</foo></body></html>\n") };
            Assert.False(bad.Execute());
            BuildErrorEventArgs error = Assert.Single(engine.Errors);
            Assert.Equal(Path.Combine(project, "app/views/bad.rhtml"), error.File);
            Assert.Equal(3, error.LineNumber);
            Assert.Equal(3, error.ColumnNumber);
            Assert.Contains("<foo> is not recognized!", error.Message);
        }

        [Fact]
        public void AFailingErbStopsBeforeTheHtmlCheck()
        {
            Directory.CreateDirectory(Path.Combine(project, "app/views"));
            // The unclosed expression makes ERB itself fail.
            SteelRailsBuild broken = new SteelRailsBuild { BuildEngine = engine, ProjectDirectory = project, ERBProcessor = "/usr/bin/erb",
                ERBFile = Item("app/views/broken.rhtml", "<%= (1 + %>\n") };
            Assert.False(broken.Execute());
            Assert.Contains("**** Error - ERB failed", engine.Log);
            // Since no Checking message appears, the HTML check never started.
            Assert.DoesNotContain("Checking", engine.Log);
        }

        [Fact]
        public void IronRubyBuildRunsTheMainFile()
        {
            // SourceFiles is empty, so only RubyFile runs, and what it prints reaches the log as
            // messages.
            IronRubyBuild main = new IronRubyBuild { BuildEngine = engine, ProjectDirectory = project, SourceFiles = new string[0], OutputAssembly = "main",
                RubyFile = Item("app/main.rb", "puts 'ran ' + (6 * 7).to_s\n") };
            Assert.True(main.Execute());
            Assert.Contains("ran 42", engine.Log);

            // The script's standard input is empty, so reading it ends at once.
            IronRubyBuild reading = new IronRubyBuild { BuildEngine = engine, ProjectDirectory = project, SourceFiles = new string[0], OutputAssembly = "main", RubyTimeout = "5",
                RubyFile = Item("app/reading.rb", "puts 'read ' + $stdin.read.size.to_s\n") };
            // An empty standard input gives a read size of 0 instead of a wait, within the 5 given
            // as RubyTimeout.
            Assert.True(reading.Execute());
            Assert.Contains("read 0", engine.Log);

            IronRubyBuild failing = new IronRubyBuild { BuildEngine = engine, ProjectDirectory = project, SourceFiles = new string[0], OutputAssembly = "main",
                RubyFile = Item("app/fail.rb", "exit 3\n") };
            // Exit status 3 makes Execute return false.
            Assert.False(failing.Execute());
        }

        [Fact]
        public void ARubyThatOutlivesItsTimeoutIsKilled()
        {
            // Ruby points its output at /dev/null before sleeping 4 seconds, so the task's pipes
            // close early and only the timeout of 1 can end the run. The task fails and logs the
            // timeout.
            IronRubyBuild slow = new IronRubyBuild { BuildEngine = engine, ProjectDirectory = project, SourceFiles = new string[0], OutputAssembly = "main", RubyTimeout = "1",
                RubyFile = Item("app/slow.rb", "$stdout.reopen('/dev/null')\n$stderr.reopen('/dev/null')\nsleep 4\n") };
            Assert.False(slow.Execute());
            Assert.Contains("Ruby process timed out", engine.Log);

            // A syntax check whose Ruby keeps running, with its output open, times out too.
            engine.Messages.Clear();
            string hang = Path.Combine(project, "slowruby");
            // A wrapper interpreter that sleeps 4 seconds before it runs ruby, keeping its output
            // open in the meantime. chmod makes it runnable.
            File.WriteAllText(hang, "#!/bin/sh\nsleep 4\nexec ruby \"$@\"\n");
            System.Diagnostics.Process.Start("chmod", "+x " + hang).WaitForExit();
            SteelRubyBuild hanging = new SteelRubyBuild { BuildEngine = engine, ProjectDirectory = project, RubyTimeout = "1", RubyInterpreter = hang,
                RubyFile = Item("app/ok.rb", "puts 1\n") };
            Assert.False(hanging.Execute());
            Assert.Contains("Ruby process timed out", engine.Log);
        }

        [Fact]
        public void ErrorParserResolvesEachKindOfFileName()
        {
            File.WriteAllText(Path.Combine(project, "app/x.rb"), "");
            Directory.CreateDirectory(Path.Combine(project, "app/lib"));
            File.WriteAllText(Path.Combine(project, "app/lib/a.rb"), "");
            Environment.CurrentDirectory = Path.Combine(project, "app");
            // Built for app/x.rb with no logger. Relative names in error lines resolve against the
            // current directory, which is now app.
            ErrorParser parser = new ErrorParser(Path.Combine(project, "app/x.rb"), null);

            // An absolute path is taken as it is, and "-" stands for the checked file itself.
            Assert.Equal(Ide(Path.Combine(project, "app/x.rb")), parser.BuildErrorTasks(Path.Combine(project, "app/x.rb") + ":2: syntax error").Peek().Document);
            Assert.Equal(Ide(Path.Combine(project, "app/x.rb")), parser.BuildErrorTasks("-:4: undefined method").Peek().Document);
            // Both ./lib/a.rb and lib/a.rb resolve against app to app/lib/a.rb.
            Assert.Equal(Ide(Path.Combine(project, "app/lib/a.rb")), parser.BuildErrorTasks("./lib/a.rb:1: boom").Peek().Document);
            Assert.Equal(Ide(Path.Combine(project, "app/lib/a.rb")), parser.BuildErrorTasks("lib/a.rb:1: boom").Peek().Document);
            Assert.Empty(parser.BuildErrorTasks("C:/x.rb:3: on another drive"));
            Assert.Empty(parser.BuildErrorTasks("x.rb:0: no line"));
            Assert.Empty(parser.BuildErrorTasks("just text"));

            var warning = parser.BuildErrorTasks("x.rb:5: warning: shadowing").Peek();
            Assert.Equal(Microsoft.VisualStudio.Shell.TaskErrorCategory.Warning, warning.ErrorCategory);
            Assert.Equal(4, warning.Line);
            // The text runs from after the line number's colon, with the space after each colon
            // removed: "syntax error: unexpected: x" becomes "syntax error:unexpected:x".
            Assert.Equal("syntax error:unexpected:x", parser.BuildErrorTasks("x.rb:3: syntax error: unexpected: x").Peek().Text);
            // More colons in the message: words are no line number, and a word is no file name.
            Assert.Equal("syntax error:unexpected:x:y:z", parser.BuildErrorTasks("x.rb:3: syntax error: unexpected: x: y: z").Peek().Text);
            Assert.Equal("expected:line:4:here", parser.BuildErrorTasks("x.rb:3: expected: line: 4: here").Peek().Text);
        }

        [Fact]
        public void ParseHtmlErrorsLogsByKindAndReportsErrorsOnly()
        {
            // A real TaskLoggingHelper over the recording engine, so whatever the parser logs
            // lands in the engine's lists.
            TaskLoggingHelper log = new TaskLoggingHelper(engine, "test");
            ErrorParser parser = new ErrorParser("/p/v.rhtml", log);
            // Returns true because an Error line is present. Error and Warning lines are logged
            // with their line and column, the Info line as a message whose text keeps the space
            // after the colon, and other text is skipped.
            Assert.True(parser.ParseHTMLErrors("line 2 column 1 - Error: <foo> is not recognized!\r\nline 1 column 7 - Warning: missing\r\nline 4 column 2 - Info: fyi\r\nother text\r\n", "/p/v.rhtml"));
            Assert.Equal(new[] { 2, 1 }, new[] { engine.Errors[0].LineNumber, engine.Errors[0].ColumnNumber });
            Assert.Equal(new[] { 1, 7 }, new[] { engine.Warnings[0].LineNumber, engine.Warnings[0].ColumnNumber });
            Assert.Contains(engine.Messages, m => m.Message == " fyi" && m.LineNumber == 4);
            // Lines after other text and after an Info line are still checked, and a colon in the message keeps it an Error.
            Assert.True(parser.ParseHTMLErrors("other text\r\nline 1 column 1 - Info: fyi\r\nline 3 column 5 - Error: <x> attribute \"a:b\" lacks value\r\n", "/p/v.rhtml"));
            Assert.Equal(new[] { 3, 5 }, new[] { engine.Errors[1].LineNumber, engine.Errors[1].ColumnNumber });
            // Warnings alone, or no output at all, report false.
            Assert.False(parser.ParseHTMLErrors("line 1 column 1 - Warning: only this\r\n", "/p/v.rhtml"));
            Assert.False(parser.ParseHTMLErrors(null, "/p/v.rhtml"));
        }
    }
}
