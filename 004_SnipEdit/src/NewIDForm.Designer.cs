namespace SnipEdit
{
	partial class NewIDForm
	{
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		private void InitializeComponent()
		{
			this.declarationTypeLabel = new System.Windows.Forms.Label();
			this.declarationTypeCombo = new System.Windows.Forms.ComboBox();
			this.idLabel = new System.Windows.Forms.Label();
			this.idTB = new System.Windows.Forms.TextBox();
			this.defaultValueLabel = new System.Windows.Forms.Label();
			this.defaultValueTB = new System.Windows.Forms.TextBox();
			this.functionLabel = new System.Windows.Forms.Label();
			this.functionTB = new System.Windows.Forms.TextBox();
			this.toolTipLabel = new System.Windows.Forms.Label();
			this.toolTipTB = new System.Windows.Forms.TextBox();
			this.editableCB = new System.Windows.Forms.CheckBox();
			this.okBtn = new System.Windows.Forms.Button();
			this.cancelBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// declarationTypeLabel
			// 
			this.declarationTypeLabel.Location = new System.Drawing.Point(12, 15);
			this.declarationTypeLabel.Size = new System.Drawing.Size(80, 20);
			this.declarationTypeLabel.Text = "Type";
			// 
			// declarationTypeCombo
			// 
			this.declarationTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.declarationTypeCombo.Items.AddRange(new object[] {
            "Literal",
            "Object"});
			this.declarationTypeCombo.Location = new System.Drawing.Point(100, 12);
			this.declarationTypeCombo.Name = "declarationTypeCombo";
			this.declarationTypeCombo.Size = new System.Drawing.Size(120, 21);
			this.declarationTypeCombo.TabIndex = 0;
			// 
			// idLabel
			// 
			this.idLabel.Location = new System.Drawing.Point(12, 45);
			this.idLabel.Size = new System.Drawing.Size(80, 20);
			this.idLabel.Text = "ID";
			// 
			// idTB
			// 
			this.idTB.Location = new System.Drawing.Point(100, 42);
			this.idTB.Name = "idTB";
			this.idTB.Size = new System.Drawing.Size(260, 20);
			this.idTB.TabIndex = 1;
			// 
			// defaultValueLabel
			// 
			this.defaultValueLabel.Location = new System.Drawing.Point(12, 75);
			this.defaultValueLabel.Size = new System.Drawing.Size(80, 20);
			this.defaultValueLabel.Text = "Default";
			// 
			// defaultValueTB
			// 
			this.defaultValueTB.Location = new System.Drawing.Point(100, 72);
			this.defaultValueTB.Name = "defaultValueTB";
			this.defaultValueTB.Size = new System.Drawing.Size(260, 20);
			this.defaultValueTB.TabIndex = 2;
			// 
			// functionLabel
			// 
			this.functionLabel.Location = new System.Drawing.Point(12, 105);
			this.functionLabel.Size = new System.Drawing.Size(80, 20);
			this.functionLabel.Text = "Function";
			// 
			// functionTB
			// 
			this.functionTB.Location = new System.Drawing.Point(100, 102);
			this.functionTB.Name = "functionTB";
			this.functionTB.Size = new System.Drawing.Size(260, 20);
			this.functionTB.TabIndex = 3;
			// 
			// toolTipLabel
			// 
			this.toolTipLabel.Location = new System.Drawing.Point(12, 135);
			this.toolTipLabel.Size = new System.Drawing.Size(80, 20);
			this.toolTipLabel.Text = "Tooltip";
			// 
			// toolTipTB
			// 
			this.toolTipTB.Location = new System.Drawing.Point(100, 132);
			this.toolTipTB.Name = "toolTipTB";
			this.toolTipTB.Size = new System.Drawing.Size(260, 20);
			this.toolTipTB.TabIndex = 4;
			// 
			// editableCB
			// 
			this.editableCB.Location = new System.Drawing.Point(100, 160);
			this.editableCB.Name = "editableCB";
			this.editableCB.Size = new System.Drawing.Size(120, 20);
			this.editableCB.TabIndex = 5;
			this.editableCB.Text = "Editable";
			// 
			// okBtn
			// 
			this.okBtn.Location = new System.Drawing.Point(204, 192);
			this.okBtn.Name = "okBtn";
			this.okBtn.Size = new System.Drawing.Size(75, 23);
			this.okBtn.TabIndex = 6;
			this.okBtn.Text = "OK";
			this.okBtn.Click += new System.EventHandler(this.okBtn_Click);
			// 
			// cancelBtn
			// 
			this.cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.cancelBtn.Location = new System.Drawing.Point(285, 192);
			this.cancelBtn.Name = "cancelBtn";
			this.cancelBtn.Size = new System.Drawing.Size(75, 23);
			this.cancelBtn.TabIndex = 7;
			this.cancelBtn.Text = "Cancel";
			// 
			// NewIDForm
			// 
			this.AcceptButton = this.okBtn;
			this.CancelButton = this.cancelBtn;
			this.ClientSize = new System.Drawing.Size(374, 228);
			this.Controls.Add(this.declarationTypeLabel);
			this.Controls.Add(this.declarationTypeCombo);
			this.Controls.Add(this.idLabel);
			this.Controls.Add(this.idTB);
			this.Controls.Add(this.defaultValueLabel);
			this.Controls.Add(this.defaultValueTB);
			this.Controls.Add(this.functionLabel);
			this.Controls.Add(this.functionTB);
			this.Controls.Add(this.toolTipLabel);
			this.Controls.Add(this.toolTipTB);
			this.Controls.Add(this.editableCB);
			this.Controls.Add(this.okBtn);
			this.Controls.Add(this.cancelBtn);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NewIDForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Snippet Identifier";
			this.Load += new System.EventHandler(this.NewIDForm_Load);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion

		private System.Windows.Forms.Label declarationTypeLabel;
		private System.Windows.Forms.ComboBox declarationTypeCombo;
		private System.Windows.Forms.Label idLabel;
		private System.Windows.Forms.TextBox idTB;
		private System.Windows.Forms.Label defaultValueLabel;
		private System.Windows.Forms.TextBox defaultValueTB;
		private System.Windows.Forms.Label functionLabel;
		private System.Windows.Forms.TextBox functionTB;
		private System.Windows.Forms.Label toolTipLabel;
		private System.Windows.Forms.TextBox toolTipTB;
		private System.Windows.Forms.CheckBox editableCB;
		private System.Windows.Forms.Button okBtn;
		private System.Windows.Forms.Button cancelBtn;
	}
}
