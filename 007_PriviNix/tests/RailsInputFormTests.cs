using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using PriviNix.Tests;
using Xunit;

namespace PriviNix.Wizard.Tests
{
    /// <summary>The servers the connection tests reach: MariaDB, and the SQL Server stand-in on port 14331.</summary>
    public class Servers : IDisposable
    {
        public readonly Process SqlServer;
        public readonly VsHelpStub.GlobalServiceProvider Ide = VsHelpStub.GlobalServiceProvider.Register();

        public Servers()
        {
            Process.Start("sh", Path.Combine(TestHost.RepoRoot, "007_PriviNix/tests/mariadb.sh")).WaitForExit();
            SqlServer = Process.Start(new ProcessStartInfo("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServerStub.exe") + " 14331 sa sapw") { UseShellExecute = false, RedirectStandardOutput = true });
            SqlServer.StandardOutput.ReadLine();
        }

        public void Dispose()
        {
            SqlServer.Kill();
        }
    }

    public class RailsInputFormTests : IClassFixture<Servers>
    {
        readonly Servers servers;

        public RailsInputFormTests(Servers servers)
        {
            this.servers = servers;
        }

        static T Field<T>(Form form, string name)
        {
            // GetField gives null for an unknown name, so a misspelt control name fails here with
            // NullReferenceException rather than a clear message.
            return (T)typeof(RailsInputForm).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
        }

        static RailsInputForm Form(string server, string database, string user, string password, string host)
        {
            RailsInputForm form = new RailsInputForm(new RailsWizard());
            // For example "MySQL" selects MySQLRadioButton and "None" selects NoneRadioButton.
            Field<RadioButton>(form, server + "RadioButton").Checked = true;
            Field<TextBox>(form, "DatabaseNameTextBox").Text = database;
            Field<TextBox>(form, "UserNameTextBox").Text = user;
            Field<TextBox>(form, "PasswordTextBox").Text = password;
            Field<TextBox>(form, "HostTextBox").Text = host;
            return form;
        }

        /// <summary>Clicks the dialog's OK button; a message box it shows is answered and its text given back.</summary>
        static DialogResult ClickOK(RailsInputForm form, out string message)
        {
            string[] box = TestHost.AnswerNextDialog("OK");
            // Preset to Cancel, so the value read back is what the handler set: OK when it accepts
            // the input, None when it refuses, and Cancel if it sets nothing.
            form.DialogResult = DialogResult.Cancel;
            typeof(RailsInputForm).GetMethod("OKButton_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { null, EventArgs.Empty });
            // The message box runs inside the handler call, so the slot is filled by now; it stays
            // null when the handler showed no box.
            message = box[0];
            return form.DialogResult;
        }

        [Fact]
        public void OKWithValidValuesGivesThem()
        {
            RailsInputForm form = Form("MySQL", " shop ", "rails", "pw", "localhost");
            Field<CheckBox>(form, "TestCheckBox").Checked = true;
            string message;
            Assert.Equal(DialogResult.OK, ClickOK(form, out message));
            Assert.Null(message);
            Assert.True(Field<TextBox>(form, "PasswordTextBox").UseSystemPasswordChar);
            // Expects the type lowercased, " shop " trimmed to "shop", and Development checked by
            // default beside the Test box set above.
            Assert.Equal(new object[] { "mysql", "shop", "rails", "pw", "localhost", true, true, false },
                new object[] { form.Database, form.DatabaseName, form.UserName, form.Password, form.Host, form.Development, form.Test, form.Production });
        }

        [Fact]
        public void OKRefusesMissingTypesAndFieldsUnlessNone()
        {
            string message;
            RailsInputForm noType = Form("SQLServer", "shop", "sa", "", "h");
            Field<CheckBox>(noType, "DevelopmentCheckBox").Checked = false;
            Assert.Equal(DialogResult.None, ClickOK(noType, out message));
            Assert.Equal("Configuration Error: You must select at least one database type!", message);

            // A user name of only spaces counts as missing.
            Assert.Equal(DialogResult.None, ClickOK(Form("MySQL", "shop", "  ", "pw", "localhost"), out message));
            Assert.Equal("Configuration Error: You must enter a user name, database name and host name.", message);

            // With None chosen, empty fields and no environment are still accepted.
            RailsInputForm none = Form("None", "", "", "", "");
            Field<CheckBox>(none, "DevelopmentCheckBox").Checked = false;
            Assert.Equal(DialogResult.OK, ClickOK(none, out message));
            Assert.Equal("none", none.Database);
        }

        static string TestConnection(RailsInputForm form)
        {
            string[] box = TestHost.AnswerNextDialog("OK");
            typeof(RailsInputForm).GetMethod("TestConnectionButton_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { null, EventArgs.Empty });
            return box[0];
        }

        [Fact]
        public void MySQLConnectionTestAgainstMariaDB()
        {
            Assert.Equal("Rails Wizard: MySQL connection test succeeded", TestConnection(Form("MySQL", "shop", "rails", "railspw", "localhost")));
            Assert.Equal("Rails Wizard: Access denied for user 'rails'@'localhost' (using password: YES)", TestConnection(Form("MySQL", "shop", "rails", "wrong", "localhost")));
        }

        [Fact]
        public void SQLServerConnectionTestAgainstTheStandIn()
        {
            Assert.Equal("Rails Wizard: SQL Server connection test succeeded", TestConnection(Form("SQLServer", "shop", "sa", "sapw", "127.0.0.1,14331")));
            Assert.StartsWith("Rails Wizard: Login failed for user 'sa'.", TestConnection(Form("SQLServer", "shop", "sa", "wrong", "127.0.0.1,14331")));
            // Nothing listens on port 14339, so only part of the connection error text is checked.
            Assert.Contains("error: 40", TestConnection(Form("SQLServer", "shop", "sa", "sapw", "127.0.0.1,14339")));
        }

        [Fact]
        public void F1AndTheHelpButtonAskTheHelpServiceForTheDialogsTopic()
        {
            RailsInputForm form = new RailsInputForm(new RailsWizard());
            typeof(Form).GetMethod("OnHelpRequested", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { new HelpEventArgs(new System.Drawing.Point()) });
            Assert.EndsWith("ruby.createrailsprojectdlg", servers.Ide.Help.LastKeyword);
            CancelEventArgs click = new CancelEventArgs();
            // Sends the help service a null keyword before the button click, so the F1 call's
            // keyword cannot satisfy the second check if the service records every call.
            servers.Ide.Help.DisplayTopicFromF1Keyword(null);
            typeof(Form).GetMethod("OnHelpButtonClicked", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { click });
            // Setting Cancel on this event stops WinForms from entering its default What's This
            // help mode.
            Assert.True(click.Cancel);
            Assert.EndsWith("ruby.createrailsprojectdlg", servers.Ide.Help.LastKeyword);
        }
    }
}
