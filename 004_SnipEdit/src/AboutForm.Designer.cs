namespace SnipEdit
{
	partial class AboutForm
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
			this.titleLbl = new System.Windows.Forms.Label();
			this.versionLbl = new System.Windows.Forms.Label();
			this.okBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// titleLbl
			// 
			this.titleLbl.Location = new System.Drawing.Point(12, 15);
			this.titleLbl.Name = "titleLbl";
			this.titleLbl.Size = new System.Drawing.Size(340, 20);
			this.titleLbl.Text = "Sniped! :: PriviNix Software Snippet Editor for Visual Studio";
			// 
			// versionLbl
			// 
			this.versionLbl.Location = new System.Drawing.Point(12, 40);
			this.versionLbl.Name = "versionLbl";
			this.versionLbl.Size = new System.Drawing.Size(340, 20);
			// 
			// okBtn
			// 
			this.okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.okBtn.Location = new System.Drawing.Point(277, 72);
			this.okBtn.Name = "okBtn";
			this.okBtn.Size = new System.Drawing.Size(75, 23);
			this.okBtn.TabIndex = 0;
			this.okBtn.Text = "OK";
			// 
			// AboutForm
			// 
			this.AcceptButton = this.okBtn;
			this.CancelButton = this.okBtn;
			this.ClientSize = new System.Drawing.Size(364, 107);
			this.Controls.Add(this.titleLbl);
			this.Controls.Add(this.versionLbl);
			this.Controls.Add(this.okBtn);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AboutForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "About Sniped!";
			this.ResumeLayout(false);
		}

		#endregion

		private System.Windows.Forms.Label titleLbl;
		private System.Windows.Forms.Label versionLbl;
		private System.Windows.Forms.Button okBtn;
	}
}
