using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data.Odbc;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using CATSERVERDLL2Lib;
using LANTATRA.Radius;
using LANTATRA.Utils;
using Microsoft.Win32;
using Xunit;

// GlobalValues, the registry and Console.In are shared by the whole process.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace LANTATRA.Radius.Tests
{
    /// <summary>
    /// A registry of its own (MONO_REGISTRY_PATH), a database of its own (catdb_radius_test on the DSN CATDB), the
    /// engine initialized there with the tests' identities, and 127.0.0.1 as a RADIUS client.
    /// </summary>
    internal static class TestEnv
    {
        /// <summary>
        /// Same value as the clients row inserted below; it hides passwords and verifies replies.
        /// </summary>
        public const string Secret = "radius-test-secret";
        /// <summary>
        /// Used as "DSN=" + Dsn, so the Database part rides along in the connection string.
        /// </summary>
        public const string Dsn = "CATDB;Database=catdb_radius_test";
        public static readonly string Dir = Path.Combine(Path.GetTempPath(), "radius-tests");
        public static readonly string LogFile = Path.Combine(Dir, "radius.log");
        /// <summary>
        /// The sink is expected to write each message as a file in the "new" subfolder.
        /// </summary>
        public static readonly string SmtpSinkDir = Path.Combine(Environment.GetEnvironmentVariable("SMTP_SINK_DIR") ?? "/tmp/smtp-sink", "new");
        public static readonly string GatewayDir = Environment.GetEnvironmentVariable("SMS_GATEWAY_DIR") ?? "/tmp/sms-gateway";
        /// <summary>
        /// A per-run six-digit tag keeps addresses and numbers unique, so files left in the sink or
        /// gateway folders by earlier runs never match a marker.
        /// </summary>
        public static readonly string Tag = new System.Random().Next(100000, 999999).ToString();

        static TestEnv()
        {
            // Each process starts with an empty folder, so the log file and the registry begin
            // empty.
            if (Directory.Exists(Dir)) Directory.Delete(Dir, true);
            Directory.CreateDirectory(Dir);
            // Set before the first Registry access below, so every key the tests and the server
            // write lands under Dir.
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Dir, "registry"));
            // What the service install records (GlobalValues requires it).
            Registry.LocalMachine.CreateSubKey(@"SYSTEM\CurrentControlSet\Services\CATRADIUSAuthServer")
                .SetValue("ImagePath", typeof(RadiusAuthServer).Assembly.Location);
            // Defaults are written and loaded before the database and identities are built.
            Settings();

            TestDatabase.Create("catdb_radius_test");
            // Scalar also serves non-queries; a null result converts to 0.
            Scalar("INSERT INTO clients (ip_address, shared_secret) VALUES ('127.0.0.1', '" + Secret + "')");

            var v = Validator();
            // Initializes the engine with the root password; 0 is success throughout.
            Assert.Equal(0, v.Initialize("rootpw"));
            AdminSession session;
            // The admin session is required by each CreateUser call below.
            Assert.Equal(0, v.OpenAdminSession("root", "rootpw", OTP("root"), out session));
            // Identities as the console makes them: "NoPassword" unless a password is given.
            foreach (string name in new[] { "rt_token", "rt_proxy", "rt_ad", "rt_fixed", "adsjsmith" })
                Assert.Equal(0, v.CreateUser(session, name, name, name + "@example.com", name == "rt_fixed" ? "secret" : "NoPassword", false, ""));
            // These identities get a tagged e-mail address, the password "secret" and SMS enabled
            // with a tagged number.
            foreach (string name in new[] { "rt_mail", "rt_sms", "rt_e2s", "rt_nonum" })
            {
                Assert.Equal(0, v.CreateUser(session, name, name, Email(name), "secret", false, ""));
                using (var cn = new OdbcConnection("DSN=" + Dsn))
                {
                    cn.Open();
                    var cmd = new OdbcCommand("UPDATE Users SET SMSEnabled = 1, SMSNumber = ? WHERE LoginName = ?", cn);
                    // rt_nonum gets an empty number for the "Cellular No is empty" case.
                    cmd.Parameters.AddWithValue("p0", name == "rt_nonum" ? "" : Number(name));
                    cmd.Parameters.AddWithValue("p1", name);
                    cmd.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Empty on purpose: calling it forces the static constructor to run.
        /// </summary>
        public static void Init() { }

        public static string Email(string user) { return user + "-" + Tag + "@example.com"; }
        /// <summary>
        /// Four digits from the length times 7 plus the character code of user[3]; for "rt_sms", 6
        /// * 7 + 's' (115) = 157, giving "0" + Tag + "0157". The user name needs at least 4
        /// characters.
        /// </summary>
        public static string Number(string user) { return "0" + Tag + (user.Length * 7 + user[3]).ToString("D4"); }

        public static Validator Validator()
        {
            return new Validator { DSN = Dsn, DBType = DBTypeEnum.MYSQL };
        }

        /// <summary>The identity's current OTP, from the engine.</summary>
        public static string OTP(string user)
        {
            object u;
            // GetUser returns the identity as an object, which is cast to User to read its current
            // OTP.
            Assert.Equal(0, Validator().GetUser(user, out u));
            return ((User)u).OTP;
        }

        public static int Scalar(string sql, params object[] values)
        {
            using (var cn = new OdbcConnection("DSN=" + Dsn))
            using (var cmd = new OdbcCommand(sql, cn))
            {
                cn.Open();
                // ODBC binds parameters by position to "?" placeholders, so the names p0, p1 only
                // have to be distinct.
                for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("p" + i, values[i]);
                return Convert.ToInt32(cmd.ExecuteScalar());
            }
        }

        /// <summary>
        /// Writes the server's settings (defaults below, then name/value pairs) and loads them as a fresh process would.
        /// </summary>
        public static void Settings(params string[] nameValues)
        {
            var values = new Dictionary<string, string>
            {
                { "DBType", "2" }, { "DefDSN", Dsn }, { "RadiusAuthPort", "1812" }, { "RadiusLogFilePath", LogFile }, { "HideOTPText", "FALSE" },
                { "UsingFixedPW", "False" }, { "ADAuthenticationEnabled", "False" }, { "ADAuthSeparator", "/" }, { "UseADForSMSOnly", "False" },
                { "EnableSendOTPService", "False" }, { "SendOTPUseEmail", "False" }, { "SendOTPUseASP", "False" }, { "SendOTPUseSMS", "False" },
                { "SendingSMSUseEmail", "False" }, { "SMTPHost", "127.0.0.1" }, { "FromEmail", "cat@example.com" }, { "SentOTPMessage", "" },
                { "UsingASPURL", "http://127.0.0.1:8025/sendsms.asp" }, { "SMSSendByEmailParameters", "" }
            };
            // Later pairs override the defaults; an odd count throws on nameValues[i + 1].
            for (int i = 0; i < nameValues.Length; i += 2) values[nameValues[i]] = nameValues[i + 1];
            // The same key that GeneralUtils.SaveRegKey writes.
            RegistryKey k = Registry.LocalMachine.CreateSubKey(@"Software\SyvaVex\Settings");
            foreach (var kv in values) k.SetValue(kv.Key, kv.Value);
            k.Close();
            // The loader keeps these two from an earlier load in the same process; a started server has its defaults.
            typeof(GlobalValues).GetField("smsissentusingemail", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, true);
            typeof(GlobalValues).GetField("sendotpby", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, "");
            // Reloads the registry into GlobalValues; a failure shows GlobalValues.ErrorMsg.
            Assert.True(GlobalValues.loadGlobalVauesFromRegistry(), GlobalValues.ErrorMsg);
        }

        /// <summary>Waits for a file in folder holding the marker line, and returns its lines.</summary>
        public static string[] WaitForMessage(string folder, string marker)
        {
            // Polls up to 100 times, 100 ms apart, which is about 10 seconds.
            for (int i = 0; i < 100; i++)
            {
                // The folder may not exist until the first message arrives.
                if (Directory.Exists(folder))
                    foreach (string f in Directory.GetFiles(folder))
                    {
                        string[] lines = File.ReadAllLines(f);
                        // The marker must equal a whole line.
                        if (lines.Contains(marker)) return lines;
                    }
                Thread.Sleep(100);
            }
            throw new Exception("No message with " + marker + " in " + folder);
        }
    }

    /// <summary>
    /// The server as its console mode runs it: Program.Main("mode=debug") on a thread, stopped by typing "q".
    /// </summary>
    internal sealed class RunningServer : IDisposable
    {
        private readonly Keyboard keyboard = new Keyboard();
        private readonly Thread thread;
        private Exception error;
        public readonly int Port;

        public RunningServer(params string[] settings)
        {
            // Binding port 0 lets the system pick a free port, which is freed when the probe is
            // disposed and then given to the server.
            using (var probe = new UdpClient(new IPEndPoint(IPAddress.Loopback, 0)))
                Port = ((IPEndPoint)probe.Client.LocalEndPoint).Port;
            // RadiusAuthPort comes last, so it overrides any value in settings.
            TestEnv.Settings(settings.Concat(new[] { "RadiusAuthPort", Port.ToString() }).ToArray());
            thread = Start(keyboard, out error);
            // Reading is set on the server's first ReadLine, i.e. once its console loop waits for
            // input.
            Assert.True(keyboard.Reading.WaitOne(20000), "the server did not start: " + error);
        }

        public static Thread Start(Keyboard keyboard, out Exception error)
        {
            Exception e = null;
            Console.SetIn(keyboard);
            // Main is static and non-public, so it is found by reflection.
            MethodInfo main = typeof(RadiusAuthServer).Assembly.GetType("LANTATRA.Radius.Program").GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static);
            var t = new Thread(() => { try { main.Invoke(null, new object[] { new[] { "mode=debug" } }); } catch (Exception ex) { e = ex; } });
            t.Start();
            // The 200 ms wait lets an early exception be captured; error only holds what was
            // thrown by then.
            t.Join(200);
            error = e;
            return t;
        }

        public void Dispose()
        {
            // "q" unblocks the server's ReadLine and ends its console loop.
            keyboard.Type("q");
            Assert.True(thread.Join(20000));
        }

        public RadiusReply Send(string user, string password, byte[] proxyState = null)
        {
            // Builds an Access-Request with User-Name, an optional hidden User-Password and an
            // optional Proxy-State.
            var attrs = new List<byte[]> { RadiusClient.Attr(1, Encoding.UTF8.GetBytes(user)) };
            byte[] auth = RadiusClient.NewAuthenticator();
            if (password != null) attrs.Add(RadiusClient.Attr(2, RadiusClient.Pap(password, TestEnv.Secret, auth)));
            if (proxyState != null) attrs.Add(RadiusClient.Attr(33, proxyState));
            return RadiusClient.Send(Port, RadiusClient.Packet(1, auth, attrs.ToArray()), auth);
        }
    }

    /// <summary>Console input that blocks until a line is typed.</summary>
    internal sealed class Keyboard : TextReader
    {
        /// <summary>
        /// Take blocks until Type adds a line.
        /// </summary>
        private readonly BlockingCollection<string> lines = new BlockingCollection<string>();
        public readonly ManualResetEvent Reading = new ManualResetEvent(false);
        public void Type(string line) { lines.Add(line); }
        /// <summary>
        /// Reading is set before blocking, so a waiter learns that the server has reached its input
        /// loop.
        /// </summary>
        public override string ReadLine() { Reading.Set(); return lines.Take(); }
    }

    internal sealed class RadiusReply
    {
        public byte Code;
        public List<KeyValuePair<byte, byte[]>> Attributes = new List<KeyValuePair<byte, byte[]>>();
        /// <summary>
        /// The first attribute of that type, decoded as UTF-8; null when there is none.
        /// </summary>
        public string Text(byte type) { return Attributes.Where(a => a.Key == type).Select(a => Encoding.UTF8.GetString(a.Value)).FirstOrDefault(); }
    }

    /// <summary>A RADIUS client as RFC 2865 describes it (what radclient does).</summary>
    internal static class RadiusClient
    {
        /// <summary>
        /// A byte, so ++nextId wraps from 255 to 0.
        /// </summary>
        private static byte nextId;

        public static byte[] NewAuthenticator()
        {
            var a = new byte[16];
            using (var rng = RandomNumberGenerator.Create()) rng.GetBytes(a);
            return a;
        }

        public static byte[] Attr(byte type, byte[] value)
        {
            // The length octet counts type and length: a 1-octet value gives 3.
            return new[] { type, (byte)(value.Length + 2) }.Concat(value).ToArray();
        }

        public static byte[] Packet(byte code, byte[] auth, params byte[][] attrs)
        {
            byte[] body = attrs.SelectMany(a => a).ToArray();
            int length = 20 + body.Length;
            // Length is big-endian; one 3-octet attribute gives 23, written as 0, 23.
            return new[] { code, ++nextId, (byte)(length >> 8), (byte)length }.Concat(auth).Concat(body).ToArray();
        }

        /// <summary>User-Password hiding (RFC 2865 section 5.2).</summary>
        public static byte[] Pap(string password, string secret, byte[] auth)
        {
            byte[] p = Encoding.ASCII.GetBytes(password);
            // Padded with zeros to a multiple of 16, at least 16; an empty password gives one zero
            // block.
            var result = new byte[Math.Max(16, (p.Length + 15) / 16 * 16)];
            Array.Copy(p, result, p.Length);
            byte[] prev = auth;
            using (MD5 md5 = MD5.Create())
                for (int b = 0; b < result.Length; b += 16)
                {
                    // Each block's key is MD5(secret + previous block), starting from the Request
                    // Authenticator.
                    byte[] h = md5.ComputeHash(Encoding.ASCII.GetBytes(secret).Concat(prev).ToArray());
                    for (int i = 0; i < 16; i++) result[b + i] ^= h[i];
                    // Chains on the hidden (XORed) block, as the server's decoder expects.
                    prev = result.Skip(b).Take(16).ToArray();
                }
            return result;
        }

        /// <summary>
        /// Sends from 127.0.0.1 (or from) and returns the reply after checking its Identifier and Response
        /// Authenticator; null when no reply comes.
        /// </summary>
        public static RadiusReply Send(int port, byte[] packet, byte[] auth, string from = "127.0.0.1", int timeoutMs = 10000)
        {
            using (var udp = new UdpClient(new IPEndPoint(IPAddress.Parse(from), 0)))
            {
                udp.Client.ReceiveTimeout = timeoutMs;
                udp.Send(packet, packet.Length, new IPEndPoint(IPAddress.Loopback, port));
                IPEndPoint remote = null;
                byte[] r;
                // The receive timeout surfaces as SocketException, meaning no reply.
                try { r = udp.Receive(ref remote); }
                catch (SocketException) { return null; }
                int length = (r[2] << 8) | r[3];
                Assert.Equal(packet[1], r[1]);
                Assert.Equal(r.Length, length);
                // Recomputes the Response Authenticator from the reply header, the request's
                // authenticator, the attributes and the secret.
                byte[] check = r.Take(4).Concat(auth).Concat(r.Skip(20)).Concat(Encoding.ASCII.GetBytes(TestEnv.Secret)).ToArray();
                using (MD5 md5 = MD5.Create())
                    Assert.Equal(md5.ComputeHash(check), r.Skip(4).Take(16).ToArray());
                var reply = new RadiusReply { Code = r[0] };
                // Walks attributes by their length octets from offset 20 up to Length.
                for (int pos = 20; pos < length; pos += r[pos + 1])
                    reply.Attributes.Add(new KeyValuePair<byte, byte[]>(r[pos], r.Skip(pos + 2).Take(r[pos + 1] - 2).ToArray()));
                return reply;
            }
        }
    }
}
