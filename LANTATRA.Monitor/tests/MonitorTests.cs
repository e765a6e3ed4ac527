/*
 * Tests the tray monitor end to end: each test calls frmCATMonitor's private handlers by
 * reflection and checks service states, RADIUS replies over UDP, registry settings, log files and
 * message-box texts. MonitorFixture is built once and shared by all tests of the class; it points
 * Mono's registry at a temporary directory, writes the settings, installs both services through a
 * shell script and adds one client row in the CATDB ODBC source. Ui.Run hosts the monitor on an
 * STA thread whose timer answers the dialogs the handlers open, then rethrows any failure on the
 * test's thread.
 */
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.ServiceProcess;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using LANTATRA.Monitor;
using Microsoft.Win32;
using Xunit;

namespace LANTATRA.Monitor.Tests
{
    /// <summary>
    /// A registry of the tests' own (MONO_REGISTRY_PATH), the settings the monitor and the RADIUS server read, both services
    /// recorded by the install step of the Service Control Manager stand-in, and a RADIUS client row of the tests' own.
    /// </summary>
    public sealed class MonitorFixture : IDisposable
    {
        public const string Settings = @"Software\SyvaVex\Settings";
        public const string ClientIP = "127.0.0.44";
        public const string Secret = "monitor-secret";
        public readonly string Root;
        public readonly string Dir;

