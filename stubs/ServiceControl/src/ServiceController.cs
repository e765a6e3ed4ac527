// Stand-in for System.ServiceProcess.ServiceController (the Windows Service Control Manager's client): runs a service's ImagePath under mono-service.
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using Microsoft.Win32;

namespace System.ServiceProcess
{
    /// <summary>
    /// A service is installed when HKLM\SYSTEM\CurrentControlSet\Services\&lt;name&gt; holds its ImagePath (stubs/ServiceControl/install-service.sh
    /// writes it, as Windows' installer does). Start runs `mono-service -l:&lt;lock&gt; -d:&lt;folder&gt; &lt;ImagePath&gt;`; the service is
    /// Running while its lock file names a live mono-service process that has its stop control in place; Stop sends that process SIGTERM (mono-service then calls OnStop).
    /// Lock files live beside the registry in use (MONO_REGISTRY_PATH, else Mono's machine registry), in its ServiceControl folder.
    /// Names are compared without regard to case, as Windows does. Like the real class, Status is read once and kept until Refresh or WaitForStatus.
    /// </summary>
    public class ServiceController : Component
    {
        private const string ServicesKey = @"SYSTEM\CurrentControlSet\Services";
        private string name = "";
        private bool statusGenerated;
        private ServiceControllerStatus status;
        private bool stopSent;

        public ServiceController()
        {
        }

        public string ServiceName
        {
            get { return name; }
            set
            {
                name = value ?? "";
                statusGenerated = false;
                stopSent = false;
            }
        }

        public ServiceControllerStatus Status
        {
            get
            {
                if (!statusGenerated)
                {
                    status = QueryStatus();
                    statusGenerated = true;
                }
                return status;
            }
        }

        public void Refresh()
        {
            statusGenerated = false;
        }

        public void Start()
        {
            string imagePath = GetImagePath();
            if (ProcessId() > 0)
                throw new InvalidOperationException("Cannot start service " + name + " on computer '.'. An instance of the service is already running.");
            if (!File.Exists(imagePath))
                throw new InvalidOperationException("Cannot start service " + name + " on computer '.'. The system cannot find the file specified: " + imagePath);

            string lockFile = LockFile();
            Directory.CreateDirectory(Path.GetDirectoryName(lockFile));
            if (File.Exists(lockFile)) File.Delete(lockFile);

            // Like the SCM for a service in its own process, no -n: (the process runs the service it defines; mono-service would
            // match -n: with case). In a session of its own (setsid), so that the service outlives the program that started it;
            // its input and output go to /dev/null, as mono-service's own background mode does.
            string command = "exec setsid -w mono-service --no-daemon " + Quote("-l:" + lockFile) + " " + Quote("-d:" + Path.GetDirectoryName(imagePath)) + " "
                + Quote(imagePath) + " </dev/null >/dev/null 2>&1";
            ProcessStartInfo psi = new ProcessStartInfo("/bin/sh", "-c " + Quote(command));
            psi.UseShellExecute = false;
            Process service = Process.Start(psi);

            // As the Windows SCM, wait up to 30 seconds for the service process to come up.
            DateTime end = DateTime.Now.AddSeconds(30);
            while (ProcessId() <= 0)
            {
                if (service.HasExited)
                    throw new InvalidOperationException("Cannot start service " + name + " on computer '.'. The service process ended with code " + service.ExitCode + ".");
                if (DateTime.Now > end)
                    throw new InvalidOperationException("Cannot start service " + name + " on computer '.'. The service did not respond to the start or control request in a timely fashion.");
                Thread.Sleep(100);
            }
            stopSent = false;
            statusGenerated = false;
        }

        public void Stop()
        {
            GetImagePath();
            int pid = ProcessId();
            if (pid <= 0)
                throw new InvalidOperationException("Cannot stop " + name + " service on computer '.'. The service has not been started.");
            if (!AcceptsStop(pid))
                throw new InvalidOperationException("Cannot stop " + name + " service on computer '.'. The service cannot accept control messages at this time.");
            if (kill(pid, 15) != 0)
                throw new InvalidOperationException("Cannot stop " + name + " service on computer '.'. Access is denied.");
            stopSent = true;
            statusGenerated = false;
        }

