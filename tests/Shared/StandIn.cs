using System;
using System.Data.SqlClient;

/// <summary>
/// Shared by the C# test projects: direct access to the SQL Server stand-in that
/// stubs/standins.sh starts.
/// </summary>
static class StandIn
{
    public static readonly string DataSource = Environment.GetEnvironmentVariable("SQL_STANDIN") ?? "127.0.0.1,14330";

    /// <summary>Runs the statements with @p0, @p1, ... bound to values (null as NULL); returns the first cell, if any.</summary>
    public static object Sql(string catalog, string statements, params object[] values)
    {
        using (var con = new SqlConnection("Data Source=" + DataSource + ";User Id=sa;Password=sa;Initial Catalog=" + catalog))
        {
            con.Open();
            var cmd = new SqlCommand(statements, con);
            for (int i = 0; i < values.Length; i++)
                cmd.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
            return cmd.ExecuteScalar();
        }
    }
}
