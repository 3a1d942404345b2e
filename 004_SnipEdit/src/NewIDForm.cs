using System;
using System.Windows.Forms;

namespace SnipEdit
{
	/// <summary>
	/// Asks for one snippet identifier: a Literal or an Object with its ID, default value,
	/// function, tooltip and whether it is editable. The controls are filled from the properties
	/// when the dialog opens and read back into them on OK.
	/// </summary>
	public partial class NewIDForm : Form
	{
		public string DeclarationType = "Literal";
		public string ID = "";
		public string DefaultValue = "";
		public string Function = "";
		public string Tooltip = "";
		public bool Editable = true;

		public NewIDForm()
		{
			InitializeComponent();
		}

		private void NewIDForm_Load(object sender, EventArgs e)
		{
			declarationTypeCombo.SelectedItem = (DeclarationType == "Object") ? "Object" : "Literal";
			idTB.Text = ID;
			defaultValueTB.Text = DefaultValue;
			functionTB.Text = Function;
			toolTipTB.Text = Tooltip;
			editableCB.Checked = Editable;
		}

		private void okBtn_Click(object sender, EventArgs e)
		{
			DeclarationType = declarationTypeCombo.Text;
			ID = idTB.Text;
			DefaultValue = defaultValueTB.Text;
			Function = functionTB.Text;
			Tooltip = toolTipTB.Text;
			Editable = editableCB.Checked;
			DialogResult = DialogResult.OK;
		}
	}
}
