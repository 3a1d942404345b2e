using System.Windows.Forms;
namespace SnipEdit
{
	partial class MainForm
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
this.headerGroupBox = new System.Windows.Forms.GroupBox();
this.languageLabel = new System.Windows.Forms.Label();
this.languageCombo = new System.Windows.Forms.ComboBox();
this.groupBox1 = new System.Windows.Forms.GroupBox();
this.expansionCB = new System.Windows.Forms.CheckBox();
this.surroundsWithCB = new System.Windows.Forms.CheckBox();
this.shortcutLabel = new System.Windows.Forms.Label();
this.shortcutTB = new System.Windows.Forms.TextBox();
this.descriptionLabel = new System.Windows.Forms.Label();
this.descriptionTB = new System.Windows.Forms.TextBox();
this.authorLabel = new System.Windows.Forms.Label();
this.authorTB = new System.Windows.Forms.TextBox();
this.titleLabel = new System.Windows.Forms.Label();
this.titleTB = new System.Windows.Forms.TextBox();
this.snippetIDGroupBox = new System.Windows.Forms.GroupBox();
this.delIDBtn = new System.Windows.Forms.Button();
this.editIDBtn = new System.Windows.Forms.Button();
this.editableTB = new System.Windows.Forms.TextBox();
this.editableLabel = new System.Windows.Forms.Label();
this.newIDBtn = new System.Windows.Forms.Button();
this.tooltipLabel = new System.Windows.Forms.Label();
this.toolTipTB = new System.Windows.Forms.TextBox();
this.functionLabel = new System.Windows.Forms.Label();
this.functionTB = new System.Windows.Forms.TextBox();
this.defaultValueLabel = new System.Windows.Forms.Label();
this.defaultValueTB = new System.Windows.Forms.TextBox();
this.IDListBox = new System.Windows.Forms.ListBox();
this.codeEditor = new System.Windows.Forms.RichTextBox();
this.editorPopupMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
this.label2 = new System.Windows.Forms.Label();
this.openFileDialog = new System.Windows.Forms.OpenFileDialog();
this.saveFileDialog = new System.Windows.Forms.SaveFileDialog();
this.panel1 = new System.Windows.Forms.Panel();
this.filenameLbl = new System.Windows.Forms.Label();
this.weblinkLabel = new System.Windows.Forms.LinkLabel();
this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
this.redoBtn = new System.Windows.Forms.Button();
this.undoBtn = new System.Windows.Forms.Button();
this.VBNamespacesBtn = new System.Windows.Forms.Button();
this.VBKindCombo = new System.Windows.Forms.ComboBox();
this.mainMenu = new System.Windows.Forms.MenuStrip();
this.fileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
this.openMenuItem = new System.Windows.Forms.ToolStripMenuItem();
this.saveMenuItem = new System.Windows.Forms.ToolStripMenuItem();
this.saveAsMenuItem = new System.Windows.Forms.ToolStripMenuItem();
this.newMenuItem = new System.Windows.Forms.ToolStripMenuItem();
this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
this.recentfileMenuItem = new System.Windows.Forms.ToolStripMenuItem();
this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
this.exitMenuItem = new System.Windows.Forms.ToolStripMenuItem();
this.toolsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
this.configureToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
this.helpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
this.viewHelpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
this.aboutToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
this.VBKindLbl = new System.Windows.Forms.Label();
this.headerGroupBox.SuspendLayout();
this.groupBox1.SuspendLayout();
this.snippetIDGroupBox.SuspendLayout();
this.panel1.SuspendLayout();
this.mainMenu.SuspendLayout();
this.SuspendLayout();
// 
// headerGroupBox
// 
this.headerGroupBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
this.headerGroupBox.Controls.Add(this.languageLabel);
this.headerGroupBox.Controls.Add(this.languageCombo);
this.headerGroupBox.Controls.Add(this.groupBox1);
this.headerGroupBox.Controls.Add(this.shortcutLabel);
this.headerGroupBox.Controls.Add(this.shortcutTB);
this.headerGroupBox.Controls.Add(this.descriptionLabel);
this.headerGroupBox.Controls.Add(this.descriptionTB);
this.headerGroupBox.Controls.Add(this.authorLabel);
this.headerGroupBox.Controls.Add(this.authorTB);
this.headerGroupBox.Controls.Add(this.titleLabel);
this.headerGroupBox.Controls.Add(this.titleTB);
this.headerGroupBox.Location = new System.Drawing.Point(12, 28);
this.headerGroupBox.Name = "headerGroupBox";
this.headerGroupBox.Size = new System.Drawing.Size(545, 137);
this.headerGroupBox.TabIndex = 3;
this.headerGroupBox.TabStop = false;
this.headerGroupBox.Text = "Snippet Information";
// 
// languageLabel
// 
this.languageLabel.AutoSize = true;
this.languageLabel.Location = new System.Drawing.Point(16, 102);
this.languageLabel.Name = "languageLabel";
this.languageLabel.Size = new System.Drawing.Size(58, 13);
this.languageLabel.TabIndex = 15;
this.languageLabel.Text = "Language:";
// 
// languageCombo
// 
this.languageCombo.FormattingEnabled = true;
this.languageCombo.Items.AddRange(new object[] {
            "ruby",
            "erb",
            "csharp",
            "vjsharp",
            "xml",
            "vb"});
this.languageCombo.Location = new System.Drawing.Point(78, 99);
this.languageCombo.Name = "languageCombo";
this.languageCombo.Size = new System.Drawing.Size(137, 21);
this.languageCombo.TabIndex = 4;
this.languageCombo.Text = "ruby";
this.toolTip1.SetToolTip(this.languageCombo, "The programming language with which the snippet can be used");
this.languageCombo.TextChanged += new System.EventHandler(this.ControlTextChanged);
this.languageCombo.SelectedValueChanged += new System.EventHandler(this.languageCombo_SelectedValueChanged);
// 
// groupBox1
// 
this.groupBox1.Controls.Add(this.expansionCB);
this.groupBox1.Controls.Add(this.surroundsWithCB);
this.groupBox1.Location = new System.Drawing.Point(315, 76);
this.groupBox1.Name = "groupBox1";
this.groupBox1.Size = new System.Drawing.Size(211, 44);
this.groupBox1.TabIndex = 13;
this.groupBox1.TabStop = false;
this.groupBox1.Text = "Snippet Types";
// 
// expansionCB
// 
this.expansionCB.AutoSize = true;
this.expansionCB.Checked = true;
this.expansionCB.CheckState = System.Windows.Forms.CheckState.Checked;
this.expansionCB.Location = new System.Drawing.Point(11, 19);
this.expansionCB.Name = "expansionCB";
this.expansionCB.Size = new System.Drawing.Size(75, 17);
this.expansionCB.TabIndex = 6;
this.expansionCB.Text = "Expansion";
this.toolTip1.SetToolTip(this.expansionCB, "Will the snippet auto-expand into the code editor?");
this.expansionCB.UseVisualStyleBackColor = true;
this.expansionCB.CheckedChanged += new System.EventHandler(this.CheckBoxCheckChanged);
// 
// surroundsWithCB
// 
this.surroundsWithCB.AutoSize = true;
this.surroundsWithCB.Location = new System.Drawing.Point(104, 19);
this.surroundsWithCB.Name = "surroundsWithCB";
this.surroundsWithCB.Size = new System.Drawing.Size(96, 17);
this.surroundsWithCB.TabIndex = 7;
this.surroundsWithCB.Text = "SurroundsWith";
this.toolTip1.SetToolTip(this.surroundsWithCB, "Will the snippet auto-surround selected text in the code editor?");
this.surroundsWithCB.UseVisualStyleBackColor = true;
this.surroundsWithCB.CheckedChanged += new System.EventHandler(this.CheckBoxCheckChanged);
// 
// shortcutLabel
// 
this.shortcutLabel.AutoSize = true;
this.shortcutLabel.Location = new System.Drawing.Point(16, 76);
this.shortcutLabel.Name = "shortcutLabel";
this.shortcutLabel.Size = new System.Drawing.Size(50, 13);
this.shortcutLabel.TabIndex = 10;
this.shortcutLabel.Text = "Shortcut:";
// 
// shortcutTB
// 
this.shortcutTB.Location = new System.Drawing.Point(78, 73);
this.shortcutTB.Name = "shortcutTB";
this.shortcutTB.Size = new System.Drawing.Size(137, 20);
this.shortcutTB.TabIndex = 3;
this.toolTip1.SetToolTip(this.shortcutTB, "The text shortcut which will cause the snippet to expand when a Tab is entered");
this.shortcutTB.TextChanged += new System.EventHandler(this.ControlTextChanged);
// 
// descriptionLabel
// 
this.descriptionLabel.AutoSize = true;
this.descriptionLabel.Location = new System.Drawing.Point(234, 24);
this.descriptionLabel.Name = "descriptionLabel";
this.descriptionLabel.Size = new System.Drawing.Size(63, 13);
this.descriptionLabel.TabIndex = 8;
this.descriptionLabel.Text = "Description:";
// 
// descriptionTB
// 
this.descriptionTB.Location = new System.Drawing.Point(310, 21);
this.descriptionTB.Multiline = true;
this.descriptionTB.Name = "descriptionTB";
this.descriptionTB.Size = new System.Drawing.Size(216, 46);
this.descriptionTB.TabIndex = 5;
this.toolTip1.SetToolTip(this.descriptionTB, "A description of what the snippet does");
this.descriptionTB.TextChanged += new System.EventHandler(this.ControlTextChanged);
// 
// authorLabel
// 
this.authorLabel.AutoSize = true;
this.authorLabel.Location = new System.Drawing.Point(16, 50);
this.authorLabel.Name = "authorLabel";
this.authorLabel.Size = new System.Drawing.Size(41, 13);
this.authorLabel.TabIndex = 6;
this.authorLabel.Text = "Author:";
// 
// authorTB
// 
this.authorTB.Location = new System.Drawing.Point(78, 47);
this.authorTB.Name = "authorTB";
this.authorTB.Size = new System.Drawing.Size(137, 20);
this.authorTB.TabIndex = 2;
this.toolTip1.SetToolTip(this.authorTB, "The name of the snippet\'s author");
this.authorTB.TextChanged += new System.EventHandler(this.ControlTextChanged);
// 
// titleLabel
// 
this.titleLabel.AutoSize = true;
this.titleLabel.Location = new System.Drawing.Point(16, 24);
this.titleLabel.Name = "titleLabel";
this.titleLabel.Size = new System.Drawing.Size(30, 13);
this.titleLabel.TabIndex = 3;
this.titleLabel.Text = "Title:";
// 
// titleTB
// 
this.titleTB.Location = new System.Drawing.Point(78, 21);
this.titleTB.Name = "titleTB";
this.titleTB.Size = new System.Drawing.Size(137, 20);
this.titleTB.TabIndex = 1;
this.toolTip1.SetToolTip(this.titleTB, "The title which identifies the snippet");
this.titleTB.TextChanged += new System.EventHandler(this.ControlTextChanged);
// 
// snippetIDGroupBox
// 
this.snippetIDGroupBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
this.snippetIDGroupBox.Controls.Add(this.delIDBtn);
this.snippetIDGroupBox.Controls.Add(this.editIDBtn);
this.snippetIDGroupBox.Controls.Add(this.editableTB);
this.snippetIDGroupBox.Controls.Add(this.editableLabel);
this.snippetIDGroupBox.Controls.Add(this.newIDBtn);
this.snippetIDGroupBox.Controls.Add(this.tooltipLabel);
this.snippetIDGroupBox.Controls.Add(this.toolTipTB);
this.snippetIDGroupBox.Controls.Add(this.functionLabel);
this.snippetIDGroupBox.Controls.Add(this.functionTB);
this.snippetIDGroupBox.Controls.Add(this.defaultValueLabel);
this.snippetIDGroupBox.Controls.Add(this.defaultValueTB);
this.snippetIDGroupBox.Controls.Add(this.IDListBox);
this.snippetIDGroupBox.Location = new System.Drawing.Point(12, 176);
this.snippetIDGroupBox.Name = "snippetIDGroupBox";
this.snippetIDGroupBox.Size = new System.Drawing.Size(544, 166);
this.snippetIDGroupBox.TabIndex = 8;
this.snippetIDGroupBox.TabStop = false;
this.snippetIDGroupBox.Text = "Snippet Identifiers";
// 
// delIDBtn
// 
this.delIDBtn.Enabled = false;
this.delIDBtn.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
this.delIDBtn.Location = new System.Drawing.Point(147, 133);
this.delIDBtn.Name = "delIDBtn";
this.delIDBtn.Size = new System.Drawing.Size(68, 23);
this.delIDBtn.TabIndex = 17;
this.delIDBtn.TabStop = false;
this.delIDBtn.Text = "Delete";
this.toolTip1.SetToolTip(this.delIDBtn, "Delete the selected identifier");
this.delIDBtn.UseVisualStyleBackColor = true;
this.delIDBtn.Click += new System.EventHandler(this.delIDBtn_Click);
// 
// editIDBtn
// 
this.editIDBtn.Enabled = false;
this.editIDBtn.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
this.editIDBtn.Location = new System.Drawing.Point(19, 133);
this.editIDBtn.Name = "editIDBtn";
this.editIDBtn.Size = new System.Drawing.Size(68, 23);
this.editIDBtn.TabIndex = 16;
this.editIDBtn.TabStop = false;
this.editIDBtn.Text = "Edit";
this.toolTip1.SetToolTip(this.editIDBtn, "Edit the selected identifier");
this.editIDBtn.UseVisualStyleBackColor = true;
this.editIDBtn.Click += new System.EventHandler(this.editIDBtn_Click);
// 
// editableTB
// 
this.editableTB.BackColor = System.Drawing.Color.WhiteSmoke;
this.editableTB.ForeColor = System.Drawing.SystemColors.WindowText;
this.editableTB.Location = new System.Drawing.Point(310, 133);
this.editableTB.Name = "editableTB";
this.editableTB.ReadOnly = true;
this.editableTB.Size = new System.Drawing.Size(76, 20);
this.editableTB.TabIndex = 15;
this.editableTB.TabStop = false;
this.toolTip1.SetToolTip(this.editableTB, "Can the user edit this replacement point?");
// 
// editableLabel
// 
this.editableLabel.AutoSize = true;
this.editableLabel.Location = new System.Drawing.Point(237, 135);
this.editableLabel.Name = "editableLabel";
this.editableLabel.Size = new System.Drawing.Size(48, 13);
this.editableLabel.TabIndex = 14;
this.editableLabel.Text = "Editable:";
// 
// newIDBtn
// 
this.newIDBtn.Location = new System.Drawing.Point(19, 17);
this.newIDBtn.Name = "newIDBtn";
this.newIDBtn.Size = new System.Drawing.Size(196, 23);
this.newIDBtn.TabIndex = 13;
this.newIDBtn.TabStop = false;
this.newIDBtn.Text = "Create New ID";
this.toolTip1.SetToolTip(this.newIDBtn, "Create a new Identifier to add as a replacement point in the snippet");
this.newIDBtn.UseVisualStyleBackColor = true;
this.newIDBtn.Click += new System.EventHandler(this.newIDBtn_Click);
// 
// tooltipLabel
// 
this.tooltipLabel.AutoSize = true;
this.tooltipLabel.Location = new System.Drawing.Point(234, 74);
this.tooltipLabel.Name = "tooltipLabel";
this.tooltipLabel.Size = new System.Drawing.Size(46, 13);
this.tooltipLabel.TabIndex = 12;
this.tooltipLabel.Text = "ToolTip:";
// 
// toolTipTB
// 
this.toolTipTB.BackColor = System.Drawing.Color.WhiteSmoke;
this.toolTipTB.ForeColor = System.Drawing.SystemColors.WindowText;
this.toolTipTB.Location = new System.Drawing.Point(310, 71);
this.toolTipTB.Multiline = true;
this.toolTipTB.Name = "toolTipTB";
this.toolTipTB.ReadOnly = true;
this.toolTipTB.Size = new System.Drawing.Size(216, 56);
this.toolTipTB.TabIndex = 10;
this.toolTipTB.TabStop = false;
this.toolTip1.SetToolTip(this.toolTipTB, "The tooltip which appears over the replacement point of this identifier");
// 
// functionLabel
// 
this.functionLabel.AutoSize = true;
this.functionLabel.Location = new System.Drawing.Point(234, 48);
this.functionLabel.Name = "functionLabel";
this.functionLabel.Size = new System.Drawing.Size(51, 13);
this.functionLabel.TabIndex = 7;
this.functionLabel.Text = "Function:";
// 
// functionTB
// 
this.functionTB.BackColor = System.Drawing.Color.WhiteSmoke;
this.functionTB.ForeColor = System.Drawing.SystemColors.WindowText;
this.functionTB.Location = new System.Drawing.Point(310, 45);
this.functionTB.Name = "functionTB";
this.functionTB.ReadOnly = true;
this.functionTB.Size = new System.Drawing.Size(216, 20);
this.functionTB.TabIndex = 6;
this.functionTB.TabStop = false;
this.toolTip1.SetToolTip(this.functionTB, "Function (used by C# and J# only)");
// 
// defaultValueLabel
// 
this.defaultValueLabel.AutoSize = true;
this.defaultValueLabel.Location = new System.Drawing.Point(234, 22);
this.defaultValueLabel.Name = "defaultValueLabel";
this.defaultValueLabel.Size = new System.Drawing.Size(71, 13);
this.defaultValueLabel.TabIndex = 5;
this.defaultValueLabel.Text = "Default Value";
// 
// defaultValueTB
// 
this.defaultValueTB.BackColor = System.Drawing.Color.WhiteSmoke;
this.defaultValueTB.ForeColor = System.Drawing.SystemColors.WindowText;
this.defaultValueTB.Location = new System.Drawing.Point(310, 19);
this.defaultValueTB.Name = "defaultValueTB";
this.defaultValueTB.ReadOnly = true;
this.defaultValueTB.Size = new System.Drawing.Size(216, 20);
this.defaultValueTB.TabIndex = 4;
this.defaultValueTB.TabStop = false;
this.toolTip1.SetToolTip(this.defaultValueTB, "The text which is initially shown in the replacement point for this identifier");
// 
// IDListBox
// 
this.IDListBox.BackColor = System.Drawing.Color.White;
this.IDListBox.FormattingEnabled = true;
this.IDListBox.Location = new System.Drawing.Point(19, 45);
this.IDListBox.Name = "IDListBox";
this.IDListBox.Size = new System.Drawing.Size(196, 82);
this.IDListBox.TabIndex = 0;
this.toolTip1.SetToolTip(this.IDListBox, "The identifiers available for use with this snippet");
this.IDListBox.DoubleClick += new System.EventHandler(this.IDListBox_DoubleClick);
this.IDListBox.SelectedIndexChanged += new System.EventHandler(this.IDListBox_SelectedIndexChanged);
// 
// codeEditor
// 
this.codeEditor.AcceptsTab = true;
this.codeEditor.ContextMenuStrip = this.editorPopupMenu;
this.codeEditor.HideSelection = false;
this.codeEditor.Location = new System.Drawing.Point(12, 381);
this.codeEditor.Name = "codeEditor";
this.codeEditor.Size = new System.Drawing.Size(541, 124);
this.codeEditor.TabIndex = 9;
this.codeEditor.Text = "";
this.toolTip1.SetToolTip(this.codeEditor, "The code of the snippet");
this.codeEditor.WordWrap = false;
this.codeEditor.TextChanged += new System.EventHandler(this.codeEditor_TextChanged);
// 
// editorPopupMenu
// 
this.editorPopupMenu.Name = "editorPopupMenu";
this.editorPopupMenu.Size = new System.Drawing.Size(61, 4);
this.editorPopupMenu.Opening += new System.ComponentModel.CancelEventHandler(this.editorPopupMenu_Opening);
this.editorPopupMenu.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.editorPopupMenu_ItemClicked);
// 
// label2
// 
this.label2.AutoSize = true;
this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
this.label2.Location = new System.Drawing.Point(12, 356);
this.label2.Name = "label2";
this.label2.Size = new System.Drawing.Size(48, 13);
this.label2.TabIndex = 10;
this.label2.Text = "Code...";
// 
// openFileDialog
// 
this.openFileDialog.DefaultExt = "snippet";
this.openFileDialog.InitialDirectory = ".";
this.openFileDialog.Title = "Open Snippet";
// 
// saveFileDialog
// 
this.saveFileDialog.DefaultExt = "snippet";
this.saveFileDialog.FileName = "aSnippet";
this.saveFileDialog.InitialDirectory = ".";
this.saveFileDialog.Title = "Save Snippet";
// 
// panel1
// 
this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
this.panel1.Controls.Add(this.filenameLbl);
this.panel1.Controls.Add(this.weblinkLabel);
this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
this.panel1.Location = new System.Drawing.Point(0, 526);
this.panel1.Name = "panel1";
this.panel1.Size = new System.Drawing.Size(569, 19);
this.panel1.TabIndex = 11;
// 
// filenameLbl
// 
this.filenameLbl.AutoSize = true;
this.filenameLbl.Dock = System.Windows.Forms.DockStyle.Right;
this.filenameLbl.Location = new System.Drawing.Point(565, 0);
this.filenameLbl.Name = "filenameLbl";
this.filenameLbl.Size = new System.Drawing.Size(0, 13);
this.filenameLbl.TabIndex = 9;
this.filenameLbl.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
// 
// weblinkLabel
// 
this.weblinkLabel.AutoSize = true;
this.weblinkLabel.Dock = System.Windows.Forms.DockStyle.Left;
this.weblinkLabel.LinkColor = System.Drawing.Color.CornflowerBlue;
this.weblinkLabel.Location = new System.Drawing.Point(0, 0);
this.weblinkLabel.Name = "weblinkLabel";
this.weblinkLabel.Size = new System.Drawing.Size(119, 13);
this.weblinkLabel.TabIndex = 8;
this.weblinkLabel.TabStop = true;
this.weblinkLabel.Text = "www.snippet-editor.example";
this.weblinkLabel.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.weblinkLabel_LinkClicked);
// 
// toolTip1
// 
this.toolTip1.AutomaticDelay = 1000;
this.toolTip1.IsBalloon = true;
this.toolTip1.Popup += new System.Windows.Forms.PopupEventHandler(this.toolTip1_Popup);
// 
// redoBtn
// 
this.redoBtn.Enabled = false;
this.redoBtn.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
this.redoBtn.Image = global::SnipEdit.Properties.Resources.Edit_RedoHS;
this.redoBtn.Location = new System.Drawing.Point(113, 351);
this.redoBtn.Name = "redoBtn";
this.redoBtn.Size = new System.Drawing.Size(22, 22);
this.redoBtn.TabIndex = 13;
this.redoBtn.TabStop = false;
this.toolTip1.SetToolTip(this.redoBtn, "Redo code edits");
this.redoBtn.UseVisualStyleBackColor = true;
this.redoBtn.Click += new System.EventHandler(this.redoBtn_Click);
// 
// undoBtn
// 
this.undoBtn.Enabled = false;
this.undoBtn.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
this.undoBtn.Image = global::SnipEdit.Properties.Resources.Edit_UndoHS1;
this.undoBtn.Location = new System.Drawing.Point(85, 351);
this.undoBtn.Name = "undoBtn";
this.undoBtn.Size = new System.Drawing.Size(22, 22);
this.undoBtn.TabIndex = 12;
this.undoBtn.TabStop = false;
this.toolTip1.SetToolTip(this.undoBtn, "Undo code edits");
this.undoBtn.UseVisualStyleBackColor = true;
this.undoBtn.Click += new System.EventHandler(this.undoBtn_Click);
// 
// VBNamespacesBtn
// 
this.VBNamespacesBtn.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
this.VBNamespacesBtn.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
this.VBNamespacesBtn.Location = new System.Drawing.Point(431, 353);
this.VBNamespacesBtn.Name = "VBNamespacesBtn";
this.VBNamespacesBtn.Size = new System.Drawing.Size(122, 20);
this.VBNamespacesBtn.TabIndex = 15;
this.VBNamespacesBtn.Text = "VB Namespaces";
this.toolTip1.SetToolTip(this.VBNamespacesBtn, "Add a list of namespaces (used by VB only)");
this.VBNamespacesBtn.UseVisualStyleBackColor = true;
this.VBNamespacesBtn.Click += new System.EventHandler(this.VBNamespacesBtn_Click);
// 
// VBKindCombo
// 
this.VBKindCombo.FormattingEnabled = true;
this.VBKindCombo.Items.AddRange(new object[] {
            "method body",
            "method decl",
            "type decl",
            "file",
            "any"});
