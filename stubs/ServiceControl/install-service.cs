// Stand-in for the Windows service install step: the script that install-service.sh runs (Mono's csharp) to write the service's registry key.
using Microsoft.Win32;
var svcName = System.Environment.GetEnvironmentVariable("SVC_NAME");
var svcKey = Registry.LocalMachine.CreateSubKey(@"SYSTEM\CurrentControlSet\Services\" + svcName);
svcKey.SetValue("ImagePath", System.Environment.GetEnvironmentVariable("SVC_IMAGE"));
svcKey.SetValue("DisplayName", System.Environment.GetEnvironmentVariable("SVC_DISPLAY"));
svcKey.Close();
System.Console.WriteLine("Installed service " + svcName + ": " + System.Environment.GetEnvironmentVariable("SVC_IMAGE"));
