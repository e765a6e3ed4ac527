namespace LANTATRA.Radius.Common
{
	using System.Collections.Generic;

	/// <summary>
	/// Data access used by the RADIUS server; the implementation is loaded by name at start.
	/// </summary>
	public interface IRadiusDataAccess
	{
		/// <summary>
		/// Adds every RADIUS client, IP address to shared secret; false when none could be read.
		/// </summary>
		bool GetRadiusClients(ref Dictionary<string, string> dictionary);
	}
}
