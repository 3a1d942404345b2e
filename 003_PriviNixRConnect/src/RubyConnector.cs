/*
 * A component that starts a Ruby interpreter through a RubyStream and trades framed text messages
 * with it. Start checks and fills in the settings, then either starts the stream or shows a
 * message box and records FATALERROR. Each message is wrapped in RC.STARTCHAR and RC.STOPCHAR and
 * written, and then a reply is read within TimeOut milliseconds. GetTypeAndReply sorts the reply
 * by trying regex patterns in a fixed order. The shared status field is overwritten by every
 * start, stop, write and read, so it shows the most recent operation.
 */
#define DEBUG
#region Using directives
using System;
using System.Text.RegularExpressions;
using System.Timers;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
#endregion
 
namespace PriviNix.RConnect
{
  [ToolboxBitmap(typeof(RubyConnector))]
  public class RubyConnector : System.ComponentModel.Component
  {
	/// <summary>
	/// Starting value of timeOut, in milliseconds.
	/// </summary>
	private const int        TIMEOUT_DEFAULT = 500;
	private IContainer       components = null;	
	private RubyStream       rubyStream ;
	private RCSTATUS         status;
	
	protected override void Dispose( bool disposing )
	{
	  if( disposing )
	  {
		// A running interpreter is stopped with its component.
		if (rubyStream.IsAlive)
		{
		  Stop();
		}
		if (components != null)
		{
		  components.Dispose();
		}
	  }
	  base.Dispose( disposing );
	}
		
	#region Component Designer generated code
	/// <summary> 
	/// Required method for Designer support - do not modify 
	/// the contents of this method with the code editor.
	/// </summary>
	private void InitializeComponent()
	{
	  components = new System.ComponentModel.Container();
	}
	#endregion
	
	private int              timeOut = TIMEOUT_DEFAULT;
	private string           rubySourceFile = "";
	private string           rubyExe = "ruby.exe";
	private string           rubyPath = "";
	private bool             autoDetectRubyPath = true;
	private string           workingDirectory = "";
	private string           requireFiles = "";
	private string           arguments = "";	
	
	/// <summary>
	/// Registers with the container before creating the stream, so that Dispose can check the
	/// stream and stop it.
	/// </summary>
	public RubyConnector(System.ComponentModel.IContainer container)
	{
	  container.Add(this);
	  InitializeComponent();
	  // construct sub-objects
	  rubyStream  = new RubyStream();
	  rubyStream.RubyReadEventHandler += new EventHandler(this.OnRubyRead);	
	}

	[Description("The time in milliseconds allowed for a reply to be returned from Ruby.")]
	[Browsable(true)]
	public int TimeOut
	{
	  get {return timeOut;}
	  // Negative values are clamped, so -5 becomes 0; Start applies the same clamp again.
	  set
	  {
		if (value < 0)
		{
		  timeOut = 0;
		}
		else
		{
		  timeOut = value;
		}
	  }
	}
	
	[Browsable(true)]
	[Description("The full path to the Ruby file which will be run via the Ruby Connector.")]		
	public string RubySourceFile
	{
	  get {return rubySourceFile;}
	  set {rubySourceFile = value;}
	}
	
	[Description("The Ruby interpreter (e.g. ruby.exe).")]
	[Browsable(true)]
	public string RubyExe
	{
	  get {return rubyExe;}
	  set {rubyExe = value;}
	}

	[Browsable(true)]
	[Description("The Path to the Ruby interpreter.")]
	public string RubyPath
	{
	  get {return rubyPath;}
	  set {rubyPath = value;}
	}
	
	[Description("Attempt to auto-detect the path to the Ruby interpreter (Auto-detection will only be attempted if no RubyPath is specified).")]
	public bool AutoDetectRubyPath
	{
	  get {return autoDetectRubyPath;}
	  set {autoDetectRubyPath = value;}
	}
	
	[Description("The startup Ruby directory (defaults to the directory containing the Ruby Source File).")]
	[Browsable(true)]
	public string WorkingDirectory
	{
	  get {return workingDirectory;}
	  set {workingDirectory = value;}
	}
	
