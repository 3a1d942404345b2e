using System;
using System.Windows.Forms;

namespace SnipEdit
{
	/// <summary>
	/// Edits the namespaces a VB snippet imports, one a line. Blank lines are dropped on OK.
	/// </summary>
	public partial class NamespacesForm : Form
	{
		public string[] NameSpaces = new string[] {};

		public NamespacesForm()
		{
			InitializeComponent();
		}

		private void NamespacesForm_Load(object sender, EventArgs e)
		{
			namespacesTB.Lines = NameSpaces;
		}

		private void okBtn_Click(object sender, EventArgs e)
		{
			NameSpaces = namespacesTB.Text.Split(new char[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
			DialogResult = DialogResult.OK;
		}
	}
}
