using System;
using System.Windows.Forms;
using PriviNix;

namespace RailsDialogExample
{
    /// <summary>
    /// Plays the IDE for the Create Rails Project dialog: registers the global service provider
    /// (with the help stand-in), shows the dialog with a RailsWizard, and prints the values on OK.
    /// </summary>
    static class Program
    {
        [STAThread]
        static int Main()
        {
            VsHelpStub.GlobalServiceProvider.Register();
            RailsInputForm form = new RailsInputForm(new RailsWizard());
            if (form.ShowDialog() != DialogResult.OK)
            {
                Console.WriteLine("Cancelled");
                return 1;
            }
            Console.WriteLine("Database: " + form.Database);
            Console.WriteLine("DatabaseName: " + form.DatabaseName);
            Console.WriteLine("UserName: " + form.UserName);
            Console.WriteLine("Password: " + form.Password);
            Console.WriteLine("Host: " + form.Host);
            Console.WriteLine("Development: {0}, Test: {1}, Production: {2}", form.Development, form.Test, form.Production);
            return 0;
        }
    }
}
