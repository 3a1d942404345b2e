/*
 * Provides MSBuild tasks that check Ruby sources and ERB templates by running external tools
 * through the command processor, then turn the tools' output into build errors and warnings.
 * MSBuild sets each task's inputs through write-only properties before Execute runs. Execute
 * builds a cmd /S /C command line ending in 2>&1, so the tool's error stream joins its output, and
 * waits under a timeout given in seconds. On a zero exit code it writes a file under
 * ProjectDirectory\SyntaxCheck at the item's project-relative name. ErrorParser reads the
 * collected text, and exceptions inside Execute are logged and make the task return false.
 */
using System;
using System.IO;
using System.Text;
using System.Diagnostics;
using System.Collections;
using System.Collections.Generic;

using Microsoft.Win32;
using Microsoft.Build.Framework;
using Microsoft.VisualStudio.Shell;
using Microsoft.Build.Utilities;

namespace PriviNix
{
  /// <summary>
  /// Base for the tasks below: it caches the logger and holds the project directory under which
  /// each subclass writes its SyntaxCheck output.
  /// </summary>
  public class SteelBuild : Microsoft.Build.Utilities.Task
  {
    protected TaskLoggingHelper tlh;
    protected String projectDirectory;

    public SteelBuild() : base()
    {
      // The helper from Task.Log is kept in a field, so subclasses and the ErrorParser instances
      // they create log through the same helper.
      tlh = base.Log;
    }

    /// <summary>
    /// Write-only input; each subclass's Execute appends \SyntaxCheck\ to it. If it is never set,
    /// the null value concatenates as empty, so the directory becomes \SyntaxCheck\ at the root of
    /// the current drive.
    /// </summary>
    public String ProjectDirectory
    {
      set { projectDirectory = value; }
    }

    /// <summary>
    /// The base task does no work and reports failure; each subclass overrides it.
    /// </summary>
    public override bool Execute()
    {
      return false;
    }
  }

  /// <summary>
  /// Syntax-checks one Ruby file with the interpreter's -c switch, after adding -I library paths
  /// and -r required files, and marks success with an empty file.
  /// </summary>
  public class SteelRubyBuild : SteelBuild
  {
    private String rubyInterpreter;
    private String rubyInterpreterFlags;
    /// <summary>
    /// Semicolon-separated lists, split in Execute into one switch per entry.
    /// </summary>
    private String rubyLibraryFiles;
    private String rubyLibraryPaths;
    private String rubyScriptArguments;
    /// <summary>
    /// Seconds, as text; null or empty selects SteelProjectFileConstants.RubyTimeoutDefault, and
    /// text that is not a whole number makes Convert.ToInt32 throw, which Execute reports as
    /// failure.
    /// </summary>
    private String rubyTimeout;
    /// <summary>
    /// Set together from the RubyFile item: rubyFile is the path checked, and identity and
    /// relativePath place the marker under SyntaxCheck.
    /// </summary>
    private String rubyFile;
    private String relativePath;
    private String identity;
    private String arguments;
    private String strComspec;

    public SteelRubyBuild()
      : base()
    {
      // Commands run through the command processor named by COMSPEC so that the 2>&1 redirection
      // is applied. If the variable is unset, FileName stays null and process.Start throws, which
      // Execute catches and reports as failure.
      strComspec = Environment.GetEnvironmentVariable("comspec");
    }

    public String RubyInterpreter
    {
      set { rubyInterpreter = value; }
    }

    public String RubyInterpreterFlags
    {
      set { rubyInterpreterFlags = value; }
    }

    public String RubyLibraryFiles
    {
      set { rubyLibraryFiles = value; }
    }

    public String RubyLibraryPaths
    {
      set { rubyLibraryPaths = value; }
    }

    public String RubyScriptArguments
    {
      set { rubyScriptArguments = value; }
    }

    public String RubyTimeout
    {
      set { rubyTimeout = value; }
    }

