namespace SnipEdit
{
	partial class ConfigForm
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
			this.authorLabel = new System.Windows.Forms.Label();
			this.authorTB = new System.Windows.Forms.TextBox();
			this.directoryLabel = new System.Windows.Forms.Label();
			this.directoryTB = new System.Windows.Forms.TextBox();
			this.tooltipsCB = new System.Windows.Forms.CheckBox();
			this.okBtn = new System.Windows.Forms.Button();
			this.cancelBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// authorLabel
			// 
			this.authorLabel.Location = new System.Drawing.Point(12, 15);
			this.authorLabel.Size = new System.Drawing.Size(100, 20);
			this.authorLabel.Text = "Snippet author";
			// 
			// authorTB
			// 
			this.authorTB.Location = new System.Drawing.Point(120, 12);
			this.authorTB.Name = "authorTB";
			this.authorTB.Size = new System.Drawing.Size(280, 20);
			this.authorTB.TabIndex = 0;
			// 
			// directoryLabel
			// 
			this.directoryLabel.Location = new System.Drawing.Point(12, 45);
			this.directoryLabel.Size = new System.Drawing.Size(100, 20);
			this.directoryLabel.Text = "Snippet folder";
			// 
			// directoryTB
			// 
			this.directoryTB.Location = new System.Drawing.Point(120, 42);
			this.directoryTB.Name = "directoryTB";
			this.directoryTB.Size = new System.Drawing.Size(280, 20);
			this.directoryTB.TabIndex = 1;
			// 
			// tooltipsCB
			// 
			this.tooltipsCB.Location = new System.Drawing.Point(120, 70);
			this.tooltipsCB.Name = "tooltipsCB";
			this.tooltipsCB.Size = new System.Drawing.Size(160, 20);
			this.tooltipsCB.TabIndex = 2;
			this.tooltipsCB.Text = "Show tooltips";
			// 
			// okBtn
			// 
			this.okBtn.Location = new System.Drawing.Point(244, 102);
			this.okBtn.Name = "okBtn";
			this.okBtn.Size = new System.Drawing.Size(75, 23);
			this.okBtn.TabIndex = 3;
			this.okBtn.Text = "OK";
			this.okBtn.Click += new System.EventHandler(this.okBtn_Click);
			// 
			// cancelBtn
			// 
			this.cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.cancelBtn.Location = new System.Drawing.Point(325, 102);
			this.cancelBtn.Name = "cancelBtn";
			this.cancelBtn.Size = new System.Drawing.Size(75, 23);
			this.cancelBtn.TabIndex = 4;
			this.cancelBtn.Text = "Cancel";
			// 
			// ConfigForm
			// 
			this.AcceptButton = this.okBtn;
			this.CancelButton = this.cancelBtn;
			this.ClientSize = new System.Drawing.Size(414, 138);
			this.Controls.Add(this.authorLabel);
			this.Controls.Add(this.authorTB);
			this.Controls.Add(this.directoryLabel);
			this.Controls.Add(this.directoryTB);
			this.Controls.Add(this.tooltipsCB);
			this.Controls.Add(this.okBtn);
			this.Controls.Add(this.cancelBtn);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ConfigForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Configure";
			this.Load += new System.EventHandler(this.ConfigForm_Load);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion

		private System.Windows.Forms.Label authorLabel;
		private System.Windows.Forms.TextBox authorTB;
		private System.Windows.Forms.Label directoryLabel;
		private System.Windows.Forms.TextBox directoryTB;
		private System.Windows.Forms.CheckBox tooltipsCB;
		private System.Windows.Forms.Button okBtn;
		private System.Windows.Forms.Button cancelBtn;
	}
}