this.VBKindCombo.Location = new System.Drawing.Point(322, 352);
this.VBKindCombo.Name = "VBKindCombo";
this.VBKindCombo.Size = new System.Drawing.Size(103, 21);
this.VBKindCombo.TabIndex = 16;
this.toolTip1.SetToolTip(this.VBKindCombo, "Kind used by VB only");
this.VBKindCombo.TextChanged += new System.EventHandler(this.ControlTextChanged);
// 
// mainMenu
// 
this.mainMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.fileToolStripMenuItem,
            this.toolsToolStripMenuItem,
            this.helpToolStripMenuItem});
this.mainMenu.Location = new System.Drawing.Point(0, 0);
this.mainMenu.Name = "mainMenu";
this.mainMenu.Size = new System.Drawing.Size(569, 24);
this.mainMenu.TabIndex = 14;
this.mainMenu.Text = "menuStrip1";
this.mainMenu.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.mainMenu_ItemClicked);
// 
// fileToolStripMenuItem
// 
this.fileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.openMenuItem,
            this.saveMenuItem,
            this.saveAsMenuItem,
            this.newMenuItem,
            this.toolStripSeparator1,
            this.recentfileMenuItem,
            this.toolStripSeparator2,
            this.exitMenuItem});
this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
this.fileToolStripMenuItem.Size = new System.Drawing.Size(37, 20);
this.fileToolStripMenuItem.Text = "&File";
// 
// openMenuItem
// 
this.openMenuItem.Name = "openMenuItem";
this.openMenuItem.Size = new System.Drawing.Size(136, 22);
this.openMenuItem.Text = "&Open";
this.openMenuItem.Click += new System.EventHandler(this.openMenuItem_Click);
// 
// saveMenuItem
// 
this.saveMenuItem.Name = "saveMenuItem";
this.saveMenuItem.Size = new System.Drawing.Size(136, 22);
this.saveMenuItem.Text = "&Save";
this.saveMenuItem.Click += new System.EventHandler(this.saveMenuItem_Click);
// 
// saveAsMenuItem
// 
this.saveAsMenuItem.Name = "saveAsMenuItem";
this.saveAsMenuItem.Size = new System.Drawing.Size(136, 22);
this.saveAsMenuItem.Text = "Save &As";
this.saveAsMenuItem.Click += new System.EventHandler(this.saveAsMenuItem_Click);
// 
// newMenuItem
// 
this.newMenuItem.Name = "newMenuItem";
this.newMenuItem.Size = new System.Drawing.Size(136, 22);
this.newMenuItem.Text = "&New";
this.newMenuItem.Click += new System.EventHandler(this.newMenuItem_Click);
// 
// toolStripSeparator1
// 
this.toolStripSeparator1.Name = "toolStripSeparator1";
this.toolStripSeparator1.Size = new System.Drawing.Size(133, 6);
// 
// recentfileMenuItem
// 
this.recentfileMenuItem.Name = "recentfileMenuItem";
this.recentfileMenuItem.Size = new System.Drawing.Size(136, 22);
this.recentfileMenuItem.Text = "&Recent Files";
// 
// toolStripSeparator2
// 
this.toolStripSeparator2.Name = "toolStripSeparator2";
this.toolStripSeparator2.Size = new System.Drawing.Size(133, 6);
// 
// exitMenuItem
// 
this.exitMenuItem.Name = "exitMenuItem";
this.exitMenuItem.Size = new System.Drawing.Size(136, 22);
this.exitMenuItem.Text = "&Exit";
this.exitMenuItem.Click += new System.EventHandler(this.exitMenuItem_Click);
// 
// toolsToolStripMenuItem
// 
this.toolsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.configureToolStripMenuItem});
this.toolsToolStripMenuItem.Name = "toolsToolStripMenuItem";
this.toolsToolStripMenuItem.Size = new System.Drawing.Size(48, 20);
this.toolsToolStripMenuItem.Text = "&Tools";
// 
// configureToolStripMenuItem
// 
this.configureToolStripMenuItem.Name = "configureToolStripMenuItem";
this.configureToolStripMenuItem.Size = new System.Drawing.Size(127, 22);
this.configureToolStripMenuItem.Text = "&Configure";
this.configureToolStripMenuItem.Click += new System.EventHandler(this.configureToolStripMenuItem_Click);
// 
// helpToolStripMenuItem
// 
this.helpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.viewHelpToolStripMenuItem,
            this.aboutToolStripMenuItem});