    [Required]
    public ITaskItem[] RubyFile
    {
      set
      {
        // Only the first item is read, and an empty array throws here. Identity is the item's path
        // as written in the project, RelativeDir is its directory part with a trailing separator,
        // and FullPath is the absolute path that is checked.
        arguments = value[0].GetMetadata("Arguments");
        identity = value[0].GetMetadata("Identity");
        relativePath = value[0].GetMetadata("RelativeDir");
        rubyFile = value[0].GetMetadata("FullPath");
        String strLink = value[0].GetMetadata("Link");
        if (!String.IsNullOrEmpty(strLink))
        {
          // A linked item is checked at its real path, and takes its name in the project, which
          // places its marker, from the Link metadata.
          identity = strLink;
          // For a Link of lib\a.rb, the marker goes to SyntaxCheck\lib\a.rb, and lib is the
          // subdirectory created.
          relativePath = Path.GetDirectoryName(strLink);
        }
      }
    }

    /// <summary>
    /// Returns true only when the interpreter exits with code 0, whatever the parsed output holds.
    /// A file item with no file name part returns true before anything runs.
    /// </summary>
    public override bool Execute()
    {
      Process process;
      StringBuilder procArgs;
      String processOutput = "";
      String processError = "";
      String[] libNames;
      bool returnVal = false;

      try
      {
        procArgs = new StringBuilder();
        process = new Process();

        // Redirecting the streams requires UseShellExecute to be false.
        process.StartInfo.RedirectStandardOutput = true;
        process.StartInfo.RedirectStandardInput = true;
        process.StartInfo.RedirectStandardError = true;
        process.StartInfo.UseShellExecute = false;
        process.StartInfo.CreateNoWindow = true;

        tlh.LogMessage(MessageImportance.High, String.Format("SteelRuby Syntax checking {0}", rubyFile));

        if (rubyInterpreter == null)
        {
          // An interpreter set on the task takes precedence; otherwise the path comes from
          // Steel.GetSteelRegistryKey.
          rubyInterpreter = Steel.GetSteelRegistryKey(SteelStrings.RubyInterpreter);
        }

        // Setup the environment
        process.StartInfo.FileName = strComspec;
        // /S makes cmd remove only the first and the last quote on the line. Example: /S /C
        // ""C:\r\ruby.exe" -w -c "C:\p\a.rb"  " 2>&1 runs "C:\r\ruby.exe" -w -c "C:\p\a.rb"
        // 2>&1, keeping each path quoted.
        procArgs.Append("/S /C \"\"");
        procArgs.Append(rubyInterpreter);
        procArgs.Append("\" ");
        procArgs.Append(rubyInterpreterFlags);
        procArgs.Append(" -c");

        if (rubyLibraryPaths != null)
        {
          // Each entry becomes -I"entry", so a;b gives -I"a"  -I"b"; an empty entry, as from a
          // trailing semicolon, still gives -I"".
          libNames = rubyLibraryPaths.Split(';');
          foreach (String libName in libNames)
          {
            procArgs.Append(" -I\"");
            procArgs.Append(libName);
            procArgs.Append("\" ");
          }
        }

        if (rubyLibraryFiles != null)
        {
          // Required files follow the same rule, each as -r"name".
          libNames = rubyLibraryFiles.Split(';');
          foreach (String libName in libNames)
          {
            procArgs.Append(" -r\"");
            procArgs.Append(libName);
            procArgs.Append("\" ");
          }
        }

        // A FullPath ending in a separator, or no path at all, has no file name; the task then
        // succeeds without starting the interpreter.
        if(String.IsNullOrEmpty(Path.GetFileName(rubyFile)))
          return true;

        procArgs.Append(" \"");
        procArgs.Append(rubyFile);
        procArgs.Append("\" ");
        procArgs.Append(arguments);
        procArgs.Append(" ");
        procArgs.Append(rubyScriptArguments);
        // This closing quote is the last on the line, the one /S removes, so 2>&1 follows the
        // interpreter's arguments.
        procArgs.Append("\" 2>&1");

        process.StartInfo.Arguments = procArgs.ToString();

        int timeoutValue;

        if (rubyTimeout != null && rubyTimeout !="")
        {
          // The value is in seconds, while WaitForExit below takes milliseconds, so 30 becomes
          // 30000.
          timeoutValue = Convert.ToInt32(rubyTimeout);
        }
        else
        {
          timeoutValue = SteelProjectFileConstants.RubyTimeoutDefault;
        }

        process.Start();
        // Standard output is read while waiting, so a full pipe cannot block the child and a child
        // that never ends cannot keep this task from its timeout.
        System.Threading.Tasks.Task<String> outputRead = process.StandardOutput.ReadToEndAsync();
        // On timeout the process is killed, and the thrown exception is caught below, so the task
        // logs it and returns false.
        if (!process.WaitForExit(timeoutValue * 1000))
        {
          process.Kill();
          tlh.LogMessage(MessageImportance.High, "Ruby process timed out");
          throw new Exception("Ruby process timed out");
        }        
        // Result waits, if needed, for the asynchronous read to finish.
        processOutput = outputRead.Result;
        // Standard error is read only after exit and after standard output, and the two texts are
        // joined for parsing below.
        processError = process.StandardError.ReadToEnd();

        if (processOutput != null && processOutput != "")
        {
          tlh.LogMessage(MessageImportance.High, processOutput);
        }

        // The check directory is rebuilt on every call from ProjectDirectory; for C:\p it is
        // C:\p\SyntaxCheck\.
        String syntaxCheckDir = projectDirectory + "\\SyntaxCheck\\";
        DirectoryInfo myDir = new DirectoryInfo(syntaxCheckDir);
        if (relativePath != "")
        {
          myDir.CreateSubdirectory(relativePath);
        }

        // 2>&1 puts the ruby error in the output, so we check both

        ErrorParser ep = new ErrorParser(rubyFile, tlh);
        // Each line is parsed on its own, so joining the texts only affects the order of log
        // entries. Errors found here are logged even when the exit code is 0, yet only the exit
        // code decides the return value.
        ep.ParseRubyErrors(processError + processOutput);

        // Run the syntax check
        if (process.ExitCode == 0)
        {
          // The file is written at SyntaxCheck plus Identity, e.g. SyntaxCheck\lib\a.rb for
          // lib\a.rb, which is why the subdirectory was created first; an existing file is
          // overwritten.
          StreamWriter outFile = new StreamWriter(syntaxCheckDir + identity);
          outFile.Write("");
          outFile.Close();
          returnVal = true;
        }
        else
        {
          tlh.LogMessage(MessageImportance.High, "**** Error - Ruby failed: " + processOutput);
          returnVal = false;          
        }
      }
      catch (Exception e)
      {
        // A bad timeout text, an unset COMSPEC and a timeout all land here. returnVal is still
        // false, since it becomes true only after the marker is written.
        tlh.LogMessage(MessageImportance.High, "Execute failed: " + e.Message);
      }

      return returnVal;
    }
  }

