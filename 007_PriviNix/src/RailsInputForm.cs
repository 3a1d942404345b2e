/*
 * A modal dialog that gathers the database settings for a new Rails project: which server to use,
 * which of the development, test and production databases to create, and the database name, user,
 * password and host. The radio button handlers keep m_database in step with the chosen server and
 * switch the connection test on or off. OK copies the control values into fields exposed through
 * the properties, and keeps the dialog open if validation fails. Test Connection copies the
 * credentials into those fields, then passes the form itself to the wizard's check methods. Help
 * requests open a Visual Studio help topic.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualStudio.VSHelp;
using Microsoft.VisualStudio.Shell;

namespace PriviNix
{
  public class RailsInputForm : System.Windows.Forms.Form
  {
    private System.ComponentModel.IContainer components;
    private System.Windows.Forms.GroupBox groupBox1;
    private System.Windows.Forms.RadioButton NoneRadioButton;
    private System.Windows.Forms.RadioButton MySQLRadioButton;
    private System.Windows.Forms.RadioButton SQLServerRadioButton;
    private System.Windows.Forms.Button OKButton;
    private System.Windows.Forms.Button InputCancelButton;
    private System.Windows.Forms.TextBox DatabaseNameTextBox;
    private System.Windows.Forms.Label label1;
    private System.Windows.Forms.TextBox UserNameTextBox;
    private System.Windows.Forms.Label label2;
    private System.Windows.Forms.TextBox PasswordTextBox;
    private System.Windows.Forms.Label label3;
    private System.Windows.Forms.TextBox HostTextBox;
    private System.Windows.Forms.Label label4;
    private System.Windows.Forms.GroupBox groupBox2;
    private System.Windows.Forms.CheckBox DevelopmentCheckBox;
    private System.Windows.Forms.CheckBox TestCheckBox;
    private System.Windows.Forms.CheckBox ProductionCheckBox;
    private System.Windows.Forms.GroupBox groupBox3;
    private System.Windows.Forms.ToolTip toolTip1;
    private System.Windows.Forms.Button TestConnectionButton;

    /// <summary>
    /// Holds "mysql", "sqlserver" or "none". OK and Test Connection branch on these exact strings.
    /// </summary>
    private string m_database;
    private string m_databaseName;
    private string m_userName;
    private string m_host;
    private string m_password;
    private bool m_development;
    private bool m_test;
    private bool m_production;
    /// <summary>
    /// Set only by the wizard constructor. The connection test calls through it.
    /// </summary>
    private RailsWizard m_wizard;


    /// <summary>
    /// components owns toolTip1, so disposing the container also releases the tooltip.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
      if( disposing )
      {
        if(components != null)
        {
          components.Dispose();
        }
      }
      base.Dispose( disposing );
    }


   
    //  --------------------------------------------------------------------
    //  InitializeComponent
    //  --------------------------------------------------------------------

    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      this.groupBox1 = new System.Windows.Forms.GroupBox();
      this.SQLServerRadioButton = new System.Windows.Forms.RadioButton();
      this.MySQLRadioButton = new System.Windows.Forms.RadioButton();
      this.NoneRadioButton = new System.Windows.Forms.RadioButton();
      this.OKButton = new System.Windows.Forms.Button();
      this.InputCancelButton = new System.Windows.Forms.Button();
      this.DatabaseNameTextBox = new System.Windows.Forms.TextBox();
      this.label1 = new System.Windows.Forms.Label();
      this.UserNameTextBox = new System.Windows.Forms.TextBox();
      this.label2 = new System.Windows.Forms.Label();
      this.PasswordTextBox = new System.Windows.Forms.TextBox();
      this.label3 = new System.Windows.Forms.Label();
      this.HostTextBox = new System.Windows.Forms.TextBox();
      this.label4 = new System.Windows.Forms.Label();
      this.groupBox2 = new System.Windows.Forms.GroupBox();
      this.TestCheckBox = new System.Windows.Forms.CheckBox();
      this.ProductionCheckBox = new System.Windows.Forms.CheckBox();
      this.DevelopmentCheckBox = new System.Windows.Forms.CheckBox();
      this.groupBox3 = new System.Windows.Forms.GroupBox();
      this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
      this.TestConnectionButton = new System.Windows.Forms.Button();
      this.groupBox1.SuspendLayout();
      this.groupBox2.SuspendLayout();
      this.groupBox3.SuspendLayout();
      this.SuspendLayout();
      // 
      // groupBox1
      // 
      this.groupBox1.Controls.Add(this.NoneRadioButton);
      this.groupBox1.Controls.Add(this.MySQLRadioButton);
      this.groupBox1.Controls.Add(this.SQLServerRadioButton);
      this.groupBox1.Location = new System.Drawing.Point(15, 10);
      this.groupBox1.Name = "groupBox1";
      this.groupBox1.Size = new System.Drawing.Size(155, 99);
      this.groupBox1.TabIndex = 2;
      this.groupBox1.TabStop = false;
      this.groupBox1.Text = "Select database server";
      this.toolTip1.SetToolTip(this.groupBox1, "Select the database server to use with this project");
      // 
      // SQLServerRadioButton
      // 
      this.SQLServerRadioButton.AutoSize = true;
      this.SQLServerRadioButton.Location = new System.Drawing.Point(18, 47);
      this.SQLServerRadioButton.Name = "SQLServerRadioButton";
      this.SQLServerRadioButton.Size = new System.Drawing.Size(80, 17);
      this.SQLServerRadioButton.TabIndex = 0;
      this.SQLServerRadioButton.Text = "SQL Server";
      this.toolTip1.SetToolTip(this.SQLServerRadioButton, "Use SQL Server as the database");
      this.SQLServerRadioButton.UseVisualStyleBackColor = true;
      this.SQLServerRadioButton.CheckedChanged += new System.EventHandler(this.SQLServerRadioButton_CheckedChanged);
      // 
      // MySQLRadioButton
      // 
      this.MySQLRadioButton.AutoSize = true;
      this.MySQLRadioButton.Checked = true;
      this.MySQLRadioButton.Location = new System.Drawing.Point(18, 24);
      this.MySQLRadioButton.Name = "MySQLRadioButton";
      this.MySQLRadioButton.Size = new System.Drawing.Size(60, 17);
      this.MySQLRadioButton.TabIndex = 1;
      this.MySQLRadioButton.TabStop = true;
      this.MySQLRadioButton.Text = "MySQL";
      this.toolTip1.SetToolTip(this.MySQLRadioButton, "Use MySQL as the database");
      this.MySQLRadioButton.UseVisualStyleBackColor = true;
      this.MySQLRadioButton.CheckedChanged += new System.EventHandler(this.MySQLRadioButton_CheckedChanged);
      // 
      // NoneRadioButton
      // 
      this.NoneRadioButton.AutoSize = true;
      this.NoneRadioButton.Location = new System.Drawing.Point(18, 70);
      this.NoneRadioButton.Name = "NoneRadioButton";
      this.NoneRadioButton.Size = new System.Drawing.Size(51, 17);
      this.NoneRadioButton.TabIndex = 2;
      this.NoneRadioButton.Text = "None";
      this.toolTip1.SetToolTip(this.NoneRadioButton, "Do not set up any database information");
      this.NoneRadioButton.UseVisualStyleBackColor = true;
      this.NoneRadioButton.CheckedChanged += new System.EventHandler(this.NoneRadioButton_CheckedChanged);
      // 
      // OKButton
      // 
      this.OKButton.Location = new System.Drawing.Point(178, 294);
      this.OKButton.Name = "OKButton";
      this.OKButton.Size = new System.Drawing.Size(80, 25);
      this.OKButton.TabIndex = 3;
      this.OKButton.Text = "OK";
      this.OKButton.UseVisualStyleBackColor = true;
      this.OKButton.Click += new System.EventHandler(this.OKButton_Click);
      // 
      // InputCancelButton
      // 
      this.InputCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.InputCancelButton.Location = new System.Drawing.Point(265, 294);
      this.InputCancelButton.Name = "InputCancelButton";
      this.InputCancelButton.Size = new System.Drawing.Size(80, 25);
      this.InputCancelButton.TabIndex = 4;
      this.InputCancelButton.Text = "Cancel";
      this.InputCancelButton.UseVisualStyleBackColor = true;
      // 
      // DatabaseNameTextBox
      // 
      this.DatabaseNameTextBox.Location = new System.Drawing.Point(110, 32);
      this.DatabaseNameTextBox.Name = "DatabaseNameTextBox";
      this.DatabaseNameTextBox.Size = new System.Drawing.Size(192, 20);
      this.DatabaseNameTextBox.TabIndex = 5;
      this.toolTip1.SetToolTip(this.DatabaseNameTextBox, "Database name");
      // 
      // label1
      // 
      this.label1.AutoSize = true;
      this.label1.Location = new System.Drawing.Point(19, 35);
      this.label1.Name = "label1";
      this.label1.Size = new System.Drawing.Size(56, 13);
      this.label1.TabIndex = 6;
      this.label1.Text = "Database:";
      this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // UserNameTextBox
      // 
      this.UserNameTextBox.Location = new System.Drawing.Point(110, 58);
      this.UserNameTextBox.Name = "UserNameTextBox";
      this.UserNameTextBox.Size = new System.Drawing.Size(191, 20);
      this.UserNameTextBox.TabIndex = 7;
      this.toolTip1.SetToolTip(this.UserNameTextBox, "User name for database access");
      // 
      // label2
      // 
      this.label2.AutoSize = true;
      this.label2.Location = new System.Drawing.Point(19, 61);
      this.label2.Name = "label2";
      this.label2.Size = new System.Drawing.Size(32, 13);
      this.label2.TabIndex = 8;
      this.label2.Text = "User:";
      this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // PasswordTextBox
      // 
      this.PasswordTextBox.Location = new System.Drawing.Point(110, 84);
      this.PasswordTextBox.Name = "PasswordTextBox";
      this.PasswordTextBox.Size = new System.Drawing.Size(191, 20);
      this.PasswordTextBox.TabIndex = 9;
      this.PasswordTextBox.UseSystemPasswordChar = true;
      this.toolTip1.SetToolTip(this.PasswordTextBox, "Password for database access");
      // 
      // label3
      // 
      this.label3.AutoSize = true;
      this.label3.Location = new System.Drawing.Point(19, 87);
      this.label3.Name = "label3";
      this.label3.Size = new System.Drawing.Size(56, 13);
      this.label3.TabIndex = 10;
      this.label3.Text = "Password:";
      this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // HostTextBox
      // 
      this.HostTextBox.Location = new System.Drawing.Point(110, 110);
      this.HostTextBox.Name = "HostTextBox";
      this.HostTextBox.Size = new System.Drawing.Size(191, 20);
      this.HostTextBox.TabIndex = 11;
      // 
      // label4
      // 
      this.label4.AutoSize = true;
      this.label4.Location = new System.Drawing.Point(19, 113);
      this.label4.Name = "label4";
      this.label4.Size = new System.Drawing.Size(32, 13);
      this.label4.TabIndex = 12;
      this.label4.Text = "Host:";
      this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // groupBox2
      // 
      this.groupBox2.Controls.Add(this.TestCheckBox);
      this.groupBox2.Controls.Add(this.ProductionCheckBox);
      this.groupBox2.Controls.Add(this.DevelopmentCheckBox);
      this.groupBox2.Location = new System.Drawing.Point(190, 10);
      this.groupBox2.Name = "groupBox2";
      this.groupBox2.Size = new System.Drawing.Size(155, 99);
      this.groupBox2.TabIndex = 13;
      this.groupBox2.TabStop = false;
      this.groupBox2.Text = "Database types";
      this.toolTip1.SetToolTip(this.groupBox2, "Select one or more databases to create.\r\nSteel will automatically name each datab" +
              "ase \r\nand will make the appropriate entries in your \r\nRails project configur" +
              "ation file");
      // 
      // TestCheckBox
      // 
      this.TestCheckBox.AutoSize = true;
      this.TestCheckBox.Location = new System.Drawing.Point(21, 70);
      this.TestCheckBox.Name = "TestCheckBox";
      this.TestCheckBox.Size = new System.Drawing.Size(47, 17);
      this.TestCheckBox.TabIndex = 2;
      this.TestCheckBox.Text = "Test";
      this.toolTip1.SetToolTip(this.TestCheckBox, "Create a database with the name (Database)_test");
      this.TestCheckBox.UseVisualStyleBackColor = true;
      // 
      // ProductionCheckBox
      // 
      this.ProductionCheckBox.AutoSize = true;
      this.ProductionCheckBox.Location = new System.Drawing.Point(21, 47);
      this.ProductionCheckBox.Name = "ProductionCheckBox";
      this.ProductionCheckBox.Size = new System.Drawing.Size(77, 17);
      this.ProductionCheckBox.TabIndex = 1;
      this.ProductionCheckBox.Text = "Production";
      this.toolTip1.SetToolTip(this.ProductionCheckBox, "Create a database with the name (Database)_production");
      this.ProductionCheckBox.UseVisualStyleBackColor = true;
      // 
      // DevelopmentCheckBox
      // 
      this.DevelopmentCheckBox.AutoSize = true;
      this.DevelopmentCheckBox.Checked = true;
      this.DevelopmentCheckBox.CheckState = System.Windows.Forms.CheckState.Checked;
      this.DevelopmentCheckBox.Location = new System.Drawing.Point(21, 24);
      this.DevelopmentCheckBox.Name = "DevelopmentCheckBox";
      this.DevelopmentCheckBox.Size = new System.Drawing.Size(89, 17);
      this.DevelopmentCheckBox.TabIndex = 0;
      this.DevelopmentCheckBox.Text = "Development";
      this.toolTip1.SetToolTip(this.DevelopmentCheckBox, "Create a database with the name (Database)_development");
      this.DevelopmentCheckBox.UseVisualStyleBackColor = true;
      // 
      // groupBox3
      // 
      this.groupBox3.Controls.Add(this.label4);
      this.groupBox3.Controls.Add(this.HostTextBox);
      this.groupBox3.Controls.Add(this.label3);
      this.groupBox3.Controls.Add(this.PasswordTextBox);
      this.groupBox3.Controls.Add(this.label2);
      this.groupBox3.Controls.Add(this.UserNameTextBox);
      this.groupBox3.Controls.Add(this.label1);
      this.groupBox3.Controls.Add(this.DatabaseNameTextBox);
      this.groupBox3.Location = new System.Drawing.Point(15, 126);
      this.groupBox3.Name = "groupBox3";
      this.groupBox3.Size = new System.Drawing.Size(330, 153);
      this.groupBox3.TabIndex = 14;
      this.groupBox3.TabStop = false;
      this.groupBox3.Text = "Database settings";
      this.toolTip1.SetToolTip(this.groupBox3, "Enter the name for your Rails database and \r\nyour user name, password and host - " +
              "all of \r\nwhich should have been previously defined \r\nin your database server");
      // 
      // TestConnectionButton
      // 
      this.TestConnectionButton.Location = new System.Drawing.Point(15, 294);
      this.TestConnectionButton.Name = "TestConnectionButton";
      this.TestConnectionButton.Size = new System.Drawing.Size(98, 25);
      this.TestConnectionButton.TabIndex = 15;
      this.TestConnectionButton.Text = "Test Connection";
      this.TestConnectionButton.UseVisualStyleBackColor = true;
      this.TestConnectionButton.Click += new System.EventHandler(this.TestConnectionButton_Click);
      // 
      // RailsInputForm
      // 
      this.AcceptButton = this.OKButton;
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.CancelButton = this.InputCancelButton;
      this.ClientSize = new System.Drawing.Size(361, 335);
      this.Controls.Add(this.TestConnectionButton);
      this.Controls.Add(this.groupBox3);
      this.Controls.Add(this.groupBox2);
      this.Controls.Add(this.InputCancelButton);
      this.Controls.Add(this.OKButton);
      this.Controls.Add(this.groupBox1);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
      this.HelpButton = true;
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "RailsInputForm";
      this.ShowIcon = false;
      this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
      this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
      this.Text = "Create Rails Project";
      this.HelpButtonClicked += new System.ComponentModel.CancelEventHandler(this.RailsInputForm_HelpButtonClicked);
      this.HelpRequested += new System.Windows.Forms.HelpEventHandler(this.RailsInputForm_HelpRequested);
      this.groupBox1.ResumeLayout(false);
      this.groupBox1.PerformLayout();
      this.groupBox2.ResumeLayout(false);
      this.groupBox2.PerformLayout();
      this.groupBox3.ResumeLayout(false);
      this.groupBox3.PerformLayout();
      this.ResumeLayout(false);

    }

    public string Database
    {
      get{ return m_database; }
      set{ m_database = value; }
    }

    public string DatabaseName
    {
      get{ return m_databaseName; }
      set{ m_databaseName = value; }
    }

    public string UserName
    {
      get{ return m_userName; }
      set{ m_userName = value; }
    }

    public string Host
    {
      get{ return m_host; }
      set{ m_host = value; }
    }
    
    public string Password
    {
      get{ return m_password; }
      set{ m_password = value; }
    }
    
    public bool Development
    {
      get{ return m_development; }
      set{ m_development = value; }
    }

    public bool Test
    {
      get{ return m_test; }
      set{ m_test = value; }
    }

    public bool Production
    {
      get{ return m_production; }
      set{ m_production = value; }
    }

    public RailsInputForm()
    {
      InitializeComponent();
      // MySQLRadioButton is checked in InitializeComponent before its CheckedChanged handler is
      // attached, so no handler runs at startup. This line makes the field match the initially
      // selected button.
      m_database = "mysql";
    }

    /// <summary>
    /// Chaining to this() builds the controls and sets the "mysql" default before the wizard is
    /// stored.
    /// </summary>
    public RailsInputForm(RailsWizard wizard) : this()
    {
      m_wizard = wizard;
    }

    private void SQLServerRadioButton_CheckedChanged(object sender, System.EventArgs e)
    {
      m_database = "sqlserver";
	    TestConnectionButton.Enabled = true;
    }

    private void NoneRadioButton_CheckedChanged(object sender, System.EventArgs e)
    {
      m_database = "none";
      // With no server there is nothing to test, and the Test Connection handler has no branch for
      // "none" in any case.
      TestConnectionButton.Enabled = false;
    }

    private void MySQLRadioButton_CheckedChanged(object sender, System.EventArgs e)
    {
      m_database = "mysql";
      TestConnectionButton.Enabled = true;
    }

    private void OKButton_Click(object sender, System.EventArgs e)
    {
      // Values other than the password are trimmed, so whitespace-only input counts as empty
      // below. The password may be empty.
      m_databaseName = DatabaseNameTextBox.Text.Trim();
      m_host = HostTextBox.Text.Trim();
      m_password = PasswordTextBox.Text;
      m_userName = UserNameTextBox.Text.Trim();

      m_production = ProductionCheckBox.Checked;
      m_test = TestCheckBox.Checked;
      m_development = DevelopmentCheckBox.Checked;

      // For "none" every field is still copied, but none of them is checked.
      if(m_database!="none")
      {
        // Example: with all three boxes cleared, the dialog reports an error and stays open.
        if(!m_production && !m_test && !m_development)
        {
	        MessageBox.Show("You must select at least one database type!", "Configuration Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
          // OKButton has no DialogResult of its own. Setting None here keeps the modal dialog open
          // so the user can correct the input.
          this.DialogResult = DialogResult.None;
	        return;
        }
        // Example: a host of "  " trims to "" and is rejected. The password is not part of this
        // check.
        if(m_host == "" || m_databaseName == "" || m_userName == "")
        {
          MessageBox.Show("You must enter a user name, database name and host name.", "Configuration Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
          this.DialogResult = DialogResult.None;
          return;
        }
        this.DialogResult = DialogResult.OK;
      }else{
        this.DialogResult = DialogResult.OK;
      }
    }
    
    private void RailsInputForm_HelpRequested(object sender, System.Windows.Forms.HelpEventArgs hlpevent)
    {
      Microsoft.VisualStudio.VSHelp.Help help;
      // The help service is looked up from the Visual Studio shell. Both help handlers open the
      // same F1 keyword.
      help = Package.GetGlobalService(typeof(Microsoft.VisualStudio.VSHelp.SVsHelp)) as Microsoft.VisualStudio.VSHelp.Help;
      help.DisplayTopicFromF1Keyword("rubyinsteel.ruby.createrailsprojectdlg");
    }
    
    private void RailsInputForm_HelpButtonClicked(object sender, System.ComponentModel.CancelEventArgs e)
    {
      Microsoft.VisualStudio.VSHelp.Help help;
      help = Package.GetGlobalService(typeof(Microsoft.VisualStudio.VSHelp.SVsHelp)) as Microsoft.VisualStudio.VSHelp.Help;
      // Cancelling the event stops WinForms from entering its own context-help mode, so only the
      // Visual Studio topic appears.
      e.Cancel = true;
      help.DisplayTopicFromF1Keyword("rubyinsteel.ruby.createrailsprojectdlg");
    }

    private void TestConnectionButton_Click(object sender, EventArgs e)
    {
      string errorMessage;
      
      // The database name is not copied here, so only host, user and password are refreshed before
      // the form is passed to the wizard.
      m_host = HostTextBox.Text.Trim();
      m_password = PasswordTextBox.Text;
      m_userName = UserNameTextBox.Text.Trim();
      // A wait cursor is shown during the check and reset to the arrow at the end, on every path.
      Cursor.Current = Cursors.WaitCursor;
      if(m_database == "sqlserver")
      {
        errorMessage = m_wizard.dbHelperSQLServerCheckConnection(this);
        // A null return means success. Any other string is shown as it is, as the error message.
        if(errorMessage==null)
        {
          errorMessage = "SQL Server connection test succeeded";
        }
	      MessageBox.Show(errorMessage, "Rails Wizard", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
      }else if(m_database == "mysql")
      {
        errorMessage = m_wizard.dbHelperMySQLCheckConnection(this);
        if(errorMessage==null)
        {
          errorMessage = "MySQL connection test succeeded";
        }
	      MessageBox.Show(errorMessage, "Rails Wizard", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
      }

      Cursor.Current = Cursors.Arrow;
    }
  }
}
