/*
 * Drives MainForm the way a user would, but by calling its private handlers and reading its
 * private controls through reflection. It then checks what shows on the form, what SaveSnippet
 * writes and what LoadSnippet reads back. Each test gets a new, shown form and its own temporary
 * folder, and Dispose disposes only the form. Dialogs are answered before they open: NewIDForm by
 * the polling timer in AnswerIdDialog, and message boxes by TestHost.AnswerNextDialog. The array
 * that AnswerNextDialog returns later holds each box's text as caption, colon and message.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using PriviNix.Tests;
using Xunit;

namespace SnipEdit.Tests
{
    /// <summary>MainForm as Program runs it; its private members are reached by reflection.</summary>
    public class MainFormTests : IDisposable
    {
        readonly MainForm form = new MainForm();
        /// <summary>
        /// A dashless GUID gives every test instance its own folder, so saved files never collide.
        /// </summary>
        readonly string folder = Path.Combine(Path.GetTempPath(), "snipedit-" + Guid.NewGuid().ToString("N"));

        public MainFormTests()
        {
            Directory.CreateDirectory(folder);
            form.Show();
        }

        public void Dispose()
        {
            form.Dispose();
        }

        /// <summary>
        /// Looks the field up on the runtime type, public or not. A wrong name makes GetField
        /// return null, so GetValue then throws, and a wrong T fails the cast.
        /// </summary>
        static T Get<T>(object o, string name)
        {
            return (T)o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public).GetValue(o);
        }

        /// <summary>
        /// Finds only non-public instance methods. Because of params, (null, EventArgs.Empty)
        /// arrives as the handler's sender and e, and a call with no arguments passes an empty
        /// array.
        /// </summary>
        static object Call(object o, string name, params object[] args)
        {
            return o.GetType().GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, args);
        }

        /// <summary>Fills the next NewIDForm when it opens and clicks OK.</summary>
        static void AnswerIdDialog(string type, string id, string value)
        {
            // A Windows Forms timer ticks on the UI thread, so it can fill the dialog while the
            // call that opened it has not yet returned. Arm it before that call.
            Timer timer = new Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                NewIDForm dialog = Application.OpenForms.OfType<NewIDForm>().FirstOrDefault();
                // The tick does nothing until the dialog exists and is visible, so the timer keeps
                // polling every 100 ms.
                if (dialog == null || !dialog.Visible) return;
                timer.Stop();
                Get<ComboBox>(dialog, "declarationTypeCombo").SelectedItem = type;
                Get<TextBox>(dialog, "idTB").Text = id;
                Get<TextBox>(dialog, "defaultValueTB").Text = value;
                Get<TextBox>(dialog, "toolTipTB").Text = "tip " + id;
                // Only a Literal is checked as editable, which is why "list" later shows false and
                // loads back as not editable.
                Get<CheckBox>(dialog, "editableCB").Checked = type == "Literal";
                Get<Button>(dialog, "okBtn").PerformClick();
            };
            timer.Start();
        }

        /// <summary>
        /// The identifier list's texts in display order.
        /// </summary>
        string[] Ids()
        {
            return Get<ListBox>(form, "IDListBox").Items.Cast<object>().Select(o => o.ToString()).ToArray();
        }

        [Fact]
        public void IdentifiersAreMadeEditedAndDeletedThroughTheDialog()
        {
            AnswerIdDialog("Literal", "name", "x");
            Call(form, "newIDBtn_Click", null, EventArgs.Empty);
            AnswerIdDialog("Object", "list", "new List()");
            Call(form, "newIDBtn_Click", null, EventArgs.Empty);
            // The identifiers were added as name and then list, yet the expected order is
            // alphabetical.
            Assert.Equal(new[] { "list", "name" }, Ids());
            // Going to 1 and back to 0 makes sure the selection really changes. Setting an index
            // that is already selected raises no change, and the detail boxes would not be
            // refilled for "list".
            Get<ListBox>(form, "IDListBox").SelectedIndex = 1;
            Get<ListBox>(form, "IDListBox").SelectedIndex = 0;
            Assert.Equal("new List()", Get<TextBox>(form, "defaultValueTB").Text);
            Assert.Equal("false", Get<TextBox>(form, "editableTB").Text);

            Get<ListBox>(form, "IDListBox").SelectedIndex = 1;
            AnswerIdDialog("Literal", "title", "y");
            // A double-click edits the selected "name". The dialog answers replace its type, ID
            // and value, so "title" takes its place.
            Call(form, "IDListBox_DoubleClick", null, EventArgs.Empty);
            Assert.Equal(new[] { "list", "title" }, Ids());
            Assert.Equal("y", Get<TextBox>(form, "defaultValueTB").Text);

            // The first delete removes the selected "title", and the second removes "list". With
            // the list empty, the edit button is disabled, and the trailing star on the file label
            // marks the changes as unsaved.
            Call(form, "delIDBtn_Click", null, EventArgs.Empty);
            Assert.Equal(new[] { "list" }, Ids());
            Call(form, "delIDBtn_Click", null, EventArgs.Empty);
            Assert.Empty(Ids());
            Assert.False(Get<Button>(form, "editIDBtn").Enabled);
            Assert.EndsWith("*", Get<Label>(form, "filenameLbl").Text);
        }

        [Fact]
        public void ASavedSnippetLoadsBackWithEveryField()
        {
            // Title and author hold <, > and &, so the saved XML must escape them and a load must
            // restore them unchanged.
            Get<TextBox>(form, "titleTB").Text = "Loop <each>";
            Get<TextBox>(form, "authorTB").Text = "Ann & Bob";
            Get<TextBox>(form, "descriptionTB").Text = "Walks a list";
            Get<TextBox>(form, "shortcutTB").Text = "each";
            Get<CheckBox>(form, "surroundsWithCB").Checked = true;
            Get<ComboBox>(form, "languageCombo").Text = "vb";
            // Called directly so that the form shows its VB layout before VBKindCombo is set.
            Call(form, "displayFormForSelectedLanguage");
            Get<ComboBox>(form, "VBKindCombo").Text = "method body";
            // Namespaces is a private string array field. Get<T> only reads fields, so this one is
            // set through reflection.
            typeof(MainForm).GetField("Namespaces", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(form, new[] { "System.IO", "System.Linq" });
            AnswerIdDialog("Literal", "name", "a<b");
            Call(form, "newIDBtn_Click", null, EventArgs.Empty);
            AnswerIdDialog("Object", "list", "c");
            Call(form, "newIDBtn_Click", null, EventArgs.Empty);
            // $name$ and $list$ refer to the two identifiers just made. The same text, with its \n
            // breaks, is expected back after the load.
            Get<RichTextBox>(form, "codeEditor").Text = "For Each $name$ In $list$\n$end$\nNext";
            string file = Path.Combine(folder, "loop.snippet");
            Assert.True((bool)Call(form, "SaveSnippet", file));

            string xml = File.ReadAllText(file);
            Assert.Contains("<Title>Loop &lt;each&gt;</Title>", xml);
            // The escaped default of "name", and the VB kind stored as a Kind attribute.
            Assert.Contains("<Default>a&lt;b</Default>", xml);
            Assert.Contains("Kind=\"method body\"", xml);

            // File > New drops the namespaces: the next snippet saves no Imports.
            Call(form, "newMenuItem_Click", null, EventArgs.Empty);
            Assert.True((bool)Call(form, "SaveSnippet", Path.Combine(folder, "new.snippet")));
            Assert.DoesNotContain("<Imports>", File.ReadAllText(Path.Combine(folder, "new.snippet")));

            // A second form that is never shown, so every value it displays must come from the
            // file.
            MainForm loaded = new MainForm();
            Call(loaded, "LoadSnippet", file);
            // Each expected value pairs with one control, in order: title, author, description,
            // shortcut, the two checkboxes, language and VB kind. expansionCB is expected checked
            // although only surroundsWithCB was set.
            Assert.Equal(new object[] { "Loop <each>", "Ann & Bob", "Walks a list", "each", true, true, "vb", "method body" },
                new object[] { Get<TextBox>(loaded, "titleTB").Text, Get<TextBox>(loaded, "authorTB").Text, Get<TextBox>(loaded, "descriptionTB").Text,
                    Get<TextBox>(loaded, "shortcutTB").Text, Get<CheckBox>(loaded, "expansionCB").Checked, Get<CheckBox>(loaded, "surroundsWithCB").Checked,
                    Get<ComboBox>(loaded, "languageCombo").Text, Get<ComboBox>(loaded, "VBKindCombo").Text });
            Assert.Equal(new[] { "System.IO", "System.Linq" }, (string[])typeof(MainForm).GetField("Namespaces", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(loaded));
            // Single throws unless exactly one identifier has that ID.
            MainForm.IDOb name = Get<ListBox>(loaded, "IDListBox").Items.Cast<MainForm.IDOb>().Single(i => i.ID == "name");
            Assert.Equal(new object[] { "Literal", "a<b", "tip name", true }, new object[] { name.DeclarationType, name.DefaultValue, name.Tooltip, name.Editable });
            Assert.False(Get<ListBox>(loaded, "IDListBox").Items.Cast<MainForm.IDOb>().Single(i => i.ID == "list").Editable);
            Assert.Equal("For Each $name$ In $list$\n$end$\nNext", Get<RichTextBox>(loaded, "codeEditor").Text);
            // After a load the label shows only the file name, with no star.
            Assert.Equal("loop.snippet", Get<Label>(loaded, "filenameLbl").Text);
        }

        [Fact]
        public void AMissingElementIsNamedInTheError()
        {
            string file = Path.Combine(folder, "broken.snippet");
            // The header holds only a Title, so Shortcut and the code are missing. The error box
            // must name the Shortcut element.
            File.WriteAllText(file, "<CodeSnippets><CodeSnippet><Header><Title>t</Title></Header></CodeSnippet></CodeSnippets>");
            // The answer is set up before LoadSnippet shows the box, and box[0] then holds the
            // box's text.
            string[] box = TestHost.AnswerNextDialog("OK");
            Call(form, "LoadSnippet", file);
            Assert.StartsWith("Error: [System.NullReferenceException]", box[0]);
            Assert.Contains("[Shortcut] snippet element", box[0]);
        }

        [Fact]
        public void RecentFilesKeepFourNewestFirstAndComeBackFromTheConfig()
        {
            // Adds files 1 to 5, then 3 again. After 1 to 5 the menu holds 5, 4, 3, 2, because 1
            // falls off as the oldest. Adding 3 again moves it to the top without a second entry,
            // which gives 3, 5, 4, 2.
            for (int i = 1; i <= 5; i++) Call(form, "AddToRecFileMenu", "/s/" + i + ".snippet");
            Call(form, "AddToRecFileMenu", "/s/3.snippet");
            ToolStripMenuItem recent = Get<ToolStripMenuItem>(form, "recentfileMenuItem");
            Assert.Equal(new[] { "/s/3.snippet", "/s/5.snippet", "/s/4.snippet", "/s/2.snippet" }, recent.DropDownItems.Cast<ToolStripItem>().Select(i => i.Text));

            // The closing handler writes the running executable's config file. Its old content is
            // kept and restored afterwards, or the file is deleted if it did not exist.
            string config = Application.ExecutablePath + ".config";
            string saved = File.Exists(config) ? File.ReadAllText(config) : null;
            try
            {
                // Two nulls become a two-element argument array, whereas a single null would be
                // taken as the array itself. The handler stores the menu as recentfile0 to
                // recentfile3, newest first.
                Call(form, "MainForm_FormClosed", null, null);
                XmlDocument xml = new XmlDocument();
                xml.Load(config);
                Assert.Equal("/s/3.snippet", xml.SelectSingleNode("//add[@key='recentfile0']/@value").Value);
                Assert.Equal("/s/2.snippet", xml.SelectSingleNode("//add[@key='recentfile3']/@value").Value);
            }
            finally
            {
                if (saved != null) File.WriteAllText(config, saved); else File.Delete(config);
            }
        }

        [Fact]
        public void PopupMenuInsertsTheIdentifierBetweenDollars()
        {
            AnswerIdDialog("Literal", "name", "x");
            Call(form, "newIDBtn_Click", null, EventArgs.Empty);
            ContextMenuStrip menu = Get<ContextMenuStrip>(form, "editorPopupMenu");
            // Opening rebuilds the menu from the current identifiers. Item 1 is left out of the
            // comparison, leaving "name" and the fixed end and selected entries.
            Call(form, "editorPopupMenu_Opening", menu, new System.ComponentModel.CancelEventArgs());
            Assert.Equal(new[] { "name", "end", "selected" }, menu.Items.Cast<ToolStripItem>().Where((item, i) => i != 1).Select(i => i.Text));
            // Clicking "name" inserts it, wrapped in dollar signs, into the empty editor.
            Call(form, "editorPopupMenu_ItemClicked", menu, new ToolStripItemClickedEventArgs(menu.Items[0]));
            Assert.Equal("$name$", Get<RichTextBox>(form, "codeEditor").Text);
        }

        [Fact]
        public void UnsavedChangesAreMarkedAndClosingAsksToSave()
        {
            string file = Path.Combine(folder, "mark.snippet");
            // A save sets the label to the bare file name, and any later edit appends a star.
            Call(form, "SaveSnippet", file);
            Assert.Equal("mark.snippet", Get<Label>(form, "filenameLbl").Text);
            Get<TextBox>(form, "titleTB").Text = "changed";
            Assert.Equal("mark.snippet*", Get<Label>(form, "filenameLbl").Text);

            FormClosingEventArgs closing = new FormClosingEventArgs(CloseReason.UserClosing, false);
            // Yes to the Save Changes? question makes closing save to the same file without
            // cancelling the close.
            string[] box = TestHost.AnswerNextDialog("Yes");
            Call(form, "MainForm_FormClosing", null, closing);
            Assert.Equal("Save Changes?: Do you want to save your changes?", box[0]);
            Assert.False(closing.Cancel);
            Assert.Contains("<Title>changed</Title>", File.ReadAllText(file));
            // The save on closing clears the star again.
            Assert.Equal("mark.snippet", Get<Label>(form, "filenameLbl").Text);
            // Saved twice, the file is listed once in Recent Files.
            Assert.Single(Get<ToolStripMenuItem>(form, "recentfileMenuItem").DropDownItems.Cast<ToolStripItem>(), i => i.Text == file);

            // A new snippet has no file name, so saving it fails: neither Open nor New may drop it.
            Call(form, "newMenuItem_Click", null, EventArgs.Empty);
            Get<TextBox>(form, "titleTB").Text = "draft";
            // Yes answers the save question, and OK answers the error that follows because the new
            // snippet has no file; box[1] holds that error. The load is then dropped and the draft
            // stays.
            box = TestHost.AnswerNextDialog("Yes", "OK");
            Call(form, "LoadSnippet", file);
            Assert.Equal(": You must enter a file name!", box[1]);
            Assert.Equal("draft", Get<TextBox>(form, "titleTB").Text);
            // New behaves the same way: the failed save leaves the draft in place.
            box = TestHost.AnswerNextDialog("Yes", "OK");
            Call(form, "newMenuItem_Click", null, EventArgs.Empty);
            Assert.Equal(": You must enter a file name!", box[1]);
            Assert.Equal("draft", Get<TextBox>(form, "titleTB").Text);
        }
    }
}