  /// <summary>
  /// Renders one ERB template with the ERB processor, saves the rendered text under SyntaxCheck,
  /// and then checks that text with HTML Tidy. Success needs both a zero ERB exit code and no Tidy
  /// line of kind Error.
  /// </summary>
  public class SteelRailsBuild : SteelBuild
  {
    private String erbProcessor;
    private String erbFlags;
    private String erbLibraryFiles;
    /// <summary>
    /// Seconds, as text, used for both the ERB and the Tidy wait; null or empty selects
    /// ErbTimeoutDefault.
    /// </summary>
    private String erbTimeout;
    private String erbFile;
    private String relativePath;
    private String identity;
    private String strComspec;

    public SteelRailsBuild()
      : base()
    {
      strComspec = Environment.GetEnvironmentVariable("comspec");
    }

    public String ERBProcessor
    {
      set { erbProcessor = value; }
    }

    public String ERBFlags
    {
      set { erbFlags = value; }
    }

    public String ERBLibraryFiles
    {
      set { erbLibraryFiles = value; }
    }

    public String ERBTimeout
    {
      set { erbTimeout = value; }
    }

    [Required]
    public ITaskItem[] ERBFile
    {
      set
      {
        // Only the first item is read. Link metadata is not read here, so a linked template keeps
        // its own Identity as the output name.
        identity = value[0].GetMetadata("Identity");
        relativePath = value[0].GetMetadata("RelativeDir");
        erbFile = value[0].GetMetadata("FullPath");
      }
    }