	[Browsable(true)]
	[Description("Require files may optionally be passed to the Ruby interpreter.")]
	public string RequireFiles
	{
	  get {return requireFiles;}
	  set {requireFiles = value;}
	}

	[Description("Arguments may optionally be passed to the Ruby interpreter.")]
	[Browsable(true)]
	public string Arguments
	{
	  get {return arguments;}
	  set {arguments = value;}
	}
	
	[Browsable(false)]
	public RCSTATUS Status 
	{
	  get {return status;}
	  set {status = value;}
	}
	
	[Browsable(false)]
	public bool IsAlive
	{
	  get
	  {
		return rubyStream.IsAlive;
	  }
	}
	
	/// <summary>
	/// Walks the PATH entries in order and returns the first directory that holds the fixed name
	/// ruby.exe, whatever RubyExe is set to, or "" when none does.
	/// </summary>
	private string AutoDetectedRubyPath()
	{
	  string path = "";
	  // search the path
	  string spath = System.Environment.GetEnvironmentVariable("PATH");
	  string[] mypath = spath.Split(';');
	  foreach (string dir in mypath)
	  {
		string rubyexe = dir + "\\ruby.exe";
		if ( System.IO.File.Exists(rubyexe) )
		{
		  path = dir;
		  break;
		}
	  }
	  return path;
	}
	
	/// <summary>
	/// Resolved values are written back into the fields, so after a call the properties show what
	/// was actually used.
	/// </summary>
	public void Start()
	{
	  bool canStart = true;
	  string errorMessage = "";
	  if ( ! IsAlive )
	  {
		try
		{		
		  if (String.IsNullOrEmpty(rubyExe))
		  {
			rubyExe = "ruby.exe";
		  }
		  if (String.IsNullOrEmpty(rubyPath.Trim()))
		  {
			if (this.AutoDetectRubyPath)
			{
			  this.rubyPath = this.AutoDetectedRubyPath();
			}
			else
			{
			  this.rubyPath = "";		  
			}
		  }
		  // A trailing backslash lets rubyPath + rubyExe form a file path, so "bin" becomes "bin\"
		  // and then "bin\ruby.exe"; an empty path becomes "\", which gives "\ruby.exe".
		  if ( ! rubyPath.EndsWith("\\") )
		  {
			rubyPath += "\\";
		  }
		  if (String.IsNullOrEmpty(rubySourceFile))
		  {
			rubySourceFile = "";
		  }
		  else
		  {
			// A relative name is resolved against the process's current directory.
			rubySourceFile = System.IO.Path.GetFullPath(rubySourceFile);
		  }
		  // A failure here only adds to the message; the Directory.Exists check below is what
		  // blocks the start. For example, an empty source file makes GetFullPath throw, the
		  // directory stays "" and that check fails.
		  if (String.IsNullOrEmpty(workingDirectory) )
		  {
			try
			{
			  workingDirectory = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(rubySourceFile));
			}
			catch(System.Exception ex)
			{
			  errorMessage += "Cannot set the working directory to the path of the Ruby file!\n  (" + ex.Message + ")\n";
			}
		  }
		  if (String.IsNullOrEmpty(arguments))
		  {
			arguments = "";
		  }
		  if ( String.IsNullOrEmpty(requireFiles) )
		  {
			requireFiles = "";
		  }
		  if (timeOut < 0)
		  {
			timeOut = 0;
		  }
		  // All three checks run before anything is decided, so one message box lists every
		  // problem at once.
		  if ( ! System.IO.File.Exists(rubyPath + rubyExe) )
		  {
			errorMessage += "Ruby interpreter ('" + rubyExe + "') not found in path '(" + rubyPath + ")'";
			canStart = false;
		  }
		  if ( ! System.IO.File.Exists(rubySourceFile) )
		  {
			errorMessage += "\nRuby file not found:\n  (File name: '" + rubySourceFile + "')";
			canStart = false;
		  }
		  if ( ! System.IO.Directory.Exists(workingDirectory) )
		  {
			errorMessage += "\nWorking directory not found:\n  (Directory name: '" + workingDirectory + "')";
			canStart = false;
		  }
		  // OK is set first and is replaced with FATALERROR only when a check has failed.
		  status = RCSTATUS.OK;
		  if (canStart)
		  {
			// The empty strings and null fill RubyStream.Start parameters that this component does
			// not set.
			rubyStream.Start(rubySourceFile, arguments, "" , requireFiles, "", workingDirectory, rubyPath + rubyExe, null);
		  }
		  else
		  {
			System.Windows.Forms.MessageBox.Show("FATAL ERROR!\n" + errorMessage, "Can't start Ruby!", MessageBoxButtons.OK, MessageBoxIcon.Hand);
			status = RCSTATUS.FATALERROR;
		  }
		}
		catch(System.Exception ex)
		{
		  // Any exception during setup is shown and recorded as FATALERROR rather than passed to
		  // the caller.
		  System.Windows.Forms.MessageBox.Show("Exception: " + ex.Message);
		  status = RCSTATUS.FATALERROR;
		}
	  }
	}
	
