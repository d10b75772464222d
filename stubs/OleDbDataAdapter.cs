// Stand-in for System.Data.OleDb.OleDbDataAdapter with the Jet 4.0 provider, which Mono does not
// implement. It reads Data Source from the OLE DB connection string and runs the given SQL on
// that file through System.Data.Odbc and Debian's SQLite3 ODBC driver (libsqliteodbc).
namespace System.Data.OleDb
{
	using System.Data.Common;
	using System.Data.Odbc;

	public class OleDbDataAdapter
	{
		private readonly string selectCommandText;
		private readonly string odbcConnectionString;

		public OleDbDataAdapter(string selectCommandText, string selectConnectionString)
		{
			DbConnectionStringBuilder oleDb = new DbConnectionStringBuilder();
			oleDb.ConnectionString = selectConnectionString;
			OdbcConnectionStringBuilder odbc = new OdbcConnectionStringBuilder();
			odbc.Driver = "SQLite3";
			odbc["Database"] = oleDb["Data Source"];
			this.selectCommandText = selectCommandText;
			this.odbcConnectionString = odbc.ConnectionString;
		}

		public int Fill(DataSet dataSet)
		{
			using (OdbcDataAdapter adapter = new OdbcDataAdapter(selectCommandText, odbcConnectionString))
			{
				return adapter.Fill(dataSet);
			}
		}
	}
}
