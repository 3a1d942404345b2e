using System.Windows.Forms;

namespace SnipEdit
{
	/// <summary>
	/// Names the program and its version.
	/// </summary>
	public partial class AboutForm : Form
	{
		public AboutForm()
		{
			InitializeComponent();
			versionLbl.Text = "Version " + Application.ProductVersion;
		}
	}
}