    public override bool Execute()
    {
      Process process;
      StringBuilder procArgs;
      String[] libNames;
      String processOutput = "";
      bool returnVal = false;

      try
      {
        procArgs = new StringBuilder();
        process = new Process();

        process.StartInfo.RedirectStandardInput = true;
        process.StartInfo.RedirectStandardOutput = true;
        process.StartInfo.RedirectStandardError = true;
        process.StartInfo.UseShellExecute = false;
        process.StartInfo.CreateNoWindow = true;

        tlh.LogMessage(MessageImportance.High, String.Format("Building {0}", erbFile));

        if (erbProcessor == null)
        {
          // The default processor is erb.bat in the Ruby interpreter's directory, e.g.
          // C:\ruby\bin\ruby.exe gives C:\ruby\bin\erb.bat.
          erbProcessor = Path.GetDirectoryName(Steel.GetSteelRegistryKey(SteelStrings.RubyInterpreter)) + "\\erb.bat";
        }

        // Setup the environment
        process.StartInfo.FileName = strComspec;
        procArgs.Append("/S /C \"\"");
        procArgs.Append(erbProcessor);
        procArgs.Append("\" ");
        procArgs.Append(erbFlags);

        if (erbLibraryFiles != null)
        {
          libNames = erbLibraryFiles.Split(';');
          foreach (String libName in libNames)
          {
            procArgs.Append(" -r\"");
            procArgs.Append(libName);
            procArgs.Append("\" ");
          }
        }

        
        procArgs.Append(" \"");
        procArgs.Append(erbFile);
        procArgs.Append("\" ");
        // A space, then the last quote, which /S removes, then the redirection. The line run is
        // "erb.bat" flags -r"lib" "file" followed by 2>&1.
        procArgs.Append(" \" 2>&1");

        process.StartInfo.Arguments = procArgs.ToString();

        int timeoutValue;

        if (erbTimeout != null && erbTimeout !="")
        {
          timeoutValue = Convert.ToInt32(erbTimeout);
        }
        else
        {
          timeoutValue = SteelProjectFileConstants.ErbTimeoutDefault;
        }

        process.Start();
        // Output is read while waiting so a full pipe cannot hold up ERB; this text becomes the
        // page that Tidy checks.
        System.Threading.Tasks.Task<String> outputRead = process.StandardOutput.ReadToEndAsync();
        if (!process.WaitForExit(timeoutValue * 1000))
        {
          process.Kill();
          tlh.LogMessage(MessageImportance.High, "ERB process timed out");
          throw new Exception("ERB process timed out");
        }
        processOutput = outputRead.Result;

        String syntaxCheckDir = projectDirectory + "\\SyntaxCheck\\";
        DirectoryInfo myDir = new DirectoryInfo(syntaxCheckDir);
        if (relativePath != "")
        {
          myDir.CreateSubdirectory(relativePath);
        }

        // Run the syntax check

        if (process.ExitCode == 0)
        {
          // The rendered output is saved at SyntaxCheck plus Identity, including anything sent to
          // it through 2>&1. Tidy reads this file, not the template.
          StreamWriter outFile = new StreamWriter(syntaxCheckDir + identity);
          outFile.Write(processOutput);
          outFile.Close();
          returnVal = true;
        }
        else
        {
          tlh.LogMessage(MessageImportance.High, "**** Error - ERB failed: " + processOutput);
          returnVal = false;
        }

        // Tidy runs only after a successful render, since it needs the saved file.
        if (returnVal)
        {
          tlh.LogMessage(MessageImportance.High, String.Format("Checking {0}", erbFile));

          process = new Process();
          procArgs = new StringBuilder();

          process.StartInfo.RedirectStandardInput = true;
          process.StartInfo.RedirectStandardOutput = true;
          process.StartInfo.RedirectStandardError = true;
          process.StartInfo.UseShellExecute = false;
          process.StartInfo.CreateNoWindow = true;

          process.StartInfo.FileName = strComspec;
          procArgs.Append("/S /C \"\"");
          // Tidy is taken from the Package folder under the path read for SteelStrings.Base. It
          // runs with -e, which limits its output to errors and warnings, and with -q, which drops
          // nonessential output.
          procArgs.Append(Steel.GetSteelRegistryKey(SteelStrings.Base));
          procArgs.Append("\\Package\\tidy.exe");
          procArgs.Append("\" -e -q \"");
          procArgs.Append(syntaxCheckDir);
          procArgs.Append(identity);
          procArgs.Append("\"");
          // The quoting works as above: /S drops the first quote after /C and this last one,
          // leaving the Tidy and file paths quoted.
          procArgs.Append("\" 2>&1");
          process.StartInfo.Arguments = procArgs.ToString();

          process.Start();
          // ReadToEnd returns once Tidy closes its output, so the wait that follows starts only
          // after that.
          processOutput = process.StandardOutput.ReadToEnd();
          if (!process.WaitForExit(timeoutValue * 1000))
          {
            process.Kill();
            tlh.LogMessage(MessageImportance.High, "Tidy process timed out");
            throw new Exception("Tidy process timed out");
          }
          
          ErrorParser ep = new ErrorParser(erbFile, tlh);
          // Tidy reports positions in the saved HTML, but they are logged against the template
          // path. Warnings and other kinds do not fail the check.
          returnVal = !ep.ParseHTMLErrors(processOutput, erbFile);
        }
      }
      catch (Exception e)
      {
        tlh.LogMessage(MessageImportance.High, "Execute failed: " + e.Message);
        returnVal = false;
      }

      return returnVal;
    }    
  }

