// Stand-in for NTRadPing.exe (an outside RADIUS test program): sends one Access-Request (RFC 2865) with the server, port, secret,
// user name and password typed in, and shows the answer: its code, whether its Response Authenticator fits the secret, and its attributes.
using System;
using System.Drawing;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;

namespace NTRadPing
{
    public class PingForm : Form
    {
        private readonly TextBox server = new TextBox { Name = "Server_Txt" };
        private readonly TextBox port = new TextBox { Name = "Port_Txt" };
        private readonly TextBox secret = new TextBox { Name = "Secret_Txt" };
        private readonly ComboBox requestType = new ComboBox { Name = "RequestType_PD", DropDownStyle = ComboBoxStyle.DropDownList };
        private readonly TextBox user = new TextBox { Name = "User_Txt" };
        private readonly TextBox password = new TextBox { Name = "Password_Txt" };
        private readonly Button send = new Button { Name = "Send_PB", Text = "Send" };
        private readonly TextBox answer = new TextBox { Name = "Answer_Txt", Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical };

        public PingForm()
        {
            Text = "NTRadPing (stand-in)";
            ClientSize = new Size(420, 330);
            // Only the authentication request type is offered, and Ping builds an Access-Request
            // whatever is selected, while the real test program also lists accounting request
            // types in this drop-down.
            requestType.Items.Add("Authentication Request");
            requestType.SelectedIndex = 0;
            string[] labels = { "RADIUS Server", "Port", "RADIUS Secret key", "Request type", "User-Name", "Password" };
            Control[] inputs = { server, port, secret, requestType, user, password };
            for (int i = 0; i < labels.Length; i++)
            {
                Controls.Add(new Label { Text = labels[i], Left = 10, Top = 12 + i * 28, Width = 120 });
                inputs[i].SetBounds(135, 10 + i * 28, 270, 22);
                Controls.Add(inputs[i]);
            }
            send.SetBounds(135, 180, 80, 26);
            answer.SetBounds(10, 215, 395, 105);
            Controls.Add(send);
            Controls.Add(answer);
            send.Click += (s, e) => answer.Text = Ping(server.Text.Trim(), port.Text.Trim(), secret.Text, user.Text, password.Text);
        }

        /// <summary>Sends the request and waits up to 5 seconds for the answer; the text to show.</summary>
        public static string Ping(string host, string portText, string secret, string userName, string userPassword)
        {
            int portNo;
            if (!int.TryParse(portText, out portNo)) return "Invalid port: " + portText;
            byte[] key = Encoding.ASCII.GetBytes(secret);
            byte[] authenticator = new byte[16];
            using (var rng = RandomNumberGenerator.Create()) rng.GetBytes(authenticator);
            byte id = authenticator[0];

            var packet = new System.Collections.Generic.List<byte> { 1, id, 0, 0 };
            packet.AddRange(authenticator);
            AddAttribute(packet, 1, Encoding.UTF8.GetBytes(userName));
            AddAttribute(packet, 2, HidePassword(Encoding.UTF8.GetBytes(userPassword), key, authenticator));
            packet[2] = (byte)(packet.Count >> 8);
            packet[3] = (byte)(packet.Count & 0xff);

            try
            {
                using (var udp = new UdpClient())
                {
                    udp.Client.ReceiveTimeout = 5000;
                    udp.Connect(host, portNo);
                    udp.Send(packet.ToArray(), packet.Count);
                    IPEndPoint from = null;
                    byte[] reply = udp.Receive(ref from);
                    return Describe(reply, id, authenticator, key);
                }
            }
            catch (SocketException ex)
            {
                return ex.SocketErrorCode == SocketError.TimedOut ? "No response from " + host + ":" + portNo + " (timeout)." : "Error: " + ex.Message;
            }
        }

        private static void AddAttribute(System.Collections.Generic.List<byte> packet, byte type, byte[] value)
        {
            packet.Add(type);
            packet.Add((byte)(value.Length + 2));
            packet.AddRange(value);
        }

        /// <summary>User-Password: padded to 16 bytes, each block XORed with MD5(secret + previous block), the first with the authenticator.</summary>
        private static byte[] HidePassword(byte[] pw, byte[] key, byte[] authenticator)
        {
            int len = Math.Max(16, (pw.Length + 15) / 16 * 16);
            byte[] result = new byte[len];
            Array.Copy(pw, result, pw.Length);
            byte[] prev = authenticator;
            using (var md5 = MD5.Create())
            {
                for (int block = 0; block < len; block += 16)
                {
                    byte[] input = new byte[key.Length + 16];
                    Array.Copy(key, input, key.Length);
                    Array.Copy(prev, 0, input, key.Length, 16);
                    byte[] b = md5.ComputeHash(input);
                    for (int i = 0; i < 16; i++) result[block + i] ^= b[i];
                    prev = new byte[16];
                    Array.Copy(result, block, prev, 0, 16);
                }
            }
            return result;
        }

        private static string Describe(byte[] reply, byte id, byte[] requestAuthenticator, byte[] key)
        {
            if (reply.Length < 20) return "Short answer (" + reply.Length + " bytes).";
            var sb = new StringBuilder();
            string code;
            switch (reply[0])
            {
                case 2: code = "Access-Accept"; break;
                case 3: code = "Access-Reject"; break;
                case 11: code = "Access-Challenge"; break;
                default: code = "Code " + reply[0]; break;
            }
            sb.AppendLine("Response: " + code + (reply[1] == id ? "" : " (identifier " + reply[1] + " does not match " + id + ")"));

            // Response Authenticator = MD5(Code + ID + Length + Request Authenticator + Attributes + Secret).
            int length = Math.Min(reply.Length, (reply[2] << 8) | reply[3]);
            byte[] check = new byte[length + key.Length];
            Array.Copy(reply, check, length);
            Array.Copy(requestAuthenticator, 0, check, 4, 16);
            Array.Copy(key, 0, check, length, key.Length);
            byte[] expected;
            using (var md5 = MD5.Create()) expected = md5.ComputeHash(check);
            bool fits = true;
            for (int i = 0; i < 16; i++) fits &= expected[i] == reply[4 + i];
            sb.AppendLine(fits ? "Response authenticator fits the secret." : "Response authenticator does not fit the secret.");

            for (int pos = 20; pos + 2 <= length && reply[pos + 1] >= 2; pos += reply[pos + 1])
            {
                int type = reply[pos], alen = reply[pos + 1] - 2;
                string value = type == 18 ? Encoding.UTF8.GetString(reply, pos + 2, alen) : BitConverter.ToString(reply, pos + 2, alen);
                sb.AppendLine((type == 18 ? "Reply-Message" : "Attribute " + type) + " = " + value);
            }
            return sb.ToString();
        }

        [STAThread]
        public static void Main()
        {
            Application.EnableVisualStyles();
            Application.Run(new PingForm());
        }
    }
}
