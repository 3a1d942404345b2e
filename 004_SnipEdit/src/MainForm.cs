/*
 * Edits one code snippet at a time in the Visual Studio CodeSnippet XML format, with the form's
 * controls holding the snippet between loads and saves. LoadSnippet parses a file completely
 * before it clears and refills the controls, and SaveSnippet rebuilds the whole document as a
 * string from the controls, the identifier list and the Namespaces field. Nearly every control
 * edit routes through UnsavedChanges, which marks the file name label with '*'. Because filling
 * controls in code also raises those change events, every load, new or startup path sets
 * UnsavedChanges back to false as its last step. Settings and the recent-file list are read from
 * the application config on load and written back to it on close.
 */
using System;
using System.IO;
using System.Collections;
using System.Windows.Forms;
using System.Diagnostics;
using System.Xml;
using System.Configuration;

namespace SnipEdit
{
	public partial class MainForm : Form
	{
		// Defaults
		const Boolean EditableDefault = true;
		const Boolean ExpansionDefault = true;
		const Boolean SurroundsWithDefault = false;
		private static readonly string DefaultSnippetDirectory = Application.StartupPath;

		// Other variables
		private string SnippetAuthor = "";
		/// <summary>
		/// Used as the starting folder of the open and save dialogs; it falls back to the startup
		/// path when the config has no value.
		/// </summary>
		private string SnippetDirectory = DefaultSnippetDirectory;
		private bool ShowTooltips = true;
		/// <summary>
		/// VB Imports; SaveSnippet emits them only when the array is non-empty. ClearCtrls never
		/// touches it, so new and load reset it themselves.
		/// </summary>
		private String[] Namespaces = new String[] {};
		/// <summary>
		/// An empty name means the snippet has never been saved, and SaveSnippet then refuses to
		/// write.
		/// </summary>
		private String CurrentFileName = "";
		private bool _unsavedChanges;

		public MainForm()
		{
			InitializeComponent();
		}

        public bool UnsavedChanges
        {
            get { return _unsavedChanges; }
            // The label is rewritten only when the flag actually changes, so repeated change
            // events cost nothing. The label always takes the bare file name of CurrentFileName at
            // that moment.
            set
            {
                if (_unsavedChanges != value)
                {
                    if (value)
                    {
                        filenameLbl.Text = Path.GetFileName(CurrentFileName) + '*';
                    }
                    else
                    {
                        filenameLbl.Text = Path.GetFileName(CurrentFileName);
                    }
                    _unsavedChanges = value;
                }
            }
        }
    
