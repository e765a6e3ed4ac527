/*
 * Reads the RADIUS clients table into a caller-supplied dictionary that maps IP address to shared
 * secret. It logs each address with the secret masked. It returns false if the dictionary is still
 * empty or if any exception occurs, which goes to the Windows event log.
 */
namespace LANTATRA.DataAccess.Sql
{
	using System;
	using System.Data;
	using System.Data.SqlClient;
	using System.Diagnostics;
	using System.Collections.Generic;

	using LANTATRA.Utils;
	using LANTATRA.Radius.Common;

	public class RadiusDataAccess : IRadiusDataAccess
	{
		#region DataMembers
		private SqlDataAccess dataAccess;
		#endregion

		public RadiusDataAccess()
		{
			dataAccess = new SqlDataAccess();
		}

        public bool GetRadiusClients(ref Dictionary<string, string> dictionary)
        {
            try
            {
                foreach (DataRow dr in dataAccess.DSSelectClients(null).Tables[0].Rows)
                {
                    // The casts throw when a column is DBNull, which ends the loop through the
                    // catch.
                    string ip_address = (string)dr["ip_address"];
                    string shared_secret = (string)dr["shared_secret"];

                    // Add throws on a duplicate IP, including one already in the dictionary, so
                    // entries added before it remain and false is returned.
                    dictionary.Add(ip_address, shared_secret);

                    LogManagement.AddToLog("RADIUS Client: " + ip_address + " Shared Secret: *******", false, "");
                }

                LogManagement.AddToLog("", false, "");

                if (dictionary.Count == 0)
                {
                    LogManagement.AddToLog(">>> There are no Radius Clients !!!", false, "");
                    return false;
                }
            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("LANTATRA Radius Server", "An Exception occurred in DataAccess.Sql.RadiusDataAccess.GetRadiusClients():\n\n" + ex.Message, EventLogEntryType.Error);
                return false;
            }

            return true;
        }
	}
}
