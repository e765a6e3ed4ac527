/*
 * Runs a SQL command against an ODBC data source name and returns the rows in a one-table DataSet.
 * GetDataSetSP creates the DataSet and its named table, and FillDataSet opens the connection,
 * loads the reader's rows into that first table and closes it. On failure the connection is
 * closed, the error is logged and the exception rethrown. SqlDataAccessObject stores the data
 * source name for each instance and adds helpers that move a date to the start or end of its day.
 */
namespace LANTATRA.DataAccess.Sql
{
	using System;
	using System.Data;
	using System.Data.SqlClient;
	using System.Data.Odbc;
	using System.Security.Principal;

	using LANTATRA.Utils;


	internal abstract class DataAccessObject
	{

		#region DataSet Utilities
		private static void FillDataSet(DataSet dataSet, string commandText, string connectionString)
		{
			if (connectionString == null)
				throw new ArgumentNullException("connection");
			if (dataSet == null)
				throw new ArgumentNullException("dataSet");

            // Callers pass only the data source name, so it becomes an ODBC connection string
            // here, e.g. "X" becomes "DSN=X".
            connectionString = "DSN=" + connectionString;

			OdbcConnection odbcConnection = new OdbcConnection(connectionString);
			OdbcCommand odbcCommand = new OdbcCommand(commandText);
			
			// Table 0 must already exist, which GetDataSetSP ensures; clearing it means a refill
			// replaces earlier rows instead of appending to them.
			dataSet.Tables[0].Clear();		

			try
			{
                odbcCommand.Connection = odbcConnection;

				odbcConnection.Open();

                // Load takes its columns from the reader's schema and adds every returned row.
                dataSet.Tables[0].Load(odbcCommand.ExecuteReader());

                odbcCommand.Connection.Close();

				odbcConnection.Close();

				odbcConnection.Dispose();
			}
			catch (Exception ex)
			{
				odbcConnection.Close();
				
				odbcConnection.Dispose();
				
				LogManagement.AddToLog("Data Access Object> Fill DataSet. Failed to add rows. Reason: " + ex.Message, false, "");
				
				// A bare throw keeps the original stack trace after logging.
				throw;
			}
        }

		protected static DataSet GetDataSetSP(string dsName, string dsTableName, string commandText, string connectionString)
		{
			DataSet ds = new DataSet(dsName);
			ds.Tables.Add(dsTableName);

			FillDataSet(ds, commandText, connectionString);

			return ds;
		}

		#endregion
	}

	internal abstract class SqlDataAccessObject : DataAccessObject
	{
		protected string connectionString = null;

		public SqlDataAccessObject(string connectionString)
		{
			this.connectionString = connectionString;
		}

		#region Execute DataSet
		protected DataSet ExecuteDataSetSP(string dsName, string dsTableName, string commandText)
		{
			return GetDataSetSP(dsName, dsTableName, commandText, connectionString);
		}
		#endregion

		#region Date Utilities

		// convert DateTime to the begining of the day
		public static DateTime DateTimeSetMinimumTime(DateTime dt)
		{
			return new DateTime(dt.Year, dt.Month, dt.Day, 0, 0, 0);
		}

		// convert DateTime to the end of the day
		public static DateTime DateTimeSetMaximumTime(DateTime dt)
		{
			// 998 ms is used because SQL Server datetime rounds to 1/300 second, so .999 would
			// round up to the next day while .998 stays at 23:59:59.997.
			return new DateTime(dt.Year, dt.Month, dt.Day, 23, 59, 59, 998);
		}

		// convert DateTime to the end of the day, in reality 29 seconds since SqlServer stores seconds as smalldatetime and 59 will round it up to the next minute
		public static DateTime SmallDateTimeSetMaximumTime(DateTime dt)
		{
			return new DateTime(dt.Year, dt.Month, dt.Day, 23, 59, 29, 998);
		}

		#endregion
	}
}
