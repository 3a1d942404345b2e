namespace SnipEdit
{
	partial class NamespacesForm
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
			this.namespacesLabel = new System.Windows.Forms.Label();
			this.namespacesTB = new System.Windows.Forms.TextBox();
			this.okBtn = new System.Windows.Forms.Button();
			this.cancelBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// namespacesLabel
			// 
			this.namespacesLabel.Location = new System.Drawing.Point(12, 9);
			this.namespacesLabel.Size = new System.Drawing.Size(300, 20);
			this.namespacesLabel.Text = "Imported namespaces, one a line";
			// 
			// namespacesTB
			// 
			this.namespacesTB.AcceptsReturn = true;
			this.namespacesTB.Location = new System.Drawing.Point(12, 32);
			this.namespacesTB.Multiline = true;
			this.namespacesTB.Name = "namespacesTB";
			this.namespacesTB.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.namespacesTB.Size = new System.Drawing.Size(300, 150);
			this.namespacesTB.TabIndex = 0;
			// 
			// okBtn
			// 
			this.okBtn.Location = new System.Drawing.Point(156, 192);
			this.okBtn.Name = "okBtn";
			this.okBtn.Size = new System.Drawing.Size(75, 23);
			this.okBtn.TabIndex = 1;
			this.okBtn.Text = "OK";
			this.okBtn.Click += new System.EventHandler(this.okBtn_Click);
			// 
			// cancelBtn
			// 
			this.cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.cancelBtn.Location = new System.Drawing.Point(237, 192);
			this.cancelBtn.Name = "cancelBtn";
			this.cancelBtn.Size = new System.Drawing.Size(75, 23);
			this.cancelBtn.TabIndex = 2;
			this.cancelBtn.Text = "Cancel";
			// 
			// NamespacesForm
			// 
			this.CancelButton = this.cancelBtn;
			this.ClientSize = new System.Drawing.Size(324, 227);
			this.Controls.Add(this.namespacesLabel);
			this.Controls.Add(this.namespacesTB);
			this.Controls.Add(this.okBtn);
			this.Controls.Add(this.cancelBtn);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NamespacesForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "VB Namespaces";
			this.Load += new System.EventHandler(this.NamespacesForm_Load);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion

		private System.Windows.Forms.Label namespacesLabel;
		private System.Windows.Forms.TextBox namespacesTB;
		private System.Windows.Forms.Button okBtn;
		private System.Windows.Forms.Button cancelBtn;
	}
}
