namespace LANTATRA.DataAccess.Sql
{
	using System.Data;
	using System.Data.SqlClient;


	using LANTATRA.Utils;

	internal class SqlDataAccess : SqlDataAccessObject
	{
		#region Constructors
		/// <summary>
		/// Constructor
		/// </summary>
		public SqlDataAccess() : base("")
		{
			// Replaces the empty base value with the default DSN name from GlobalValues.
			connectionString = GlobalValues.DefaultDSN;	// internally it is an ODBC DataSource connection.
		}
		/// <summary>
		/// Constructor
		/// </summary>
		public SqlDataAccess(string connectionString) : base(connectionString)
		{
		}
		#endregion

		#region Data Access Functions

		/// <summary>
		/// This Function returns all the clients in a DataSet.
		/// </summary>
		/// <returns>The Clients DataSet</returns>
		public DataSet DSSelectClients(string ip_address)
		{
			// The ip_address argument is not used; every row in the clients table is returned.
			return ExecuteDataSetSP("clients", "client", "select * from clients");
		}

		#endregion
	}
}