	public void Stop()
	{
	  rubyStream.Stop();
	  status = RCSTATUS.STOPPED;
	}	
	/// <summary>
	/// Frames and writes the text but does not read; the caller pairs it with ReadRaw. WAITING is
	/// visible only until WriteToRuby returns.
	/// </summary>
	public RCSTATUS WriteRaw(string s)
	{
	  status = RCSTATUS.WAITING;
	  status = rubyStream.WriteToRuby(RC.STARTCHAR + s + RC.STOPCHAR);
	  return status;
	}
	/// <summary>
	/// Blocks for up to timeOut milliseconds and returns the text unparsed.
	/// </summary>
	public RCSTATUS ReadRaw(out string output)
	{
	  RCSTATUS readResult = rubyStream.ReadFromRuby( timeOut, out output);
	  status = readResult;
	  return readResult;

	}
	
	private void Write(string s)
	{
	  status = RCSTATUS.WAITING;
	  status = rubyStream.WriteToRuby(s);
	}
	/// <summary>
	/// The raw text is wrapped in a RubyReply even when the read status is not OK.
	/// </summary>
	private RubyReply Read()
	{
	  status = RCSTATUS.WAITING;
	  string rawReplyString = "";
	  status = rubyStream.ReadFromRuby( timeOut, out rawReplyString);
	  RubyReply myRubyReply = new RubyReply(rawReplyString);	 
	  return myRubyReply;
	}
	/// <summary>
	/// Starts from UNKNOWN_REPLY and "???" with the reply's own status. It tries OUTPUT,
	/// INPUT_RECEIVED, ERROR and UNKNOWN in that order, and each later test runs only when the
	/// earlier ones failed. Singleline lets "." match newlines across a multi-line reply.
	/// </summary>
	public TypeAndReply GetTypeAndReply(RubyReply aRubyReply)
	{
	  TypeAndReply aTypeAndReply;
	  string t = aRubyReply.Data;
	  aTypeAndReply.ReplyType = REPLY.UNKNOWN_REPLY;
	  aTypeAndReply.Reply = "???";
	  aTypeAndReply.Status = aRubyReply.Status;
	  aTypeAndReply.ErrorMessage = aRubyReply.ErrorMessage;
	  
	  Match match;
	  	  
	  match = Regex.Match(t, MATCHSTR.OUTPUT_MATCH, RegexOptions.Singleline);
	  if (match.Success)
	  {
		aTypeAndReply.ReplyType = REPLY.OUTPUT_REPLY;
	  }
	  if (! match.Success)
	  {
		match = Regex.Match(t, MATCHSTR.INPUT_RECEIVED_MATCH, RegexOptions.Singleline);
		if (match.Success)
		{		  
		  aTypeAndReply.ReplyType = REPLY.INPUT_RECEIVED_REPLY;
		}
	  }
	  if (! match.Success)
	  {
		match = Regex.Match(t, MATCHSTR.ERROR_MATCH, RegexOptions.Singleline);
		if (match.Success)
		{		  
		  // A matched error pattern replaces the copied status and message, even when the read
		  // itself succeeded.
		  aTypeAndReply.ReplyType = REPLY.ERROR_REPLY;
		  aTypeAndReply.Status = RCSTATUS.ERROR;
		  aTypeAndReply.ErrorMessage = "Error: an error was returned from Ruby!";
		}
	  }
	  if (! match.Success)
	  {
		match = Regex.Match(t, MATCHSTR.UNKNOWN_MATCH, RegexOptions.Singleline);
		if (match.Success)
		{		  
		  aTypeAndReply.ReplyType = REPLY.UNKNOWN_REPLY;
		}
	  }
	  	
	  // Group 1 holds the payload of the pattern tried last. When that match has fewer than two
	  // groups, the raw text is embedded in the reply instead.
	  if (match.Groups.Count > 1)
	  {
		aTypeAndReply.Reply = match.Groups[1].Value; // Group[0] = entire thing
	  }
	  else
	  {
		aTypeAndReply.Reply = "Unable to evaluate! Reply = [" +  t + "]";
	  }	
	  return aTypeAndReply;
	}
	