  /// <summary>
  /// Runs one Ruby script with the interpreter and handles its output and exit code as
  /// SteelRubyBuild does, and also exposes assembly-building inputs as task properties.
  /// </summary>
  public class IronRubyBuild : SteelBuild
  {
    private String relativePath;
    private String identity;
    private String arguments;
    private String strComspec;
    /// <summary>
    /// Starts as 60 seconds, so RubyTimeoutDefault applies only when the property is set to null or
    /// empty.
    /// </summary>
    private String rubyTimeout = "60";
    private String rubyInterpreter;
    private String rubyInterpreterFlags;
    private String rubyLibraryPaths;
    private String rubyLibraryFiles;
    private String rubyScriptArguments;
    private String rubyFile;
    private String[] sourceFiles;
    private String outputAssembly;
    private String targetKind;
    private String projectPath;

    /// <summary>
    /// Starts as an empty array, and the setters turn null into an empty array, so the getters
    /// never return null.
    /// </summary>
    private ITaskItem[] referencedAssemblies = new ITaskItem[0];
    private ITaskItem[] resourceFiles = new ITaskItem[0];
    private Boolean debugSymbols = true;

    public IronRubyBuild()
      : base()
    {
      strComspec = Environment.GetEnvironmentVariable("comspec");
    }

    public String RubyInterpreter
    {
      set { rubyInterpreter = value; }
    }

    public String RubyInterpreterFlags
    {
      set { rubyInterpreterFlags = value; }
    }

    public String RubyLibraryFiles
    {
      set { rubyLibraryFiles = value; }
    }

    public String RubyLibraryPaths
    {
      set { rubyLibraryPaths = value; }
    }

    public String RubyScriptArguments
    {
      set { rubyScriptArguments = value; }
    }

    public String RubyTimeout
    {
      set { rubyTimeout = value; }
    }

    [Required]
    public ITaskItem[] RubyFile
    {
      set
      {
        arguments = value[0].GetMetadata("Arguments");
        identity = value[0].GetMetadata("Identity");
        relativePath = value[0].GetMetadata("RelativeDir");
        rubyFile = value[0].GetMetadata("FullPath");
        String strLink = value[0].GetMetadata("Link");
        if (!String.IsNullOrEmpty(strLink))
        {
          // A linked item is run from its FullPath's directory joined with the Link text: FullPath
          // C:\src\a.rb and Link lib\a.rb give C:\src\lib\a.rb. Identity and RelativeDir keep the
          // item's own values.
          rubyFile = Path.GetDirectoryName(rubyFile) + @"\" + strLink;
        }
      }
    }

    /// <summary>
    /// Required, so MSBuild reports an error before Execute when the project does not set it.
    /// </summary>
    [Required]
    public String[] SourceFiles
    {
      get { return sourceFiles; }
      set { sourceFiles = value; }
    }

    [Required]
    public String OutputAssembly
    {
      get { return outputAssembly; }
      set { outputAssembly = value; }
    }

    public ITaskItem[] ReferencedAssemblies
    {
      get { return referencedAssemblies; }

      set
      {
        if (value == null)
        {
          referencedAssemblies = new ITaskItem[0];
        }
        else
        {
          referencedAssemblies = value;
        }
      }
    }

    public ITaskItem[] ResourceFiles
    {
      get { return resourceFiles; }

      set
      {
        if (value == null)
        {
          resourceFiles = new ITaskItem[0];
        }
        else
        {
          resourceFiles = value;
        }
      }
    }

    public String TargetKind
    {
      get { return targetKind; }
      // Stored in lower case, e.g. Exe becomes exe; a null value makes ToLower throw.
      set { targetKind = value.ToLower(); }
    }

