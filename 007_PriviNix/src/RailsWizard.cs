using System;
using System.Data.Common;
using System.Data.SqlClient;
using MySqlConnector;

namespace PriviNix
{
  /// <summary>
  /// The Rails project wizard's database checks. Each opens and closes a connection, without
  /// pooling, with the form's host, user name and password; it returns null on success, else the
  /// error's message.
  /// </summary>
  public class RailsWizard
  {
    public string dbHelperSQLServerCheckConnection(RailsInputForm form)
    {
      SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder();
      builder.DataSource = form.Host;
      builder.UserID = form.UserName;
      builder.Password = form.Password;
      builder.Pooling = false;
      return CheckConnection(new SqlConnection(builder.ConnectionString));
    }

    public string dbHelperMySQLCheckConnection(RailsInputForm form)
    {
      MySqlConnectionStringBuilder builder = new MySqlConnectionStringBuilder();
      builder.Server = form.Host;
      builder.UserID = form.UserName;
      builder.Password = form.Password;
      builder.Pooling = false;
      return CheckConnection(new MySqlConnection(builder.ConnectionString));
    }

    private static string CheckConnection(DbConnection connection)
    {
      try
      {
        using (connection)
        {
          connection.Open();
        }
        return null;
      }
      catch (Exception e)
      {
        return e.Message;
      }
    }
  }
}