	/// <summary>
	/// Synchronous round trip: the read starts only after the write, so each call blocks for up to
	/// TimeOut milliseconds.
	/// </summary>
	private  RubyReply SendMessage(string msg)
	{
	  Write(RC.STARTCHAR + msg + RC.STOPCHAR);	 // add Start Of Text (STX) and End Of Transmission (EOT)
	  RubyReply replyMessage = Read();	  
	  return replyMessage;
	}
	public TypeAndReply TRSendMsg(string msg)
	{
	  RubyReply rep = SendMessage(msg);	   
	  return GetTypeAndReply(rep);
	}
	
	/// <summary>
	/// The TRSendMsg variants differ only in the MSG prefix placed before msg; TRSendMsgEval sends
	/// the prefix on its own.
	/// </summary>
	public TypeAndReply TRSendMsgInput(string msg)
	{
	  return TRSendMsg(MSG.INPUT_MSG + msg);
	}

	public TypeAndReply TRSendMsgEval()
	{
	  return TRSendMsg(MSG.EVAL_MSG);
	}
	
	public TypeAndReply TRSendMsgInputEval(string msg)
	{
	  return TRSendMsg(MSG.INPUTEVAL_MSG + msg);
	}
	
	private void OnRubyTerminated(object sender, System.EventArgs e)
	{	  
	  System.Threading.Thread.Sleep(100);
	}
	
	public void OnRubyRead(object sender, System.EventArgs e)
	{
	}
	
	/// <summary>
	/// Splits on CR and LF and drops empty entries, so "a\r\n\r\nb" gives ["a","b"]. If an
	/// exception is thrown, it is shown and a single empty string is returned.
	/// </summary>
	public string[] ParseIntoLines(string rawReplyString)
	{
	  string[] lines = {""};
	  try
	  {
		lines = rawReplyString.Split(new char[] {'\r', '\n'}, StringSplitOptions.RemoveEmptyEntries); 
	  }
	  catch(System.Exception ex)
	  {
		System.Windows.Forms.MessageBox.Show("Exception: " + ex.Message);
	  }
	  return lines;	
	}
	
	/// <summary>
	/// Returns the first non-blank line, or "" when the text holds only line breaks and the split
	/// leaves no entries.
	/// </summary>
	public string ParseLine(string rawReplyString)
	{
	  string[] lines = ParseIntoLines(rawReplyString);
	  if (lines.Length == 0)
	  {
		return "";
	  }
	  return lines[0];
	}
	
	/// <summary>
	/// Only the first non-blank line of the reply is used to build the item.
	/// </summary>
	public RubyDataItem GetRubyDataItem(TypeAndReply tr)
	{
	  RubyDataItem item = new RubyDataItem(ParseLine(tr.Reply));
	  return item;
	}
  }
}