    public bool DebugSymbols
    {
      get { return debugSymbols; }
      set { debugSymbols = value; }
    }

    public String ProjectPath
    {
      get { return projectPath; }
      set { projectPath = value; }
    }

    /// <summary>
    /// The command is the interpreter, its flags, the script, the item's Arguments metadata and
    /// RubyScriptArguments, with no -c, -I or -r, so the script itself runs.
    /// </summary>
    public override bool Execute()
    {
      Process process;
      StringBuilder procArgs;
      String processOutput = "";
      String processError = "";
      bool returnVal = false;

      try
      {
        procArgs = new StringBuilder();
        process = new Process();

        process.StartInfo.RedirectStandardOutput = true;
        process.StartInfo.RedirectStandardInput = true;
        process.StartInfo.RedirectStandardError = true;
        process.StartInfo.UseShellExecute = false;
        process.StartInfo.CreateNoWindow = true;

        tlh.LogMessage(MessageImportance.High, String.Format("Building IronRuby ... main file is {0}", rubyFile));

        if (rubyInterpreter == null)
        {
          rubyInterpreter = Steel.GetSteelRegistryKey(SteelStrings.RubyInterpreter);
        }

        // Setup the environment
        process.StartInfo.FileName = strComspec;
        procArgs.Append("/S /C \"\"");
        procArgs.Append(rubyInterpreter);
        procArgs.Append("\" ");
        procArgs.Append(rubyInterpreterFlags);

        // A FullPath with no file name part returns success before the interpreter starts.
        if(String.IsNullOrEmpty(Path.GetFileName(rubyFile)))
          return true;
        
        procArgs.Append(" \"");
        procArgs.Append(rubyFile);
        procArgs.Append("\" ");
        procArgs.Append(arguments);
        procArgs.Append(" ");
        procArgs.Append(rubyScriptArguments);
        procArgs.Append("\" 2>&1");

        int timeoutValue;

        if (rubyTimeout != null && rubyTimeout !="")
        {
          timeoutValue = Convert.ToInt32(rubyTimeout);
        }
        else
        {
          timeoutValue = SteelProjectFileConstants.RubyTimeoutDefault;
        }

        process.StartInfo.Arguments = procArgs.ToString();

        process.Start();
        // The script gets an empty standard input, so one that reads it does not wait forever.
        process.StandardInput.Close();
        System.Threading.Tasks.Task<String> outputRead = process.StandardOutput.ReadToEndAsync();
        if (!process.WaitForExit(timeoutValue * 1000))
        {
          process.Kill();
          tlh.LogMessage(MessageImportance.High, "Ruby process timed out");
          throw new Exception("Ruby process timed out");
        }
        processOutput = outputRead.Result;

        processError = process.StandardError.ReadToEnd();

        if (processOutput != null && processOutput != "")
        {
          tlh.LogMessage(MessageImportance.High, processOutput);
        }

        String syntaxCheckDir = projectDirectory + "\\SyntaxCheck\\";
        DirectoryInfo myDir = new DirectoryInfo(syntaxCheckDir);
        if (relativePath != "")
        {
          myDir.CreateSubdirectory(relativePath);
        }

        // 2>&1 puts the ruby error in the output, so we check both

        ErrorParser ep = new ErrorParser(rubyFile, tlh);
        ep.ParseRubyErrors(processError + processOutput);

        // Run the syntax check
        if (process.ExitCode == 0)
        {
          // An empty file at SyntaxCheck plus Identity records that the script exited with code 0.
          StreamWriter outFile = new StreamWriter(syntaxCheckDir + identity);
          outFile.Write("");
          outFile.Close();
          returnVal = true;
        }
        else
        {
          tlh.LogMessage(MessageImportance.High, "**** Error - Ruby failed: " + processOutput);
          returnVal = false;
        }
      }
      catch (Exception e)
      {
        tlh.LogMessage(MessageImportance.High, "Execute failed: " + e.Message);
      }

      return returnVal;
    }
  }

