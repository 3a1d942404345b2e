using System;
using System.Windows.Forms;

namespace SnipEdit
{
	/// <summary>
	/// Edits the settings: the default snippet author, the snippet folder and whether tooltips
	/// show. The controls are filled when the dialog opens and read back on OK.
	/// </summary>
	public partial class ConfigForm : Form
	{
		public string SnippetAuthor = "";
		public string SnippetDirectory = "";
		public bool ShowTooltips = true;

		public ConfigForm()
		{
			InitializeComponent();
		}

		private void ConfigForm_Load(object sender, EventArgs e)
		{
			authorTB.Text = SnippetAuthor;
			directoryTB.Text = SnippetDirectory;
			tooltipsCB.Checked = ShowTooltips;
		}

		private void okBtn_Click(object sender, EventArgs e)
		{
			SnippetAuthor = authorTB.Text;
			SnippetDirectory = directoryTB.Text;
			ShowTooltips = tooltipsCB.Checked;
			DialogResult = DialogResult.OK;
		}
	}
}
