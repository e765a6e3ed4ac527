/*
 * Installer that installation tools pick up through RunInstaller(true). It registers one service
 * named CATRADIUSAuthServer that starts automatically and runs under the LocalSystem account.
 */
namespace LANTATRA.Radius
{
    using System.Configuration.Install;
	using System.ComponentModel;
	using System.ServiceProcess;

	/// <summary>
	/// Summary description for RadiusServicesInstaller.
	/// </summary>
    [RunInstaller(true)]
	public class RadiusServicesInstaller : Installer
	{
		public RadiusServicesInstaller()
		{
			ServiceProcessInstaller processInstaller = new ServiceProcessInstaller();
			processInstaller.Account = ServiceAccount.LocalSystem;

			ServiceInstaller authServiceInstaller = new ServiceInstaller();
			authServiceInstaller.DisplayName = "CAT Radius Authorization Service";
			authServiceInstaller.ServiceName = "CATRADIUSAuthServer";
			authServiceInstaller.Description = "Example Vendor Inc CAT Authentication Server mini RADIUS Service. Used for Authentication only";
			authServiceInstaller.StartType = ServiceStartMode.Automatic;

			// Both installers are added: the process installer supplies the account and the
			// service installer supplies the service entry.
			Installers.Add(authServiceInstaller);
			Installers.Add(processInstaller);
		}
	}
}