        public MonitorFixture()
        {
            // Walks up from the test binary's directory to the one holding Security.sln; Root then
            // locates the install script and the service executables under bin.
            Root = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(Root, "Security.sln"))) Root = Path.GetDirectoryName(Root);
            // A fresh directory per fixture, named with the 32 hex digits of a new GUID, holds the
            // registry files and every log the tests write.
            Dir = Path.Combine(Path.GetTempPath(), "monitor-tests-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Dir);
            // Set before the first registry access below so Mono keeps its registry files under
            // Dir; MONO_IOMAP=all lets Windows-style paths resolve case-insensitively.
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Dir, "registry"));
            Environment.SetEnvironmentVariable("MONO_IOMAP", "all");
            using (RegistryKey k = Registry.LocalMachine.CreateSubKey(Settings))
            {
                k.SetValue("DefDSN", "CATDB");
                k.SetValue("DBType", "2");
                k.SetValue("RadiusAuthPort", FreePort().ToString());
                k.SetValue("RadiusLogFilePath", Path.Combine(Dir, "radius.log"));
                k.SetValue("ADSyncEnabled", "True");
                k.SetValue("ADCreatLog", "True");
                k.SetValue("ADLogPath", Path.Combine(Dir, "adsync.log"));
            }
            Install("CATRADIUSAuthServer", "LANTATRARadius.exe", "CAT Radius Authorization Service");
            Install("CATADAutoSync", "CATADSync.exe", "Contoso AD Connector");
            // Rows for both addresses are removed first, so the INSERT does not add a second row
            // for ClientIP when an earlier run left one behind.
            Sql("DELETE FROM clients WHERE ip_address IN (?, ?)", ClientIP, "127.0.0.45");
            Sql("INSERT INTO clients (ip_address, shared_secret) VALUES (?, ?)", ClientIP, Secret);
        }

        private void Install(string name, string exe, string display)
        {
            // The display name is wrapped in single quotes so sh passes it, spaces and all, as one
            // argument to the script.
            ProcessStartInfo psi = new ProcessStartInfo("sh", string.Join(" ", new[] { Path.Combine(Root, "stubs/ServiceControl/install-service.sh"), name, Path.Combine(Root, "bin", exe), "'" + display + "'" }));
            psi.UseShellExecute = false;
            using (Process p = Process.Start(psi)) { p.WaitForExit(); Assert.Equal(0, p.ExitCode); }
        }

        public static int FreePort()
        {
            // Binding to port 0 lets the OS choose a free port; the socket is closed on return,
            // releasing the port for the server.
            using (UdpClient u = new UdpClient(new IPEndPoint(IPAddress.Loopback, 0))) return ((IPEndPoint)u.Client.LocalEndPoint).Port;
        }

        public static int Sql(string sql, params string[] values)
        {
            using (OdbcConnection c = new OdbcConnection("DSN=CATDB"))
            using (OdbcCommand cmd = new OdbcCommand(sql, c))
            {
                foreach (string v in values) cmd.Parameters.AddWithValue("?", v);
                c.Open();
                // ExecuteScalar gives null for DELETE and INSERT, which have no result set, so
                // those return 0; a COUNT(*) query returns its count.
                return Convert.ToInt32(cmd.ExecuteScalar() ?? 0);
            }
        }

        public string Setting(string name)
        {
            using (RegistryKey k = Registry.LocalMachine.OpenSubKey(Settings)) return (string)k.GetValue(name, "");
        }

        public void Set(string name, string value)
        {
            using (RegistryKey k = Registry.LocalMachine.CreateSubKey(Settings)) k.SetValue(name, value);
        }

        /// <summary>
        /// Read anew on each use, so probes follow a port that
        /// RadiusPortIsSavedAndANonNumberRefused has written into the registry.
        /// </summary>
        public int Port { get { return int.Parse(Setting("RadiusAuthPort")); } }

        public static ServiceControllerStatus Status(string name)
        {
            ServiceController sc = new ServiceController();
            sc.ServiceName = name;
            return sc.Status;
        }

        public static void StopService(string name)
        {
            ServiceController sc = new ServiceController();
            sc.ServiceName = name;
            // Only a running service is stopped; WaitForStatus throws a timeout exception when the
            // service is not Stopped within 30 seconds.
            if (sc.Status == ServiceControllerStatus.Running)
            {
                sc.Stop();
                sc.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30));
            }
        }

        /// <summary>Sends a PAP Access-Request from fromIP and tells whether the server answered it.</summary>
        public bool Answers(string fromIP, string secret, int port)
        {
            // Binding the socket to fromIP makes that the source address the server sees, so a
            // probe can come from a registered client or from one that is not.
            using (UdpClient udp = new UdpClient(new IPEndPoint(IPAddress.Parse(fromIP), 0)))
            {
                // Receive gives up after 3 seconds with a SocketException, which is caught below
                // as no answer.
                udp.Client.ReceiveTimeout = 3000;
                byte[] auth = Guid.NewGuid().ToByteArray();
                byte[] user = Encoding.ASCII.GetBytes("monitor-test");
                // User-Password per RFC 2865 section 5.2: the one-character password x is padded
                // with zeros to 16 bytes and each byte XORed with MD5(secret + Request
                // Authenticator).
                byte[] pw = new byte[16];
                pw[0] = (byte)'x';
                byte[] hash = MD5.Create().ComputeHash(Encoding.ASCII.GetBytes(secret).Concat(auth).ToArray());
                for (int i = 0; i < 16; i++) pw[i] ^= hash[i];
                List<byte> packet = new List<byte> { 1, 77, 0, 0 };
                packet.AddRange(auth);
                // After Code 1 (Access-Request), Identifier 77, two zero Length bytes and the
                // authenticator: User-Name, type 1, length 12 + 2 = 14 for monitor-test; then
                // User-Password, type 2, length 16 + 2 = 18.
                packet.Add(1); packet.Add((byte)(user.Length + 2)); packet.AddRange(user);
                packet.Add(2); packet.Add(18); packet.AddRange(pw);
                // The packet is 20 + 14 + 18 = 52 bytes, below 256, so the Length field's high
                // byte stays 0 and only packet[3] is set.
                packet[3] = (byte)packet.Count;
                udp.Send(packet.ToArray(), packet.Count, new IPEndPoint(IPAddress.Loopback, port));
                try
                {
                    IPEndPoint from = new IPEndPoint(IPAddress.Any, 0);
                    byte[] answer = udp.Receive(ref from);
                    // Any reply of at least the 20-byte header with Identifier 77 counts, Accept
                    // and Reject alike; its Response Authenticator is not checked.
                    return answer.Length >= 20 && answer[1] == 77;
                }
                catch (SocketException)
                {
                    return false;
                }
            }
        }

        public void Dispose()
        {
            // Stops both services so none keeps running after the test class.
            StopService("CATRadiusAuthServer");
            StopService("CATADAutoSync");
            Sql("DELETE FROM clients WHERE ip_address IN (?, ?)", ClientIP, "127.0.0.45");
            try { Directory.Delete(Dir, true); } catch (IOException) { }
        }
    }

    /// <summary>
    /// Runs the monitor's own handlers on a UI thread of their own; the dialogs and message boxes they open are handed to
    /// the test (or closed) from a timer on that thread, as a user would answer them.
    /// </summary>
    public sealed class Ui
    {
        public readonly List<string> Messages = new List<string>();
        public frmCATMonitor Monitor;
        /// <summary>
        /// Forms already handled: a dialog stays open until its BeginInvoke callback runs, and each
        /// 100 ms tick would otherwise queue it again.
        /// </summary>
        private readonly HashSet<Form> seen = new HashSet<Form>();
        private Action<Form> onDialog;

        public static T Get<T>(object o, string field)
        {
            return (T)o.GetType().GetField(field, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(o);
        }

        public void Call(string handler)
        {
            // Handlers run as if raised by the form itself, with Monitor as sender; their
            // exceptions arrive wrapped in TargetInvocationException, which Run unwraps to the
            // inner assertion or handler failure.
            typeof(frmCATMonitor).GetMethod(handler, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(Monitor, new object[] { Monitor, EventArgs.Empty });
        }

        public ToolStripMenuItem Item(string name)
        {
            return Get<ToolStripMenuItem>(Monitor, name);
        }

        /// <summary>Message boxes are answered with their first button (OK); other dialogs go to onDialog, else they are closed.</summary>
        public static Ui Run(Action<Ui> body, Action<Form> onDialog = null)
        {
            Ui ui = new Ui();
            ui.onDialog = onDialog;
            Exception error = null;
            Thread t = new Thread(() =>
            {
                // The WinForms timer ticks only while this thread pumps messages, which happens
                // inside the modal loop of each dialog or message box a handler opens; that is
                // where Tick answers them.
                System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer();
                timer.Interval = 100;
                timer.Tick += (s, e) => ui.Tick();
                timer.Start();
                try
                {
                    // Created on this thread so its controls belong to it; the form is never
                    // shown, so its Load handler is called directly.
                    ui.Monitor = new frmCATMonitor();
                    ui.Call("frmCATMonitor_Load");
                    body(ui);
                }
                catch (Exception ex)
                {
                    error = ex is TargetInvocationException ? ex.InnerException : ex;
                }
                finally
                {
                    timer.Stop();
                    if (!ui.Monitor.IsDisposed) ui.Monitor.Dispose();
                }
            });
            t.SetApartmentState(ApartmentState.STA);
            t.IsBackground = true;
            t.Start();
            Assert.True(t.Join(TimeSpan.FromMinutes(3)), "the monitor's handler did not return");
            // The failure is rethrown on the test's thread, with the original as inner exception,
            // so xUnit reports it.
            if (error != null) throw new Exception(error.Message, error);
            return ui;
        }

        private void Tick()
        {
            // A copy of the list is iterated, since forms may open or close while it runs; the
            // list holds forms of every thread.
            foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
            {
                // Only the forms of this thread, and not the tray's balloon tip.
                if (f == Monitor || !f.Visible || f.InvokeRequired || seen.Contains(f) || f.GetType().Name == "BalloonWindow") continue;
                seen.Add(f);
                // Answered from the message loop, not inside this tick, so that a message box it opens is seen by the next tick.
                if (f.GetType().Name == "MessageBoxForm")
                {
                    // The text and buttons are private fields of the message-box form, read by
                    // name.
                    Messages.Add(Get<string>(f, "msgbox_text"));
                    f.BeginInvoke((Action)(() => Get<Button[]>(f, "buttons")[0].PerformClick()));
                }
                else if (onDialog != null)
                {
                    // onDialog runs on this UI thread, so it can set text boxes and click buttons
                    // directly.
                    f.BeginInvoke((Action)(() => onDialog(f)));
                }
                else
                {
                    f.BeginInvoke((Action)(() => f.Close()));
                }
            }
        }
    }

    public class MonitorTests : IClassFixture<MonitorFixture>
    {
        private const string Radius = "CATRadiusAuthServer";
        /// <summary>
        /// Settings a test changes stay changed for the next test unless it restores them, as
        /// TrayAndMenuShowTheServiceStates does.
        /// </summary>
        private readonly MonitorFixture fx;

        public MonitorTests(MonitorFixture fx)
        {
            this.fx = fx;
        }

        /// <summary>
        /// Samples the centre pixel of the tray icon; the test compares two samples rather than
        /// expecting a given colour.
        /// </summary>
        private static Color IconColor(NotifyIcon icon)
        {
            using (Bitmap b = icon.Icon.ToBitmap()) return b.GetPixel(b.Width / 2, b.Height / 2);
        }

        private static void Click(Form f, string button)
        {
            Ui.Get<Button>(f, button).PerformClick();
        }

        [Fact]
        public void TrayAndMenuShowTheServiceStates()
        {
            Ui.Run(ui =>
            {
                // Both services are expected stopped when the monitor loads; the AD Sync item is
                // read after contextMenuStrip1_Opened has run.
                Assert.Equal("CAT Radius is NOT running", ui.Item("cATRadiusIsToolStripMenuItem").Text);
                ui.Call("contextMenuStrip1_Opened");
                Assert.Equal("CAT AD Sync is NOT running", ui.Item("CATADSyncStatus").Text);
            });

            // Changed before the second Run so the fresh monitor reads sync as disabled; restored
            // in finally so later tests find it enabled.
            fx.Set("ADSyncEnabled", "False");
            try
            {
                Ui.Run(ui =>
                {
                    Assert.Equal("AD Auto Sync is disabled", ui.Item("CATADSyncStatus").Text);
                    Assert.False(ui.Item("runCATADSyncNowToolStripMenuItem").Available);
                    Assert.False(ui.Item("stopCATADSyncServiceToolStripMenuItem").Available);
                });
            }
            finally
            {
                fx.Set("ADSyncEnabled", "True");
            }
        }

        [Fact]
        public void NormalModeStartsTheServiceAndStopEndsIt()
        {
            Ui ui = Ui.Run(u =>
            {
                NotifyIcon tray = Ui.Get<NotifyIcon>(u.Monitor, "notifyIcon1");
                Color off = IconColor(tray);
                u.Call("startCATRadiusInNormalModeToolStripMenuItem_Click");
                Assert.Equal(ServiceControllerStatus.Running, MonitorFixture.Status(Radius));
                Assert.True(fx.Answers(MonitorFixture.ClientIP, MonitorFixture.Secret, fx.Port));
                Assert.Equal("CAT Radius is RUNNING !", u.Item("cATRadiusIsToolStripMenuItem").Text);
                Assert.NotEqual(off, IconColor(tray));

                u.Call("stopCATRadiusToolStripMenuItem_Click");
                Assert.Equal(ServiceControllerStatus.Stopped, MonitorFixture.Status(Radius));
                Assert.False(fx.Answers(MonitorFixture.ClientIP, MonitorFixture.Secret, fx.Port));
            });
            Assert.Empty(ui.Messages);
        }

        /// <summary>
        /// pipe fills fds with a read end and a write end; dup and dup2 save and replace file
        /// descriptor 0, this process's standard input.
        /// </summary>
        [DllImport("libc")] private static extern int pipe(int[] fds);
        [DllImport("libc")] private static extern int dup(int fd);
        [DllImport("libc")] private static extern int dup2(int fd, int fd2);
        [DllImport("libc")] private static extern int close(int fd);

        [Fact]
        public void DebugModeRunsTheImagePathUntilStopped()
        {
            // The debug copy reads its console until 'Q'; on Windows it gets a console of its own. Here it inherits this
            // process's input, so that input is a pipe kept open for the test (as a terminal would be).
            int[] fds = new int[2];
            // Since fds[1] stays open until finally and nothing is written, a child reading this
            // input blocks rather than seeing end of file.
            Assert.Equal(0, pipe(fds));
            int stdin = dup(0);
            dup2(fds[0], 0);
            try
            {
                DebugMode();
            }
            finally
            {
                dup2(stdin, 0);
                close(stdin);
                close(fds[0]);
                close(fds[1]);
            }
        }

        private void DebugMode()
        {
            Ui.Run(u =>
            {
                u.Call("startCATRadiusInDebugModeToolStripMenuItem_Click");
                Process debug = Ui.Get<Process>(u.Monitor, "prRadiusDebugMode");
                Assert.NotNull(debug);
                // Up to ten probes, each waiting up to 3 seconds, give the debug process time to
                // start listening; one answer suffices.
                Assert.Contains(true, Enumerable.Range(0, 10).Select(i => fx.Answers(MonitorFixture.ClientIP, MonitorFixture.Secret, fx.Port)));
                Assert.Equal(ServiceControllerStatus.Stopped, MonitorFixture.Status(Radius));

                u.Call("stopCATRadiusToolStripMenuItem_Click");
                Assert.True(debug.WaitForExit(10000));
                Assert.False(fx.Answers(MonitorFixture.ClientIP, MonitorFixture.Secret, fx.Port));
            });
        }

        [Fact]
        public void ManagedClientsAreServedAfterARestart()
        {
            const string ip = "127.0.0.45";
            Ui ui = Ui.Run(u =>
            {
                // The first opening adds the client through the dialog callback, and the probe
                // follows a start call made after the table changed.
                u.Call("addRadiusClientsToolStripMenuItem_Click");
                u.Call("startCATRadiusInNormalModeToolStripMenuItem_Click");
                Assert.True(fx.Answers(ip, "added-secret", fx.Port));

                u.Call("addRadiusClientsToolStripMenuItem_Click");
                u.Call("startCATRadiusInNormalModeToolStripMenuItem_Click");
                Assert.False(fx.Answers(ip, "added-secret", fx.Port));
                u.Call("stopCATRadiusToolStripMenuItem_Click");
            }, f =>
            {
                // First opening: add the client; second: remove it (the confirmation is answered OK).
                Ui.Get<TextBox>(f, "txtClientIP").Text = ip;
                Ui.Get<TextBox>(f, "txtSharedSecret").Text = "added-secret";
                // The button is chosen from the table: absent means add, present means remove,
                // which also opens a confirmation that Tick answers with OK.
                bool present = MonitorFixture.Sql("SELECT COUNT(*) FROM clients WHERE ip_address = ?", ip) > 0;
                Click(f, present ? "pbRemoveClient" : "pbAddClient");
                Assert.Equal(present ? 0 : 1, MonitorFixture.Sql("SELECT COUNT(*) FROM clients WHERE ip_address = ?", ip));
                Click(f, "pbClose");
            });
            // Only the removal confirmation shows a message box; adding shows none.
            Assert.Equal(new[] { "You are about to remove client IP: " + ip + " Please press OK to continue." }, ui.Messages);
        }

        [Fact]
        public void RadiusPortIsSavedAndANonNumberRefused()
        {
            // A port free now, to be saved through the dialog and then probed.
            int port = MonitorFixture.FreePort();
            Ui ui = Ui.Run(u =>
            {
                u.Call("setRadiusPortToolStripMenuItem_Click");
                Thread.Sleep(4000); // Mono writes a registry change to its files a few seconds later
                u.Call("startCATRadiusInNormalModeToolStripMenuItem_Click");
                Assert.True(fx.Answers(MonitorFixture.ClientIP, MonitorFixture.Secret, port));
                u.Call("stopCATRadiusToolStripMenuItem_Click");
            }, f =>
            {
                TextBox box = Ui.Get<TextBox>(f, "txtAuthenticationPort");
                // A value with a letter must be refused with a message and leave the dialog open,
                // not disposed.
                box.Text = "18x2";
                Click(f, "pbSave");
                Assert.False(f.IsDisposed);
                box.Text = port.ToString();
                Click(f, "pbSave");
                Assert.True(f.IsDisposed);
            });
            Assert.Equal(new[] { "Invalid Radius Port number." }, ui.Messages);
            // The new port stays in the registry for later tests, which read it through Port.
            Assert.Equal(port.ToString(), fx.Setting("RadiusAuthPort"));
        }

        [Fact]
        public void RadiusLogFilePathIsSavedAndUsedAfterARestart()
        {
            string log = Path.Combine(fx.Dir, "moved.log");
            Ui.Run(u =>
            {
                u.Call("setRadiusLogFilePatrhToolStripMenuItem_Click");
                Thread.Sleep(4000); // Mono writes a registry change to its files a few seconds later
                u.Call("startCATRadiusInNormalModeToolStripMenuItem_Click");
                u.Call("stopCATRadiusToolStripMenuItem_Click");
            }, f =>
            {
                Ui.Get<TextBox>(f, "txtLogFilePath").Text = log;
                Click(f, "pbSave");
            });
            Assert.Equal(log, fx.Setting("RadiusLogFilePath"));
            // The restarted service must write to the new path, shown by an OnStart entry.
            Assert.Contains("OnStart", File.ReadAllText(log));
        }

        [Fact]
        public void LogFilesAreHandedToTheDesktopOpener()
        {
            // A desktop opener of the test's own on PATH records what it is asked to open.
            string bin = Path.Combine(fx.Dir, "opener");
            string opened = Path.Combine(fx.Dir, "opened.txt");
            Directory.CreateDirectory(bin);
            // The script appends its first argument to opened.txt, one line per open request.
            File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh\necho \"$1\" >> " + opened + "\n");
            Process.Start("chmod", "+x " + Path.Combine(bin, "xdg-open")).WaitForExit();
            string path = Environment.GetEnvironmentVariable("PATH");
            // Prepended so this xdg-open is found before any other; child processes started
            // afterwards inherit this PATH.
            Environment.SetEnvironmentVariable("PATH", bin + ":" + path);
            try
            {
                Ui ui = Ui.Run(u =>
                {
                    u.Call("openRadiusLogFileToolStripMenuItem_Click");
                    u.Call("openADSyncLogFileToolStripMenuItem_Click");
                });
                Assert.Empty(ui.Messages);
                // The opener may run after the handlers return, so the test waits up to 50 × 100
                // ms for both lines.
                for (int i = 0; i < 50 && (!File.Exists(opened) || File.ReadAllLines(opened).Length < 2); i++) Thread.Sleep(100);
                // Sorted on both sides, so the order of the two launches does not matter; settings
                // are read now, after other tests may have moved the log path.
                Assert.Equal(new[] { fx.Setting("ADLogPath"), fx.Setting("RadiusLogFilePath") }.OrderBy(x => x), File.ReadAllLines(opened).OrderBy(x => x));
            }
            finally
            {
                Environment.SetEnvironmentVariable("PATH", path);
            }
        }

        [Fact]
        public void RunADSyncNowRestartsTheServiceWithTheRequestAndStopEndsIt()
        {
            fx.Set("ADSyncNow", "False");
            Ui ui = Ui.Run(u =>
            {
                u.Call("runCATADSyncNowToolStripMenuItem_Click");
                Assert.Equal(ServiceControllerStatus.Running, MonitorFixture.Status("CATADAutoSync"));
                u.Call("stopCATADSyncServiceToolStripMenuItem_Click");
                Assert.Equal(ServiceControllerStatus.Stopped, MonitorFixture.Status("CATADAutoSync"));
            });
            Assert.Equal(new[] { "The CAT AD Sync Service will run soon as possible.", "CAT AD Sync Service is now Stopped" }, ui.Messages);
            Assert.Contains("Request to sync now.", File.ReadAllText(fx.Setting("ADLogPath")));
        }

        [Fact]
        public void ExitEndsTheMonitor()
        {
            Ui.Run(u =>
            {
                u.Call("exitCATMonitorToolStripMenuItem_Click");
                // The exit handler disposes the monitor itself, so Run's finally skips its own
                // Dispose.
                Assert.True(u.Monitor.IsDisposed);
            });
        }
    }
}