this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
this.helpToolStripMenuItem.Size = new System.Drawing.Size(44, 20);
this.helpToolStripMenuItem.Text = "&Help";
// 
// viewHelpToolStripMenuItem
// 
this.viewHelpToolStripMenuItem.Name = "viewHelpToolStripMenuItem";
this.viewHelpToolStripMenuItem.Size = new System.Drawing.Size(163, 22);
this.viewHelpToolStripMenuItem.Text = "&User Guide (PDF)";
this.viewHelpToolStripMenuItem.Click += new System.EventHandler(this.viewHelpToolStripMenuItem_Click);
// 
// aboutToolStripMenuItem
// 
this.aboutToolStripMenuItem.Name = "aboutToolStripMenuItem";
this.aboutToolStripMenuItem.Size = new System.Drawing.Size(163, 22);
this.aboutToolStripMenuItem.Text = "About";
this.aboutToolStripMenuItem.Click += new System.EventHandler(this.aboutToolStripMenuItem_Click);
// 
// VBKindLbl
// 
this.VBKindLbl.AutoSize = true;
this.VBKindLbl.Location = new System.Drawing.Point(249, 356);
this.VBKindLbl.Name = "VBKindLbl";
this.VBKindLbl.Size = new System.Drawing.Size(48, 13);
this.VBKindLbl.TabIndex = 17;
this.VBKindLbl.Text = "VB Kind:";
this.VBKindLbl.Click += new System.EventHandler(this.VBKindLbl_Click);
// 
// MainForm
// 
this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
this.ClientSize = new System.Drawing.Size(569, 545);
this.Controls.Add(this.VBKindLbl);
this.Controls.Add(this.VBKindCombo);
this.Controls.Add(this.VBNamespacesBtn);
this.Controls.Add(this.mainMenu);
this.Controls.Add(this.redoBtn);
this.Controls.Add(this.undoBtn);
this.Controls.Add(this.panel1);
this.Controls.Add(this.label2);
this.Controls.Add(this.codeEditor);
this.Controls.Add(this.snippetIDGroupBox);
this.Controls.Add(this.headerGroupBox);
this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
this.MainMenuStrip = this.mainMenu;
this.MaximizeBox = false;
this.Name = "MainForm";
this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
this.Text = "Sniped! :: PriviNix Software Snippet Editor for Visual Studio";
this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.MainForm_FormClosed);
this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.MainForm_FormClosing);
this.Load += new System.EventHandler(this.MainForm_Load);
this.headerGroupBox.ResumeLayout(false);
this.headerGroupBox.PerformLayout();
this.groupBox1.ResumeLayout(false);
this.groupBox1.PerformLayout();
this.snippetIDGroupBox.ResumeLayout(false);
this.snippetIDGroupBox.PerformLayout();
this.panel1.ResumeLayout(false);
this.panel1.PerformLayout();
this.mainMenu.ResumeLayout(false);
this.mainMenu.PerformLayout();
this.ResumeLayout(false);
this.PerformLayout();

		}

		#endregion

		private System.Windows.Forms.GroupBox headerGroupBox;
		private System.Windows.Forms.Label titleLabel;
		private System.Windows.Forms.TextBox titleTB;
		private System.Windows.Forms.Label authorLabel;
		private System.Windows.Forms.TextBox authorTB;
		private System.Windows.Forms.Label descriptionLabel;
		private System.Windows.Forms.TextBox descriptionTB;
		private System.Windows.Forms.Label shortcutLabel;
		private System.Windows.Forms.TextBox shortcutTB;
		private System.Windows.Forms.ComboBox languageCombo;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.CheckBox expansionCB;
		private System.Windows.Forms.CheckBox surroundsWithCB;
		private System.Windows.Forms.Label languageLabel;
		private System.Windows.Forms.GroupBox snippetIDGroupBox;
		private System.Windows.Forms.Label functionLabel;
		private System.Windows.Forms.TextBox functionTB;
		private System.Windows.Forms.Label defaultValueLabel;
		private System.Windows.Forms.TextBox defaultValueTB;
		private System.Windows.Forms.TextBox toolTipTB;
		private System.Windows.Forms.Label tooltipLabel;
		private System.Windows.Forms.RichTextBox codeEditor;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.OpenFileDialog openFileDialog;
		private System.Windows.Forms.SaveFileDialog saveFileDialog;
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.LinkLabel weblinkLabel;
		private System.Windows.Forms.TextBox editableTB;
		private System.Windows.Forms.Label editableLabel;
		private System.Windows.Forms.Button undoBtn;
		private System.Windows.Forms.Button redoBtn;
		private System.Windows.Forms.ToolTip toolTip1;
		private System.Windows.Forms.ContextMenuStrip editorPopupMenu;
		private System.Windows.Forms.MenuStrip mainMenu;
		private System.Windows.Forms.ToolStripMenuItem fileToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem openMenuItem;
		private System.Windows.Forms.ToolStripMenuItem saveMenuItem;
		private System.Windows.Forms.ToolStripMenuItem newMenuItem;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
		private System.Windows.Forms.ToolStripMenuItem recentfileMenuItem;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
		private System.Windows.Forms.ToolStripMenuItem exitMenuItem;
		private System.Windows.Forms.Button delIDBtn;
		private System.Windows.Forms.Button editIDBtn;
		private System.Windows.Forms.Button newIDBtn;
		private System.Windows.Forms.ListBox IDListBox;
		private System.Windows.Forms.ToolStripMenuItem toolsToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem configureToolStripMenuItem;
		private System.Windows.Forms.Label filenameLbl;
		private System.Windows.Forms.ToolStripMenuItem helpToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem viewHelpToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem aboutToolStripMenuItem;
		private System.Windows.Forms.Button VBNamespacesBtn;
		private System.Windows.Forms.ComboBox VBKindCombo;
		private System.Windows.Forms.Label VBKindLbl;
		private System.Windows.Forms.ToolStripMenuItem saveAsMenuItem;
	}
}