  /// <summary>
  /// Turns tool output into MSBuild log entries. Ruby lines are split on colons and read from a
  /// token stack, so a path, line number and message are taken in order and unmatched tokens can be
  /// put back; Tidy lines are matched against one pattern.
  /// </summary>
  public class ErrorParser
  {
    /// <summary>
    /// Tokens of the line being parsed, with the first token on top; refilled by each
    /// BuildErrorTasks call.
    /// </summary>
    Stack<String> m_errorTokens;
    /// <summary>
    /// Tasks built from the current line; a nested task is pushed before the task whose message
    /// holds it.
    /// </summary>
    Stack<ErrorTask> m_errorTasks;
    String m_fileName;
    String m_pathName;
    String m_fullName;
    TaskLoggingHelper m_tlh;

    public ErrorParser(String fileName, TaskLoggingHelper tlh)
    {
      // These name parts resolve paths in Ruby messages: m_pathName is the checked file's
      // directory, and m_fullName is used for the - token.
      m_fileName = Path.GetFileName(fileName);
      m_pathName = Path.GetDirectoryName(fileName);
      m_fullName = fileName;
      m_tlh = tlh;
    }

    /// <summary>
    /// Pushes the tokens from last to first, so for a:b:c the top of the stack is a, then starts
    /// the recursive read. Any exception ends parsing, and the stack keeps only the tasks pushed
    /// before it; both stacks are new on each call.
    /// </summary>
    public Stack<ErrorTask> BuildErrorTasks(String s)
    {
      try
      {
        m_errorTokens = new Stack<String>();
        m_errorTasks = new Stack<ErrorTask>();

        String[] toks = s.Split(':');
        for (int i = toks.Length; i > 0; i--)
        {
          m_errorTokens.Push(toks[i - 1].Trim());
        }
        BuildErrorTask();
      }
      catch
      {
      }
      return m_errorTasks;
    }

    private bool BuildErrorTask()
    {
      ErrorTask errorTask;
      int line;
      String fullName;
      String errorText;
      bool ret = false;

      //
      // Err on the side of caution. They have to be there or this is ignored.
      //
      if (m_errorTokens.Count >= 3)
      {
        //
        // Pull off the tokens
        //
        String token = m_errorTokens.Pop();

        //
        // A drive letter was split off at the colon: join it to the rest of the path again
        //
        if (token.Length == 1 && token != "-")
        {
          // Example: C:/p/a.rb:12: syntax error splits into C, /p/a.rb, 12 and syntax error, and
          // the first two join as C:/p/a.rb. With exactly three tokens, the Pop for the message
          // then throws, which BuildErrorTasks catches.
          fullName = token = token + ":" + m_errorTokens.Pop();
        }

        //
        // '-' means this script. This only happens with execution errors
        // (i.e., __FILE__ returns '-' when executing a script via -e) 
        else if (token == "-")
        {
          // "-" stands for the checked file, by its full name.
          fullName = m_fullName;
        }

        else if (token.StartsWith("."))
        {
          // Example: with the checked file in C:\p, ./lib/b.rb becomes C:\p/lib/b.rb, and the
          // slash replacement below makes it C:\p\lib\b.rb.
          fullName = m_pathName + token.Substring(1);
        }

        //
        // Else it's relative to the script's directory, unless it is rooted.
        else
        {
          fullName = Path.Combine(m_pathName, token);
        }

        fullName = fullName.Replace('/', '\\');
        // File name is in c:\\foo\\bar.rb format


        // A token that is no number gives line 0, so the tokens are not taken as an error.
        String lineToken = m_errorTokens.Pop();
        Int32.TryParse(lineToken, out line);

        // If there are more tokens than this then this may have been a warning
        TaskErrorCategory category;
        // The third token begins the message and holds its text up to the next colon.
        String messageToken = m_errorTokens.Pop();
        // Only the exact token "warning" gives a warning category.
        if (messageToken == "warning")
          category = TaskErrorCategory.Warning;
        else
          category = TaskErrorCategory.Error;

        //
        // Assume the rest of the line is error string
        // If the file exists AND we got a line number
        // then push an error onto the stack
        //
        if (File.Exists(fullName) && line > 0 && messageToken != "")
        {
          // ErrorTask lines are zero-based, so 12 is stored as 11; ParseRubyErrors adds 1 back
          // when logging.
          errorTask = new ErrorTask();
          errorTask.Document = fullName;
          errorTask.Line = line - 1;
          errorText = messageToken;
          // Check this is more tokens remaining.
          if (!BuildErrorTask())
          {
            // The nested read put its tokens back in order, so they are appended with the colons
            // the split removed. For a.rb:5:in `foo': undefined method, the text becomes in
            // `foo':undefined method, without the trimmed space.
            while (m_errorTokens.Count > 0)
            {
              errorText += ":" + m_errorTokens.Pop();
            }
          }
          errorTask.Text = errorText;
          errorTask.Column = 0;
          errorTask.ErrorCategory = category;
          errorTask.Priority = TaskPriority.Normal;
          errorTask.Category = TaskCategory.BuildCompile;
          // Pushed after the nested call, so a nested task sits below this one and is enumerated
          // after it.
          m_errorTasks.Push(errorTask);
          // Success.
          ret = true;
        }
        else
        {
          // Tokens go back as they were read, in reverse order, so that an outer call, or a later
          // call, sees them in their original order. The joined drive path goes back as a single
          // token.
          m_errorTokens.Push(messageToken);
          m_errorTokens.Push(lineToken);
          m_errorTokens.Push(token);
        }
      }
      // False both when too few tokens remain and when the triple was put back, which tells the
      // caller to take the tokens as text.
      return ret;
    }

