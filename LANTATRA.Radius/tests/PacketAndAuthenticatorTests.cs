/*
 * Tests the packet buffer, User-Password decoding and CATAuthenticator in-process, with no running
 * server. Parse copies a crafted packet into a RadiusPacketBuffer and returns its parse error. The
 * reply test checks the serialized reply against a Response Authenticator computed by hand with
 * MD5. The authenticator tests call TestEnv.Settings before each call to
 * CATAuthenticator.Authenticate, which uses the settings loaded into GlobalValues. They then read
 * the return code (0 accepted, 1 refused, 2 OTP sent, as asserted below) and ErrorMsg.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using LANTATRA.Radius.Common;
using Xunit;

namespace LANTATRA.Radius.Tests
{
    /// <summary>What the server rests on: packet parsing, PAP decoding and CATAuthenticator's branches.</summary>
    public class PacketAndAuthenticatorTests
    {
        /// <summary>
        /// Touching TestEnv runs its static constructor once per process, so the registry, database
        /// and identities exist before any test.
        /// </summary>
        public PacketAndAuthenticatorTests() { TestEnv.Init(); }

        /// <summary>
        /// A dataLength smaller than the array simulates a datagram shorter than its Length field
        /// claims; the packet must fit in buf.Data.
        /// </summary>
        private static RadiusPacketBuffer.ParseError Parse(byte[] packet, int? dataLength = null)
        {
            var buf = new RadiusPacketBuffer();
            Array.Copy(packet, buf.Data, packet.Length);
            buf.DataLength = dataLength ?? packet.Length;
            return buf.Parse();
        }

        [Fact]
        public void ParseErrorsFollowRfc2865()
        {
            byte[] auth = new byte[16];
            byte[] good = RadiusClient.Packet(1, auth, RadiusClient.Attr(1, Encoding.UTF8.GetBytes("u")));
            Assert.Equal(RadiusPacketBuffer.ParseError.None, Parse(good));
            // Octets past the Length field are padding.
            Assert.Equal(RadiusPacketBuffer.ParseError.None, Parse(good.Concat(new byte[5]).ToArray()));
            // 19 octets is below the 20-octet header.
            Assert.Equal(RadiusPacketBuffer.ParseError.InvalidPacketLength, Parse(good.Take(19).ToArray()));
            // 4097 octets is one past the 4096-octet maximum.
            Assert.Equal(RadiusPacketBuffer.ParseError.InvalidPacketLength, Parse(new byte[4097]));
            Assert.Equal(RadiusPacketBuffer.ParseError.InvalidCodeField, Parse(RadiusClient.Packet(6, auth)));
            // DataLength is one octet short of the Length field, so the datagram is truncated.
            Assert.Equal(RadiusPacketBuffer.ParseError.InvalidLengthField, Parse(good, good.Length - 1));
            byte[] shortLength = (byte[])good.Clone();
            // Octet 3 is the low byte of Length; 19 claims less than a header.
            shortLength[3] = 19;
            Assert.Equal(RadiusPacketBuffer.ParseError.InvalidLengthField, Parse(shortLength));
            // The attribute claims 4 octets but only 3 remain in the packet.
            Assert.Equal(RadiusPacketBuffer.ParseError.InvalidAttributeLengthField, Parse(RadiusClient.Packet(1, auth, new byte[] { 1, 4, 0x41 })));
            // A lone type octet has no length octet to read.
            Assert.Equal(RadiusPacketBuffer.ParseError.InvalidAttributeLengthField, Parse(RadiusClient.Packet(1, auth, new byte[] { 1 })));
        }

        [Fact]
        public void ParsedRequestSerializesAsItsReply()
        {
            // Octets 1 to 16, so the Request Authenticator reused in the reply's hash is easy to
            // recognize.
            byte[] auth = Enumerable.Range(1, 16).Select(i => (byte)i).ToArray();
            var buf = new RadiusPacketBuffer();
            // "ü" is two UTF-8 octets, so TextValue must decode UTF-8 rather than ASCII; attribute
            // 33 is Proxy-State.
            byte[] request = RadiusClient.Packet(1, auth, RadiusClient.Attr(1, Encoding.UTF8.GetBytes("ü")), RadiusClient.Attr(33, new byte[] { 9 }));
            Array.Copy(request, buf.Data, request.Length);
            buf.DataLength = request.Length;
            Assert.Equal(RadiusPacketBuffer.ParseError.None, buf.Parse());
            Assert.Equal(RadiusCodeType.ACCESS_REQUEST, buf.CodeType);
            Assert.Equal(auth, buf.Authenticator);
            Assert.Equal("ü", buf.Attributes.Find(RadiusAttributeType.USER_NAME).TextValue);
            Assert.Equal(1, buf.Attributes.CountType(RadiusAttributeType.PROXY_STATE));

            // The same buffer becomes the reply, so Serialize must keep the request's Identifier
            // and Request Authenticator.
            buf.Attributes.Clear();
            buf.CodeType = RadiusCodeType.AccessReject;
            buf.Attributes.Add(new RadiusAttribute(RadiusAttributeType.ReplyMessage, "no"));
            byte[] secret = Encoding.ASCII.GetBytes("s3");
            buf.Serialize(ref secret);
            byte[] reply = buf.Data.Take(buf.DataLength).ToArray();
            // Code 3, the request's Identifier, and Length 24, which is the 20-octet header plus
            // the 4-octet Reply-Message (type 18, length 4, "no").
            byte[] expectedStart = { 3, request[1], 0, 24 };
            Assert.Equal(expectedStart, reply.Take(4).ToArray());
            Assert.Equal(new byte[] { 18, 4, (byte)'n', (byte)'o' }, reply.Skip(20).ToArray());
            // Response Authenticator = MD5(code, identifier, length, Request Authenticator,
            // attributes, secret).
            using (var md5 = System.Security.Cryptography.MD5.Create())
                Assert.Equal(md5.ComputeHash(expectedStart.Concat(auth).Concat(reply.Skip(20)).Concat(secret).ToArray()), reply.Skip(4).Take(16).ToArray());
        }

        // A password longer than 16 octets is hidden in two chained blocks; the NUL padding is removed.
        [Fact]
        public void PapPasswordDecodesAcrossTwoBlocks()
        {
            byte[] auth = RadiusClient.NewAuthenticator();
            byte[] hidden = RadiusClient.Pap("secret-password/AB12CD", "shared", auth);
            // 22 octets round up to (22 + 15) / 16 * 16 = 32, which is two blocks.
            Assert.Equal(32, hidden.Length);
            Assert.Equal("secret-password/AB12CD", PAPAuthenticator.papRadiusPasswordDec(Encoding.ASCII.GetBytes("shared"), auth, hidden));
        }

        // ADAuthenticationEnabled: the part after ADAuthSeparator is the OTP (the AD bind is skipped with UseADForSMSOnly);
        // otherwise the part before it must bind to the directory as the user, so the OTP alone is refused.
        [Fact]
        public void AdPasswordIsSplitAtTheSeparator()
        {
            // UseADForSMSOnly lets rt_ad go without a directory bind, so only the OTP after "/"
            // decides.
            TestEnv.Settings("ADAuthenticationEnabled", "True", "ADAuthSeparator", "/", "UseADForSMSOnly", "True");
            Assert.Equal(1, CATAuthenticator.Authenticate("rt_ad", "adpass/WRONG1", "127.0.0.1:1"));
            Assert.Equal(0, CATAuthenticator.Authenticate("rt_ad", "adpass/" + TestEnv.OTP("rt_ad"), "127.0.0.1:1"));

            TestEnv.Settings("ADAuthenticationEnabled", "True", "ADAuthSeparator", "/", "ADAuthDomainPath", "LDAP://127.0.0.1/DC=example,DC=com");
            Assert.Equal(1, CATAuthenticator.Authenticate("adsjsmith", TestEnv.OTP("adsjsmith"), "127.0.0.1:1"));
            Assert.Equal(1, CATAuthenticator.Authenticate("adsjsmith", "Wrong123/" + TestEnv.OTP("adsjsmith"), "127.0.0.1:1"));
            // Only this directory password binds, and it is paired with the current OTP.
            Assert.Equal(0, CATAuthenticator.Authenticate("adsjsmith", "Secret123/" + TestEnv.OTP("adsjsmith"), "127.0.0.1:1"));
        }

        // UsingFixedPW: the first ADAuthSeparator characters are the password, checked by the engine.
        [Fact]
        public void FixedPasswordPartIsChecked()
        {
            // With UsingFixedPW, ADAuthSeparator is read as a length (6), not as a separator
            // character.
            TestEnv.Settings("UsingFixedPW", "True", "ADAuthSeparator", "6");
            string otp = TestEnv.OTP("rt_fixed");
            // The stored password is "secret", so a change of letter case alone fails the check.
            Assert.Equal(1, CATAuthenticator.Authenticate("rt_fixed", "secreT" + otp, "127.0.0.1:1"));
            Assert.Equal("Wrong password", CATAuthenticator.ErrorMsg);
            // "sec" is shorter than the 6-character split, so it cannot be parsed.
            Assert.Equal(1, CATAuthenticator.Authenticate("rt_fixed", "sec", "127.0.0.1:1"));
            Assert.StartsWith("Failed to parse AD PW and OTP.", CATAuthenticator.ErrorMsg);
        }

        // Send-OTP: a wrong password sends nothing; e-mail-to-SMS refuses an identity without a cellular number.
        [Fact]
        public void SendOtpRefusesWrongPasswordAndMissingNumber()
        {
            TestEnv.Settings("UsingFixedPW", "True", "ADAuthSeparator", "6", "EnableSendOTPService", "True", "SendOTPUseASP", "True",
                             "SendingSMSUseEmail", "True", "SMSSendByEmailParameters", "email2smsext=@sms.example.com");
            // Users.Random is read before and after a refused attempt; an unchanged value shows
            // the refusal left the identity's row untouched.
            string random = Random("rt_e2s");
            Assert.Equal(1, CATAuthenticator.Authenticate("rt_e2s", "secreT", "127.0.0.1:1"));
            Assert.Equal(random, Random("rt_e2s"));

            // rt_nonum was created with an empty SMSNumber.
            Assert.Equal(1, CATAuthenticator.Authenticate("rt_nonum", "secret", "127.0.0.1:1"));
            Assert.StartsWith("Cellular No is empty or not valid", CATAuthenticator.ErrorMsg);

            // Return code 2 means the OTP was sent; the mail goes to the number plus the
            // email2smsext suffix.
            Assert.Equal(2, CATAuthenticator.Authenticate("rt_e2s", "secret", "127.0.0.1:1"));
            // The sink adds an X-RcptTo line; the last non-empty line of the body is the OTP.
            string[] mail = TestEnv.WaitForMessage(TestEnv.SmtpSinkDir, "X-RcptTo: " + TestEnv.Number("rt_e2s") + "@sms.example.com");
            Assert.Equal(TestEnv.OTP("rt_e2s"), mail.Last(l => l.Length > 0));
        }

        /// <summary>
        /// Reads the identity's Random column through ODBC, binding the login name to the "?"
        /// placeholder.
        /// </summary>
        private static string Random(string user)
        {
            using (var cn = new System.Data.Odbc.OdbcConnection("DSN=" + TestEnv.Dsn))
            using (var cmd = new System.Data.Odbc.OdbcCommand("SELECT Random FROM Users WHERE LoginName = ?", cn))
            {
                cn.Open();
                cmd.Parameters.AddWithValue("p0", user);
                return Convert.ToString(cmd.ExecuteScalar());
            }
        }
    }
}