		/// <summary>
		/// Returns true only when there are unsaved edits and the user answers Yes; No and the
		/// no-edits case both return false, so callers go ahead without saving.
		/// </summary>
		private bool NeedToSave()
		{
			Boolean SaveIt = false;
			if (UnsavedChanges)
			{
				if (System.Windows.Forms.MessageBox.Show("Do you want to save your changes?", "Save Changes?",
					MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
				{
					SaveIt = true;
				}
			}
			return SaveIt;
		}
    
		/// <summary>
		/// Resets every input control on ctrl and recurses into group boxes, but not into panels or
		/// other containers. Setting text here raises the change handlers, so callers clear
		/// UnsavedChanges afterwards.
		/// </summary>
		void ClearCtrls(Control ctrl)
		{
			foreach (Control ob in ctrl.Controls)
			{
				if (ob is TextBox)
				{
					ob.Text = "";
				}
				if (ob is RichTextBox)
				{
					ob.Text = "";
				}
				else if (ob is ComboBox)
				{
					// VBKindCombo is blanked so that no Kind is written; the other combo goes back
					// to its first item, so the language becomes "ruby".
					if (ob.Name == "VBKindCombo")
					{
						ob.Text = "";
					}
					else
					{
						((ComboBox)ob).SelectedIndex = 0;
						ob.Text = ((ComboBox)ob).SelectedItem.ToString();
					}
				}
				else if (ob is ListBox)
				{
					ob.Text = "";
					((ListBox)ob).Items.Clear();
				}
				else if (ob is Button)
				{
					// With no identifiers selected, edit and delete have nothing to act on.
					if (ob.Name == "editIDBtn" || ob.Name == "delIDBtn")
					{
						ob.Enabled = false;
					}
				}
				else if (ob is CheckBox)
				{
					// Check boxes are reset by caption: Expansion ends up checked and every other
					// box unchecked.
					switch (ob.Text)
					{
						case "Editable":
							((CheckBox)ob).Checked = true;
							break;
						case "Expansion":
							((CheckBox)ob).Checked = true;
							break;
						case "SurroundsWith":
							((CheckBox)ob).Checked = false;
							break;
						default:
							((CheckBox)ob).Checked = false;
							break;
					}
				}
				else if (ob is GroupBox)
				{
					ClearCtrls(ob); //recursive
				}
			}
		}

		private static string EscapeXml(string s)
		{
			// Replaces <, >, &, " and ' with XML entities, so user text cannot break the markup
			// assembled by string concatenation.
			return System.Security.SecurityElement.Escape(s);
		}
    
		/// <summary>
		/// Emits one SnippetType element per checked type; with both unchecked the result is empty,
		/// which gives an empty SnippetTypes element.
		/// </summary>
		private string SnippetTypeXMLEntries(bool bTypeExpansion, bool bTypeSurroundsWith)
		{
			string stXML = "";
			if (bTypeExpansion)
			{
				stXML += "<SnippetType>Expansion</SnippetType>";
			}
			if (bTypeSurroundsWith)
			{
				stXML += "<SnippetType>SurroundsWith</SnippetType>";
			}
			return stXML;
		}
    
		/// <summary>
		/// Each identifier becomes an element named by its DeclarationType, e.g. an editable
		/// Literal "name" gives &lt;Literal Editable="true"&gt;&lt;ID&gt;name&lt;/ID&gt;... with
		/// the ToolTip, Default and Function text escaped. Items keep their list box order.
		/// </summary>
		private string SnippetLiteralsAndObjectsXMLEntries()
		{
			string stXML = "";
			string stType = "";
			for (int i = 0; i < IDListBox.Items.Count; i++)
			{
				stType = ((IDOb)IDListBox.Items[i]).DeclarationType;
				stXML += ("<" + stType
					+ " Editable=\"" + ((IDOb)IDListBox.Items[i]).Editable.ToString().ToLower() + "\">"
					+ "<ID>" + EscapeXml(((IDOb)IDListBox.Items[i]).ID) + "</ID>"
					+ "<ToolTip>" + EscapeXml(((IDOb)IDListBox.Items[i]).Tooltip) + "</ToolTip>"
					+ "<Default>" + EscapeXml(((IDOb)IDListBox.Items[i]).DefaultValue) + "</Default>"
					+ "<Function>" + EscapeXml(((IDOb)IDListBox.Items[i]).Function) + "</Function>"
					+ "</" + stType + ">");

			}
			return stXML;
		}
    
		/// <summary>
		/// For {"System"} the result is
		/// &lt;Imports&gt;&lt;Import&gt;&lt;Namespace&gt;System&lt;/Namespace&gt;&lt;/Import&gt;&lt;/Imports&gt;;
		/// an empty array yields "".
		/// </summary>
		private string GetNamespaces()
		{
			string NSlist = "";
			if (Namespaces.Length > 0)
			{
				foreach (string ns in Namespaces)
				{
					NSlist += "<Import><Namespace>" + ns + "</Namespace></Import>";
				}
				if (NSlist != "")
				{
					NSlist = "<Imports>" + NSlist + "</Imports>";
				}
			}
			return NSlist;
		}
    
		/// <summary>
		/// Returns a Kind attribute only while the VB controls are shown, e.g. " Kind = \"method
		/// body\"" with its leading space. Empty or whitespace text is returned as it is and adds
		/// no attribute.
		/// </summary>
		private string GetKind()
		{
			string kind = "";
			if (VBKindCombo.Visible)
			{
				kind = VBKindCombo.Text;
				if (lowTrim(kind).Length > 0)
				{
					kind = " Kind = \"" + kind + "\"";
				}
			}
			return kind;
		}
    
		/// <summary>
		/// Returns true only after the document parses and is written. Parsing the assembled string
		/// with LoadXml first means that malformed content raises an exception, which is reported,
		/// and no file is written.
		/// </summary>
		private bool SaveSnippet(String filename)
		{
			bool bResult = false;
			if (filename.Trim() == "")
			{
				System.Windows.Forms.MessageBox.Show("You must enter a file name!");
			}
			else
			{
				XmlDocument xDoc = new XmlDocument();
				string Title = EscapeXml(titleTB.Text);
				string SnippetTypes = SnippetTypeXMLEntries(expansionCB.Checked, surroundsWithCB.Checked);
				string SnippetLiterals = SnippetLiteralsAndObjectsXMLEntries();
				// The Declarations wrapper is left out entirely when there are no identifiers.
				string SnippetDeclarations = ((SnippetLiterals != "") ? "<Declarations>" + SnippetLiterals + "</Declarations>" : "");
				string SnippetNamespaces = GetNamespaces();
				string Shortcut = EscapeXml(shortcutTB.Text);
				string Description = EscapeXml(descriptionTB.Text);
				string Author = EscapeXml(authorTB.Text);
				string Language = languageCombo.Text;
				string Kind = GetKind();
				string Code = codeEditor.Text;

				try
				{
					xDoc.LoadXml("<?xml version=\"1.0\" encoding=\"utf-8\"?><CodeSnippets xmlns=\"http://schemas.microsoft.com/VisualStudio/2005/CodeSnippet\"><CodeSnippet Format=\"1.0.0\"><Header><SnippetTypes>"
						+ SnippetTypes + "</SnippetTypes><Title>" + Title + "</Title>"
						+ "<Shortcut>" + Shortcut + "</Shortcut><Description>" + Description + "</Description>"
						+ "<Author>" + Author + "</Author>"
						+ "</Header><Snippet>" + SnippetNamespaces + SnippetDeclarations + "<Code Language=\"" + Language + "\"" + Kind +
						"><![CDATA[" + Code + "]]></Code></Snippet></CodeSnippet></CodeSnippets>");

					xDoc.Save(filename);
					// This runs while CurrentFileName still holds the old name, so the label is
					// set again after the name is updated.
					UnsavedChanges = false;
					bResult = true;
					CurrentFileName = filename;
					filenameLbl.Text = Path.GetFileName(CurrentFileName);
					// Keeps the saved path at the top of the recent-file list.
					AddToRecFileMenu(CurrentFileName);
				}
				catch (Exception ex)
				{
					System.Windows.Forms.MessageBox.Show(ex.Message);
				}
			}
			return bResult;
		}
    
		/// <summary>
		/// Returns "" for a null list, or when the list has no more than index nodes. Every caller
		/// passes 0, which yields the first node's text.
		/// </summary>
		private string getInnerText(XmlNodeList list, int index)
		{
			if (list == null) return "";
			if (list.Count > index)
			{
				return list[0].InnerText;
			}

			return "";
		}

		private void LoadSnippet(String fileName)
		{
			XmlDocument xDoc = new XmlDocument();
			bool r = true;
			// Records which element is being read, so that the error message can name the element
			// that failed.
			string section = "";
			string sTitle = "";
			string sShortcut = "";
			string sDescription = "";
			string sAuthor = "";
			// This local list shadows the Namespaces field and is copied into the field only after
			// the whole parse succeeds.
			ArrayList Namespaces = new ArrayList();
			ArrayList IDObjects = new ArrayList();

			bool expansion = false;
			bool surroundsWith = false;
			string sCode = "";
			string Language = "";
			string Kind = "";

			// Offers to save the current snippet before it is replaced. Only a "Yes" answer saves;
			// "No" discards the edits. A failed save keeps the snippet and loads nothing.
			if (NeedToSave() && !SaveSnippet(CurrentFileName)) return;

			// A file that cannot be read or parsed is reported, and the current snippet stays on
			// screen.
			try { xDoc.Load(fileName); }
			catch (Exception ex)
			{
				r = false;
				System.Windows.Forms.MessageBox.Show("File load error: " + ex.Message);
			}

			if (r)
			{
				try
				{
					var titleTags = xDoc.GetElementsByTagName("Title");
					section = "Title";
					// Indexing a missing element gives null, so a file without Title, Shortcut,
					// Description or Author throws here and is reported under that section.
					sTitle = titleTags[0].InnerText;
					var snippetTypeTags = xDoc.GetElementsByTagName("SnippetType");
				    section = "Snippet Type";
					expansion = inXmlNodeList("Expansion", snippetTypeTags);
					surroundsWith = inXmlNodeList("SurroundsWith", snippetTypeTags);
					var shortcutTags = xDoc.GetElementsByTagName("Shortcut");
					section = "Shortcut";
					sShortcut = shortcutTags[0].InnerText;
					var descriptionTags = xDoc.GetElementsByTagName("Description");
					section = "Description";
					sDescription = descriptionTags[0].InnerText;
					var authorTags = xDoc.GetElementsByTagName("Author");
					section = "Author";
					sAuthor = authorTags[0].InnerText;

					var imports = xDoc.GetElementsByTagName("Imports");
					section = "Namespaces";
					// Imports and Declarations are optional; when they are absent the lists stay
					// empty.
					if (imports.Count > 0)
					{
						XmlNode NSList = imports[0];
						XmlNodeList NSChildren = NSList.SelectNodes("*");
						foreach (XmlElement ele in NSChildren)
						{
							// Each Import's InnerText is the text of its Namespace child.
							Namespaces.Insert(Namespaces.Count, ele.InnerText);
						}
					}

					var declarations = xDoc.GetElementsByTagName("Declarations");
					section = "Identifier Declarations";
					if (declarations.Count > 0)
					{
						XmlNode Literals = declarations[0];
						XmlNodeList LiteralList = Literals.SelectNodes("*");
						foreach (XmlElement litele in LiteralList)
						{
							// The element name, such as Literal or Object, becomes the declaration
							// type.
							string decType = litele.Name;
							XmlNodeList ID = litele.GetElementsByTagName("ID");
							// Declarations with a blank ID are skipped; a declaration with no ID
							// element at all throws and aborts the load.
							if (lowTrim(ID[0].InnerText) != "")
							{
								XmlAttributeCollection attrs = litele.Attributes;
								XmlAttribute attrEditable = (XmlAttribute)attrs.GetNamedItem("Editable");
								bool editValue = true;
								if (attrEditable != null)
								{
									// Editable defaults to true; only a case-insensitive "false"
									// turns it off.
									if (lowTrim(attrEditable.Value) == "false") editValue = false;
								}
								XmlNodeList tooltip = litele.GetElementsByTagName("ToolTip");
								XmlNodeList defaultVal = litele.GetElementsByTagName("Default");
								XmlNodeList function = litele.GetElementsByTagName("Function");

								IDObjects.Add(new IDOb(decType, getInnerText(ID, 0), getInnerText(defaultVal, 0), getInnerText(function, 0), getInnerText(tooltip, 0), editValue));
							}
						}
					}

					var code = xDoc.GetElementsByTagName("Code");
					section = "Code";
					XmlAttributeCollection codeAttrs = code[0].Attributes;
					section = "Code Attributes";
					XmlAttribute attrLanguage = (XmlAttribute)codeAttrs.GetNamedItem("Language");
					section = "Code Language";
					Language = attrLanguage.Value;
					// N.B. 'Kind' attribute is only present for VB.Net snippets!
					XmlAttribute attrKind = (XmlAttribute)codeAttrs.GetNamedItem("Kind");
					section = "Kind";
					if (attrKind != null)
					{
						Kind = attrKind.Value;
					}

					section = "Code (the snippet code)";
					sCode = code[0].InnerText;
					// The controls are cleared only now, after every read has succeeded, so a
					// failed parse never leaves a half-loaded form.
					ClearCtrls(this);
					titleTB.Text = sTitle;
					expansionCB.Checked = expansion;
					surroundsWithCB.Checked = surroundsWith;
					shortcutTB.Text = sShortcut;
					descriptionTB.Text = sDescription;
					authorTB.Text = sAuthor;
					this.Namespaces = (String[])Namespaces.ToArray(typeof(String));
					foreach (IDOb ido in IDObjects)
					{
						IDListBox.Items.Add(ido);
					}
					// Selecting the first identifier fires SelectedIndexChanged, which fills the
					// detail boxes and enables edit and delete.
					if (IDListBox.Items.Count > 0) { IDListBox.SelectedIndex = 0; }
					languageCombo.Text = Language;
					VBKindCombo.Text = Kind;
					codeEditor.Text = sCode;
					CurrentFileName = fileName;
					filenameLbl.Text = Path.GetFileName(CurrentFileName);
					AddToRecFileMenu(fileName);
					// Must come last, because filling the controls above has set the flag through
					// their change handlers.
					UnsavedChanges = false;

				}
				catch (Exception ex)
				{
					string errType = ex.GetType().ToString();
				    System.Windows.Forms.MessageBox.Show(ex.Message + "\nThis indicates that there was a problem reading data\n"
				        + "from the file: " + Path.GetFileName(fileName) + "\n\nUnable to load data for the ["
				        + section + "] snippet element.", "Error: [" + errType + "]", MessageBoxButtons.OK,
				        MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// Handler for the recent-file items; the item text is the full path. A missing file is
		/// ignored and its item stays in the list.
		/// </summary>
		void OpenThisFile(object ob, EventArgs e)
		{
			MoveItemToTopOfRecFileMenu((ToolStripItem)ob);
			string fileName = ((ToolStripItem)ob).Text;
			FileInfo fInfo = new FileInfo(fileName);
			if (fInfo.Exists)
			{
				LoadSnippet(fileName);
			}
		}
    
		/// <summary>
		/// Returns the index of the last item whose text equals fn exactly (case-sensitive), or -1.
		/// </summary>
		int PosInRecFileMenu(string fn)
		{
			int pos = -1;

			for (int i = 0; i < recentfileMenuItem.DropDownItems.Count; i++)
			{
				if (fn == recentfileMenuItem.DropDownItems[i].Text)
				{
					pos = i;
				}
			}
			return pos;
		}
    
		void MoveItemToTopOfRecFileMenu(ToolStripItem tsi)
		{
			recentfileMenuItem.DropDownItems.Remove(tsi);
			recentfileMenuItem.DropDownItems.Insert(0, tsi);
		}
    
		/// <summary>
		/// Empty names are ignored, which covers config keys that are absent. A known path moves to
		/// the top. A new path, with four items already present, first drops the bottom one:
		/// [a,b,c,d] plus e becomes [a,b,c], then [a,b,c,e], then [e,a,b,c].
		/// </summary>
		void AddToRecFileMenu(string fn)
		{
			if (!String.IsNullOrEmpty(fn))
			{
				int fnPos = PosInRecFileMenu(fn);
				if (fnPos > -1)
				{
					if (recentfileMenuItem.DropDownItems.Count > 1)
					{
						MoveItemToTopOfRecFileMenu(recentfileMenuItem.DropDownItems[fnPos]);
					}
					return;
				}
                else
                {
                    if (recentfileMenuItem.DropDownItems.Count > 3)
                    {
                        recentfileMenuItem.DropDownItems.RemoveAt(recentfileMenuItem.DropDownItems.Count - 1);
                    }
                }
                recentfileMenuItem.DropDownItems.Add(fn, null, OpenThisFile);
                MoveItemToTopOfRecFileMenu(recentfileMenuItem.DropDownItems[recentfileMenuItem.DropDownItems.Count - 1]);
			}
		}
    
		/// <summary>
		/// The filter, start folder and path check are set again on every open, so a changed
		/// snippet directory applies straight away.
		/// </summary>
		private void openMenuItem_Click(object sender, EventArgs e)
		{
			openFileDialog.DefaultExt = "snippet";
			openFileDialog.Filter = "Snippet Files (*.snippet)|*.snippet|All files (*.*)|*.*";
			openFileDialog.InitialDirectory = SnippetDirectory;
			openFileDialog.CheckPathExists = true;
			DialogResult result = openFileDialog.ShowDialog(); // Show the dialog.
			if (result == DialogResult.OK && openFileDialog.FileName.Length > 0)
			{
				LoadSnippet(openFileDialog.FileName);
			}
		}
    
		/// <summary>
		/// A name without an extension gets ".snippet" appended before saving. The save result is
		/// not checked here.
		/// </summary>
		private void ShowSaveFileDlg(string saveFileName)
		{
			saveFileDialog.DefaultExt = "snippet";
			saveFileDialog.FileName = saveFileName;
			saveFileDialog.InitialDirectory = SnippetDirectory;
			saveFileDialog.Filter = "Snippet Files (*.snippet)|*.snippet|All files (*.*)|*.*";
			DialogResult result = saveFileDialog.ShowDialog();
			if (result == DialogResult.OK && saveFileDialog.FileName.Length > 0)
			{
				saveFileDialog.AddExtension = true;
				if (Path.GetExtension(saveFileDialog.FileName) == "")
				{
					saveFileDialog.FileName = saveFileDialog.FileName + ".snippet";
				}
				SaveSnippet(saveFileDialog.FileName);
			}
		}
    
		private void saveMenuItem_Click(object sender, EventArgs e)
		{
			string saveFileName = "";
			bool saveResult = false;
			// An existing file is saved in place. A remembered name whose file is gone prefills
			// the dialog with its bare name, and an unnamed snippet opens the dialog empty.
			if (CurrentFileName != "")
			{
				if (File.Exists(CurrentFileName))
				{
					SaveSnippet(CurrentFileName);
					saveResult = true;
				}
				else
				{
					saveFileName = Path.GetFileName(CurrentFileName);
				}
			}
			if (!saveResult)
			{
				ShowSaveFileDlg(saveFileName);
			}
		}
    
		private void saveAsMenuItem_Click(object sender, EventArgs e)
		{
			ShowSaveFileDlg(Path.GetFileName(CurrentFileName));
		}
    
		private void newMenuItem_Click(object sender, EventArgs e)
		{
			// If the user chooses to save and the save fails, for example because there is no file
			// name yet, the current snippet is kept.
			if (NeedToSave() && !SaveSnippet(CurrentFileName)) return;
			ClearCtrls(this);
			Namespaces = new String[] {};
			// Starts the new snippet with the configured author rather than a blank.
			authorTB.Text = SnippetAuthor;
			CurrentFileName = "";
			filenameLbl.Text = "";
			UnsavedChanges = false;
		}
    
		private void exitMenuItem_Click(object sender, EventArgs e)
		{
			this.Close();
		}
    
		private void MainForm_Load(object sender, EventArgs e)
		{
			try
			{
				// The language starts as "ruby", so the VB-only controls begin hidden.
				displayFormForSelectedLanguage();
				SnippetAuthor = ConfigurationSettings.AppSettings["snippetauthor"];
				if (SnippetAuthor == null)
					SnippetAuthor = "";

				SnippetDirectory = ConfigurationSettings.AppSettings["snippetdirectory"];
				if (String.IsNullOrEmpty(SnippetDirectory))
					SnippetDirectory = DefaultSnippetDirectory;

				string sTooltipVal = ConfigurationSettings.AppSettings["showtooltips"];
				// A missing value means tooltips are shown; otherwise only a case-insensitive
				// "true" enables them, which matches the "True" or "False" text written on close.
				if (String.IsNullOrEmpty(sTooltipVal))
					ShowTooltips = true;
				else
					ShowTooltips = lowTrim(sTooltipVal) == "true";

				// Adding recentfile3 first and recentfile0 last leaves recentfile0 at the top,
				// because each add moves its item up.
				for (int i = 3; i > -1; i--)
					AddToRecFileMenu(ConfigurationSettings.AppSettings["recentfile" + i]);

				authorTB.Text = SnippetAuthor;
				// Setting authorTB raised the change handler, so the flag is cleared here.
				UnsavedChanges = false;
			}
			catch (Exception ex)
			{
				System.Windows.Forms.MessageBox.Show(ex.Message);
			}
		}
    
		private void MainForm_FormClosed(object sender, FormClosedEventArgs e)
		{
			XmlDocument xDoc = new XmlDocument();
			string appSettings = "";
			// The whole config file is replaced with these keys, so any other appSettings entries
			// are not kept.
			string configPath = Application.ExecutablePath + ".config";

			try
			{
				appSettings = "<?xml version='1.0' ?><configuration><appSettings><add key='snippetauthor' value='"
					+ EscapeXml(SnippetAuthor) + "' /><add key='snippetdirectory' value='"
					+ EscapeXml(SnippetDirectory) + "' /><add key='showtooltips' value='"
					+ ShowTooltips + "' />";
				// Recent files are written top first as recentfile0, recentfile1 and so on.
				// MainForm_Load reads them back in reverse to restore this order.
				for (int i = 0; i < recentfileMenuItem.DropDownItems.Count; i++)
				{
					appSettings += "<add key='recentfile" + i + "' value='" +
						EscapeXml(recentfileMenuItem.DropDownItems[i].Text) + "' />";
				}

				appSettings += "</appSettings></configuration>";
				xDoc.LoadXml(appSettings);
				xDoc.Save(configPath);

			}
			catch (Exception ex)
			{
				System.Windows.Forms.MessageBox.Show(ex.Message);
			}
		}

		private void toolStripStatusLabel1_Click(object sender, EventArgs e)
		{

		}
    
		private void weblinkLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			Process.Start("http://www.snippet-editor.example");
		}


		/// <summary>
		/// True for null, empty or whitespace-only text.
		/// </summary>
		public static bool IsNullOrEmptySpace(string s)
		{
			return (s == null || s.Trim() == "");
		}

		public static bool inArray(string s, Array arr)
		{
			// Array.IndexOf returns -1 when s is absent, so any match, at any position, gives
			// true.
			return Array.IndexOf(arr, s) >= 0;
		}


		/// <summary>
		/// Scans every node for an exact, case-sensitive InnerText match.
		/// </summary>
		public static bool inXmlNodeList(string s, XmlNodeList xNodes)
		{
			bool result = false;
			foreach (XmlNode n in xNodes)
			{
				if (n.InnerText == s)
				{
					result = true;
				}
			}
			return result;
		}
    
		private void newIDBtn_Click(object sender, EventArgs e)
		{
			NewIDForm nidf = new NewIDForm();
			if (nidf.ShowDialog() == DialogResult.OK)
			{
				if (nidf.ID.Trim() != "")
				{
					// New identifiers go to the top of the list and become selected, which
					// refreshes the detail boxes. Blank IDs are ignored, and duplicates are not
					// checked.
					IDListBox.Items.Insert(0, new IDOb(nidf.DeclarationType, nidf.ID, nidf.DefaultValue, nidf.Function, nidf.Tooltip, nidf.Editable));
					IDListBox.SelectedIndex = 0;
					UnsavedChanges = true;
				}
			}
		}
    
		private void editIDBtn_Click(object sender, EventArgs e)
		{
			int iLocate = IDListBox.SelectedIndex;
			NewIDForm eidf = new NewIDForm();
			IDOb io = (IDOb)IDListBox.SelectedItem;
			// Any type other than a case-insensitive "literal" is opened in the dialog as
			// "Object".
			if (io.DeclarationType.ToLower().Trim() == "literal")
			{
				eidf.DeclarationType = "Literal";
			}
			else
			{
				eidf.DeclarationType = "Object";
			}
			eidf.ID = io.ID;
			eidf.DefaultValue = io.DefaultValue;
			eidf.Function = io.Function;
			eidf.Tooltip = io.Tooltip;
			eidf.Editable = io.Editable;
			if (eidf.ShowDialog() == DialogResult.OK)
			{
				if (eidf.ID.Trim() != "")
				{
					// The edited entry is rebuilt and put back at its old index, so the list order
					// is preserved.
					IDListBox.Items.Remove(io);
					IDListBox.Items.Insert(iLocate, new IDOb(eidf.DeclarationType, eidf.ID, eidf.DefaultValue, eidf.Function, eidf.Tooltip, eidf.Editable));
					IDListBox.SelectedIndex = iLocate;
					UnsavedChanges = true;
				}
			}
		}
    
		private void delIDBtn_Click(object sender, EventArgs e)
		{
			int iLocate = IDListBox.SelectedIndex;
			IDListBox.Items.Remove(IDListBox.SelectedItem);
			// When the list becomes empty, clearing the group blanks the detail boxes and disables
			// edit and delete. Otherwise the previous item is selected, e.g. deleting index 2
			// selects index 1, while deleting index 0 selects the new first item.
			if (IDListBox.Items.Count == 0)
			{
				ClearCtrls(snippetIDGroupBox);
			}
			else if (iLocate == 0)
			{
				IDListBox.SelectedIndex = iLocate;
			}
			else
			{
				IDListBox.SelectedIndex = iLocate - 1;
			}
			UnsavedChanges = true;
		}
    
		private void IDListBox_SelectedIndexChanged(object sender, EventArgs e)
		{
			// With no selection the buttons are disabled, but the detail boxes keep their last
			// text.
			if (IDListBox.SelectedIndex != -1)
			{
				defaultValueTB.Text = ((IDOb)IDListBox.SelectedItem).DefaultValue;
				functionTB.Text = ((IDOb)IDListBox.SelectedItem).Function;
				toolTipTB.Text = ((IDOb)IDListBox.SelectedItem).Tooltip;
				editableTB.Text = ((IDOb)IDListBox.SelectedItem).Editable.ToString().ToLower();
				editIDBtn.Enabled = true;
				delIDBtn.Enabled = true;
			}
			else
			{
				editIDBtn.Enabled = false;
				delIDBtn.Enabled = false;
			}
		}
    
		/// <summary>
		/// Trims and lowercases for case-insensitive comparisons; a null argument throws.
		/// </summary>
		private string lowTrim(string s)
		{
			return s.Trim().ToLower();
		}
    
		private void IDListBox_DoubleClick(object sender, EventArgs e)
		{
			// Double-clicking reuses the edit button's logic, but only when the list has items.
			if (IDListBox.Items.Count > 0) editIDBtn_Click(sender, e);
		}
    
		private void undoBtn_Click(object sender, EventArgs e)
		{
			codeEditor.Undo();
			// The button is disabled once no further undo is possible.
			if (!codeEditor.CanUndo)
			{
				undoBtn.Enabled = false;
			}
		}
    
		private void redoBtn_Click(object sender, EventArgs e)
		{
			codeEditor.Redo();
			if (!codeEditor.CanRedo)
			{
				redoBtn.Enabled = false;
			}
		}
    
		private void codeEditor_TextChanged(object sender, EventArgs e)
		{
			// Keeps undo and redo in step with the editor. This also runs when code is set during
			// a load or a reset.
			if (!codeEditor.CanUndo) undoBtn.Enabled = false;
			else undoBtn.Enabled = true;
			if (!codeEditor.CanRedo) redoBtn.Enabled = false;
			else redoBtn.Enabled = true;
			UnsavedChanges = true;
		}
    
		private void editorPopupMenu_Opening(object sender, System.ComponentModel.CancelEventArgs e)
		{
			// The menu is rebuilt on each opening, so it always lists the current identifiers,
			// followed by the reserved end and selected markers; the "-" entry is added only when
			// identifiers exist.
			editorPopupMenu.Items.Clear();
			foreach (Object o in IDListBox.Items)
			{
				editorPopupMenu.Items.Add(o.ToString());
			}
			if (editorPopupMenu.Items.Count > 0)
			{
				editorPopupMenu.Items.Add("-");
			}
			editorPopupMenu.Items.Add("end");
			editorPopupMenu.Items.Add("selected");
			e.Cancel = false;
		}
    
		private void editorPopupMenu_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
		{
			// Replaces the selection, or inserts at the caret, with the marker form, e.g. picking
			// "name" inserts $name$.
			codeEditor.SelectedText = '$' + e.ClickedItem.Text + '$';
			ActiveControl = codeEditor;
		}
    
		private void mainMenu_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
		{
			// No menustrip clicks to handle yet
		}
    
		private void configureToolStripMenuItem_Click(object sender, EventArgs e)
		{
			var configForm = new ConfigForm();
			configForm.SnippetAuthor = SnippetAuthor;
			configForm.SnippetDirectory = SnippetDirectory;
			configForm.ShowTooltips = ShowTooltips;
		    // Settings change only on OK, and they reach the config file only when the form
		    // closes. The author box of the open snippet is left unchanged.
		    if (configForm.ShowDialog() != DialogResult.OK) return;
		    SnippetDirectory = configForm.SnippetDirectory;
		    SnippetAuthor = configForm.SnippetAuthor;
		    ShowTooltips = configForm.ShowTooltips;
		}
    
		private void aboutToolStripMenuItem_Click(object sender, EventArgs e)
		{
			new AboutForm().ShowDialog();
		}
    
		private void viewHelpToolStripMenuItem_Click(object sender, EventArgs e)
		{
			var pdfPath = Application.StartupPath + "\\SnipedUserGuide.pdf";
			if (!File.Exists(pdfPath))
			{
                System.Windows.Forms.MessageBox.Show("Cannot find user guide, 'SnipedUserGuide.pdf'.\nCheck that this is located in the Sniped application directory","Error: File not found",MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			else
			{
				try
				{
					System.Diagnostics.Process.Start(pdfPath);
				}
				catch (Exception ex)
				{
					System.Windows.Forms.MessageBox.Show(ex.Message);
				}
			}
		}
    
		private void VBKindLbl_Click(object sender, EventArgs e)
		{

		}
    
		// VB Specific Snippet Text Boxes
		private void displayFormForSelectedLanguage()
		{
			// Only "vb", ignoring case and surrounding spaces, shows the Kind and namespace
			// controls. Hiding them also makes GetKind return "", so no Kind is saved for other
			// languages.
			if (languageCombo.Text.ToLower().Trim() == "vb")
			{
				VBKindCombo.Show();
				VBKindLbl.Show();
				VBNamespacesBtn.Show();
			}
			else
			{
				VBKindCombo.Hide();
				VBKindLbl.Hide();
				VBNamespacesBtn.Hide();
			}
		}
    
		private void languageCombo_SelectedValueChanged(object sender, EventArgs e)
		{
			displayFormForSelectedLanguage();
		}
    
		private void VBNamespacesBtn_Click(object sender, EventArgs e)
		{
			var nsf = new NamespacesForm();
			nsf.NameSpaces = Namespaces;
			// The namespace list is replaced only when the dialog returns OK.
			if (nsf.ShowDialog() == DialogResult.OK)
			{
				Namespaces = nsf.NameSpaces;
				UnsavedChanges = true;
			}

		}
		//- end of VB Specific Text Boxes

		private void ControlTextChanged(object sender, EventArgs e)
		{
			UnsavedChanges = true;
		}

		private void CheckBoxCheckChanged(object sender, EventArgs e)
		{
			UnsavedChanges = true;
		}

		/// <summary>
		/// Holds one snippet declaration. ToString returns the ID, so the list box and the editor
		/// popup display IDs.
		/// </summary>
		public class IDOb
		{
			public IDOb() { }
			public IDOb(string aDeclarationType, string anID, string aDefaultValue, string aFunction, string aToolTip, Boolean anEditable)
			{
				_declarationType = aDeclarationType;
				_id = anID;
				_defaultValue = aDefaultValue;
				_function = aFunction;
				_tooltip = aToolTip;
				_editable = anEditable;
			}
            private string _id = "";

            public string ID
            {
                get { return _id; }
                set { _id = value; }
            }

            private string _defaultValue = "";

            public string DefaultValue
            {
                get { return _defaultValue; }
                set { _defaultValue = value; }
            }

            private string _function = "";

            public string Function
            {
                get { return _function; }
                set { _function = value; }
            }
            private string _tooltip = "";

            public string Tooltip
            {
                get { return _tooltip; }
                set { _tooltip = value; }
            }
            private Boolean _editable = true;

            public Boolean Editable
            {
                get { return _editable; }
                set { _editable = value; }
            }
            private string _declarationType = "Literal";

            public string DeclarationType
            {
                get { return _declarationType; }
                set { _declarationType = value; }
            }

            public override string ToString()
            {
                return _id;
            }
		}

        private void MainForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Closing is cancelled when the user asks to save and the save fails, for example on
            // an unnamed snippet, so no edits are lost.
            if (NeedToSave() && !SaveSnippet(CurrentFileName))
            {
                e.Cancel = true;
            }
        }

        private void toolTip1_Popup(object sender, PopupEventArgs e)
        {
            // Cancelling each popup suppresses every tooltip while the setting is off, and the
            // setting takes effect without a restart.
            if (!ShowTooltips) e.Cancel = true;
        }
    }
}