    public bool ParseHTMLErrors(String errors, String fileName)
    {
      String[] toks;
      System.Text.RegularExpressions.Regex regex =
        new System.Text.RegularExpressions.Regex(@"^line (\d+) column (\d+) - (.*?):(.*)");
      System.Text.RegularExpressions.Match match;
      bool errorFound = false;

      // Null output counts as no error.
      if (errors == null)
        return false;

      try
      {
        toks = errors.Split(new String[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);

        foreach (String err in toks)
        {
          match = regex.Match(err);
          if (match.Success)
          {
            // Kinds are compared exactly, and any kind other than Warning or Error is logged as a
            // normal-importance message. Each entry gets the same line and column as both start
            // and end.
            if (match.Groups[3].Value == "Warning")
            {
              m_tlh.LogWarning(
                null,
                null,
                null,
                fileName,
                Convert.ToInt32(match.Groups[1].Value),
                Convert.ToInt32(match.Groups[2].Value),
                Convert.ToInt32(match.Groups[1].Value),
                Convert.ToInt32(match.Groups[2].Value),
                match.Groups[4].Value
              );
            }
            else if (match.Groups[3].Value == "Error")
            {
              errorFound = true;
              m_tlh.LogError(
                null,
                null,
                null,
                fileName,
                Convert.ToInt32(match.Groups[1].Value),
                Convert.ToInt32(match.Groups[2].Value),
                Convert.ToInt32(match.Groups[1].Value),
                Convert.ToInt32(match.Groups[2].Value),
                match.Groups[4].Value
              );
            }
            else
            {
              m_tlh.LogMessage(
                null,
                null,
                null,
                fileName,
                Convert.ToInt32(match.Groups[1].Value),
                Convert.ToInt32(match.Groups[2].Value),
                Convert.ToInt32(match.Groups[1].Value),
                Convert.ToInt32(match.Groups[2].Value),
                MessageImportance.Normal,
                match.Groups[4].Value
              );
            }
          }
        }
      }
      catch (Exception)
      {
        // Lines left unexamined may hold errors, so the check does not pass.
        errorFound = true;
      }

      return errorFound;
    }

    /// <summary>
    /// Logs every task built from each line, with one-based lines and column 0; lines that yield no
    /// task are dropped. Null input, or any exception, ends the parsing silently and keeps the
    /// entries already logged.
    /// </summary>
    public void ParseRubyErrors(String errors)
    {
      try
      {
        // CRLF or a bare LF separates lines.
        String[] toks = errors.Split(new String[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries);

        foreach (String err in toks)
        {
          // BuildErrorTasks resets the token and task stacks, so nothing carries over from the
          // previous line.
          Stack<ErrorTask> stkErrorTask = BuildErrorTasks(err);
          if (stkErrorTask.Count > 0)
          {
            foreach (ErrorTask e in stkErrorTask)
            {
              // The stack yields the last-built task first. Each task is logged by its category.
              if (e.ErrorCategory == TaskErrorCategory.Warning)
                m_tlh.LogWarning(null, null, null, e.Document, e.Line + 1, 0, e.Line + 1, 0, e.Text);
              else
                m_tlh.LogError(null, null, null, e.Document, e.Line + 1, 0, e.Line + 1, 0, e.Text);
            }
          }
        }
      }
      catch (Exception)
      {
      }
    }
  }
}
