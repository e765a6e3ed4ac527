using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using LANTATRA.Radius.Common;
using Xunit;

namespace LANTATRA.Radius.Tests
{
    /// <summary>The server as its console mode starts it, answering UDP requests from 127.0.0.1.</summary>
    public class RadiusServerTests
    {
        private const byte AccessAccept = 2, AccessReject = 3, AccessChallenge = 11, ReplyMessage = 18, ProxyState = 33;

        public RadiusServerTests() { TestEnv.Init(); }

        // An unreadable RadiusAuthPort stops the start before any socket is opened.
        [Fact]
        public void BadPortSettingStopsTheStart()
        {
            TestEnv.Settings("RadiusAuthPort", "18x12");
            var keyboard = new Keyboard();
            Exception error;
            Thread main = RunningServer.Start(keyboard, out error);
            Assert.True(main.Join(20000));
            Assert.Null(error);
            Assert.False(keyboard.Reading.WaitOne(0));
            Assert.Contains("RadiusAuthPort property must be defined in config.", File.ReadAllText(TestEnv.LogFile));
        }

        // A token user's current OTP is accepted once, with Proxy-State echoed; the text log tells it.
        [Fact]
        public void TokenUserIsAcceptedOnceWithTheCurrentOtp()
        {
            using (var server = new RunningServer())
            {
                string otp = TestEnv.OTP("rt_proxy");
                RadiusReply accept = server.Send("rt_proxy", otp, new byte[] { 1, 2, 3 });
                Assert.Equal(AccessAccept, accept.Code);
                Assert.Equal(new byte[] { 1, 2, 3 }, accept.Attributes.Single(a => a.Key == ProxyState).Value);

                RadiusReply replay = server.Send("rt_proxy", otp);
                Assert.Equal(AccessReject, replay.Code);
                Assert.Equal("Invalid User-Name and/or User-Password.", replay.Text(ReplyMessage));
            }
            string log = File.ReadAllText(TestEnv.LogFile);
            Assert.Contains("UserName = rt_proxy", log);
            Assert.Contains("Successfuly Authenticated.", log);
            Assert.Contains("Validator faild. RC: One time password already used", log);
        }

        // Requests the server refuses, and those it drops.
        [Fact]
        public void MalformedAndUnknownRequestsAreRejectedOrDropped()
        {
            using (var server = new RunningServer())
            {
                RadiusReply noPassword = server.Send("rt_token", null);
                Assert.Equal(AccessReject, noPassword.Code);
                Assert.Equal("Access-Request must specify User-Password in this implementation.", noPassword.Text(ReplyMessage));

                Assert.Equal(AccessReject, server.Send("rt_token", "WRONG1").Code);

                byte[] auth = RadiusClient.NewAuthenticator();
                byte[] badAttribute = RadiusClient.Packet(1, auth, new byte[] { 1, 1, 0x41 });
                RadiusReply reject = RadiusClient.Send(server.Port, badAttribute, auth);
                Assert.Equal(AccessReject, reject.Code);
                Assert.Equal("An invalid attribute length field was detected.", reject.Text(ReplyMessage));

                byte[] request = RadiusClient.Packet(1, auth, RadiusClient.Attr(1, Encoding.UTF8.GetBytes("rt_token")),
                                                     RadiusClient.Attr(2, RadiusClient.Pap("x", TestEnv.Secret, auth)));
                Assert.Null(RadiusClient.Send(server.Port, request, auth, "127.0.0.2", 1500));
                Assert.Null(RadiusClient.Send(server.Port, request.Take(19).ToArray(), auth, "127.0.0.1", 1500));
            }
            Assert.Contains("Unknown RADIUS client. (127.0.0.2)", File.ReadAllText(TestEnv.LogFile));
        }

        // Fixed password + OTP, split at the fixed password's length (ADAuthSeparator).
        [Fact]
        public void FixedPasswordAndOtpAreAccepted()
        {
            using (var server = new RunningServer("UsingFixedPW", "True", "ADAuthSeparator", "6"))
                Assert.Equal(AccessAccept, server.Send("rt_fixed", "secret" + TestEnv.OTP("rt_fixed")).Code);
        }

        // The password alone sends the OTP by e-mail (SMTP sink) and challenges; that OTP is then accepted.
        // With HideOTPText on, the text log never shows the OTP.
        [Fact]
        public void SendOtpByEmailThenAcceptIt()
        {
            File.Delete(TestEnv.LogFile);
            using (var server = new RunningServer("UsingFixedPW", "True", "ADAuthSeparator", "6", "EnableSendOTPService", "True", "SendOTPUseEmail", "True",
                                                  "HideOTPText", "TRUE"))
            {
                RadiusReply challenge = server.Send("rt_mail", "secret");
                Assert.Equal(AccessChallenge, challenge.Code);
                Assert.Equal("OTP was sent. Please use OTP to Login.", challenge.Text(ReplyMessage));
                string[] mail = TestEnv.WaitForMessage(TestEnv.SmtpSinkDir, "X-RcptTo: " + TestEnv.Email("rt_mail"));
                string otp = mail.Last(l => l.Length > 0);
                Assert.Equal(TestEnv.OTP("rt_mail"), otp);

                Assert.Equal(AccessAccept, server.Send("rt_mail", "secret" + otp).Code);
                Assert.DoesNotContain(otp, File.ReadAllText(TestEnv.LogFile));
            }
            int userId = TestEnv.Scalar("SELECT UserID FROM Users WHERE LoginName = ?", "rt_mail");
            for (int i = 0; i < 50 && TestEnv.Scalar("SELECT COUNT(*) FROM eventlog WHERE EventID = 13 AND UserID = ?", userId) == 0; i++) Thread.Sleep(100);
            Assert.Equal(1, TestEnv.Scalar("SELECT COUNT(*) FROM eventlog WHERE EventID = 13 AND UserID = ?", userId));
        }

        // The same through the HTTP gateway, with the OTP placed in SentOTPMessage at @@OTP; five sends in a row
        // through one server each reach the gateway (a reply left open holds one of the two connections per host).
        // With HideOTPText on, in any letter case, the text log never shows the OTP.
        [Fact]
        public void SendOtpByGatewayThenAcceptIt()
        {
            File.Delete(TestEnv.LogFile);
            using (var server = new RunningServer("UsingFixedPW", "True", "ADAuthSeparator", "6", "EnableSendOTPService", "True", "SendOTPUseASP", "True",
                                          "SentOTPMessage", "Your code: @@OTP", "HideOTPText", "true"))
            {
                for (int i = 0; i < 5; i++)
                {
                    Assert.Equal(AccessChallenge, server.Send("rt_sms", "secret").Code);
                    for (int j = 0; j < 100 && Sent().Length <= i; j++) Thread.Sleep(100);
                    Assert.Equal(i + 1, Sent().Length);
                }
                string[] sms = File.ReadAllLines(Sent().Max());
                string otp = TestEnv.OTP("rt_sms");
                Assert.Contains("smsmessage=Your code: " + otp, sms);

                Assert.Equal(AccessAccept, server.Send("rt_sms", "secret" + otp).Code);
                Assert.DoesNotContain(otp, File.ReadAllText(TestEnv.LogFile));
            }
        }

        private static string[] Sent()
        {
            return Directory.GetFiles(TestEnv.GatewayDir, "*.txt").Where(f => File.ReadAllLines(f).Contains("cellularno=" + TestEnv.Number("rt_sms"))).ToArray();
        }
    }
}
