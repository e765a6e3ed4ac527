using System;
using System.Security.Cryptography;
using System.Text;

namespace CATSERVERDLL2Lib
{
    /// <summary>
    /// The engine's one time password arithmetic.
    /// SecretData = the first 32 hex digits (upper case) of SHA-256 over "CAT-SD:" + Random.
    /// OTP = HMAC-SHA1 keyed with the 16 bytes of SecretData over an 8-byte big-endian counter, cut down as in RFC 4226:
    /// numeric OTPs (OTPType 1) are the truncated value modulo 10^length, mixed OTPs (OTPType 0) take one character of
    /// 0-9A-Z per byte from the truncation offset on.
    /// The counter of a token OTP is the server's clock in whole minutes since 1970-01-01 00:00 (the clock the web
    /// service's QueryClock shows); an SMS OTP uses counter 0 and a fixed password counter 1, so both stay the same
    /// until the identity gets a new Random.
    /// </summary>
    internal static class OTPGenerator
    {
        internal const long SMSCounter = 0;
        internal const long FixedPasswordCounter = 1;
        private const string Mixed = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ";
        private static readonly DateTime Epoch = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Unspecified);

        internal static string SecretDataFromRandom(string random)
        {
            using (var sha = SHA256.Create())
            {
                byte[] h = sha.ComputeHash(Encoding.UTF8.GetBytes("CAT-SD:" + (random ?? "")));
                var sb = new StringBuilder(32);
                for (int i = 0; i < 16; i++) sb.Append(h[i].ToString("X2"));
                return sb.ToString();
            }
        }

        internal static long MinuteCounter(DateTime localNow)
        {
            return (long)Math.Floor((DateTime.SpecifyKind(localNow, DateTimeKind.Unspecified) - Epoch).TotalMinutes);
        }

        internal static string Compute(string secretData, long counter, int length, int otpType)
        {
            if (length < 1) length = 6;
            byte[] key = HexToBytes(secretData);
            byte[] msg = new byte[8];
            for (int i = 7; i >= 0; i--) { msg[i] = (byte)(counter & 0xFF); counter >>= 8; }
            byte[] h;
            using (var hmac = new HMACSHA1(key)) h = hmac.ComputeHash(msg);
            int offset = h[h.Length - 1] & 0x0F;
            var sb = new StringBuilder(length);
            if (otpType == 1 && length <= 9)
            {
                int bin = ((h[offset] & 0x7F) << 24) | (h[offset + 1] << 16) | (h[offset + 2] << 8) | h[offset + 3];
                int mod = 1;
                for (int i = 0; i < length; i++) mod *= 10;
                return (bin % mod).ToString().PadLeft(length, '0');
            }
            string alphabet = otpType == 1 ? "0123456789" : Mixed;
            for (int i = 0; i < length; i++) sb.Append(alphabet[h[(offset + i) % h.Length] % alphabet.Length]);
            return sb.ToString();
        }

        private static byte[] HexToBytes(string hex)
        {
            hex = (hex ?? "").Trim();
            if (hex.Length == 0 || hex.Length % 2 != 0) return Encoding.UTF8.GetBytes(hex.Length == 0 ? "-" : hex);
            var b = new byte[hex.Length / 2];
            for (int i = 0; i < b.Length; i++)
            {
                if (!byte.TryParse(hex.Substring(i * 2, 2), System.Globalization.NumberStyles.HexNumber, null, out b[i]))
                    return Encoding.UTF8.GetBytes(hex);
            }
            return b;
        }

        private static readonly char[] RandomChars = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789".ToCharArray();

        /// <summary>A new Random value (15 letters and digits), like the one the other parts write.</summary>
        internal static string NewRandom()
        {
            var bytes = new byte[15];
            using (var rng = RandomNumberGenerator.Create()) rng.GetBytes(bytes);
            var sb = new StringBuilder(15);
            foreach (byte x in bytes) sb.Append(RandomChars[x % RandomChars.Length]);
            return sb.ToString();
        }

        /// <summary>Password hash kept in Users.Password: "P1$" + salt (hex) + "$" + PBKDF2-SHA1 (1000 rounds, 20 bytes, hex).</summary>
        internal static string HashPassword(string password)
        {
            var salt = new byte[8];
            using (var rng = RandomNumberGenerator.Create()) rng.GetBytes(salt);
            return "P1$" + ToHex(salt) + "$" + ToHex(Derive(password, salt));
        }

        internal static bool CheckPassword(string stored, string password)
        {
            if (string.IsNullOrEmpty(stored)) return string.IsNullOrEmpty(password);
            string[] parts = stored.Split('$');
            if (parts.Length != 3 || parts[0] != "P1") return false;
            byte[] salt = HexToBytes(parts[1]);
            string expected = ToHex(Derive(password, salt));
            int diff = expected.Length ^ parts[2].Length;
            for (int i = 0; i < Math.Min(expected.Length, parts[2].Length); i++) diff |= expected[i] ^ parts[2][i];
            return diff == 0;
        }

        private static byte[] Derive(string password, byte[] salt)
        {
            using (var kdf = new Rfc2898DeriveBytes(Encoding.UTF8.GetBytes(password ?? ""), salt, 1000))
                return kdf.GetBytes(20);
        }

        private static string ToHex(byte[] b)
        {
            var sb = new StringBuilder(b.Length * 2);
            foreach (byte x in b) sb.Append(x.ToString("X2"));
            return sb.ToString();
        }
    }
}