        public void WaitForStatus(ServiceControllerStatus desiredStatus)
        {
            WaitForStatus(desiredStatus, TimeSpan.MaxValue);
        }

        public void WaitForStatus(ServiceControllerStatus desiredStatus, TimeSpan timeout)
        {
            DateTime start = DateTime.UtcNow;
            Refresh();
            while (Status != desiredStatus)
            {
                if (timeout != TimeSpan.MaxValue && DateTime.UtcNow - start > timeout)
                    throw new TimeoutException("Time out has expired and the operation has not been completed.");
                Thread.Sleep(250);
                Refresh();
            }
        }

        private ServiceControllerStatus QueryStatus()
        {
            GetImagePath();
            int pid = ProcessId();
            if (pid <= 0) return ServiceControllerStatus.Stopped;
            if (!AcceptsStop(pid)) return ServiceControllerStatus.StartPending;
            return stopSent ? ServiceControllerStatus.StopPending : ServiceControllerStatus.Running;
        }

        /// <summary>The service's ImagePath; throws as the real class does when no such service is installed.</summary>
        private string GetImagePath()
        {
            RegistryKey services = Registry.LocalMachine.OpenSubKey(ServicesKey);
            RegistryKey key = null;
            if (services != null && name.Length > 0)
            {
                key = services.OpenSubKey(name);
                if (key == null)
                {
                    foreach (string sub in services.GetSubKeyNames())
                    {
                        if (string.Equals(sub, name, StringComparison.OrdinalIgnoreCase))
                        {
                            key = services.OpenSubKey(sub);
                            break;
                        }
                    }
                }
            }
            string path = key == null ? null : key.GetValue("ImagePath") as string;
            if (string.IsNullOrEmpty(path))
                throw new InvalidOperationException("Service " + name + " was not found on computer '.'.");
            return path.Trim('"');
        }

        private static string Quote(string s)
        {
            return "'" + s.Replace("'", "'\\''") + "'";
        }

        private string LockFile()
        {
            string store = Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH");
            if (string.IsNullOrEmpty(store))
                store = Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(RuntimeEnvironment.SystemConfigurationFile)), "registry");
            return Path.Combine(Path.Combine(store, "ServiceControl"), name.ToLowerInvariant() + ".lock");
        }

        /// <summary>The pid in the lock file while that process is a live mono-service, else 0.</summary>
        private int ProcessId()
        {
            string lockFile = LockFile();
            int pid;
            try
            {
                if (!File.Exists(lockFile) || !int.TryParse(File.ReadAllText(lockFile).Trim(), out pid) || pid <= 0)
                    return 0;
                string cmdline = File.ReadAllText("/proc/" + pid + "/cmdline");
                if (cmdline.IndexOf("mono-service", StringComparison.Ordinal) < 0)
                    return 0;
                // A zombie (state Z) has ended.
                string stat = File.ReadAllText("/proc/" + pid + "/stat");
                int close = stat.LastIndexOf(')');
                if (close > 0 && close + 2 < stat.Length && stat[close + 2] == 'Z')
                    return 0;
                return pid;
            }
            catch (IOException)
            {
                return 0;
            }
            catch (UnauthorizedAccessException)
            {
                return 0;
            }
        }

        /// <summary>
        /// mono-service catches SIGTERM (its stop control) only once the service's OnStart has returned: until then the service is StartPending.
        /// </summary>
        private static bool AcceptsStop(int pid)
        {
            try
            {
                foreach (string line in File.ReadAllLines("/proc/" + pid + "/status"))
                {
                    if (line.StartsWith("SigCgt:", StringComparison.Ordinal))
                        return (Convert.ToUInt64(line.Substring(7).Trim(), 16) & (1UL << (15 - 1))) != 0;
                }
            }
            catch (IOException)
            {
            }
            return false;
        }

        [DllImport("libc", SetLastError = true)]
        private static extern int kill(int pid, int sig);
    }
}
