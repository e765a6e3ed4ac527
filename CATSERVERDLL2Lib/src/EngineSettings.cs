/*
 * Settings are read from one registry key into a fresh object that already holds the console
 * defaults. Each value falls back to its default on its own, and a missing key or any exception
 * while reading keeps every default. The OTP length and the two clock graces are then brought into
 * range.
 */
using System;
using Microsoft.Win32;

namespace CATSERVERDLL2Lib
{
    /// <summary>
    /// The settings the engine reads from HKLM\Software\SyvaVex\Settings (values as strings, as the console writes them),
    /// with the console's defaults when a value is missing or not a number.
    /// </summary>
    internal class EngineSettings
    {
        internal const string KeyPath = @"Software\SyvaVex\Settings";

        internal int OTPLength = 6;
        internal int OTPType = 0;
        internal int ClockGraceMinus = 3;
        internal int ClockGracePlus = 3;
        internal int SentOTPValidTime = 30;
        internal int MaxLoginTries = 0;

        internal static EngineSettings Load()
        {
            var s = new EngineSettings();
            try
            {
                using (RegistryKey k = Registry.LocalMachine.OpenSubKey(KeyPath))
                {
                    if (k == null) return s;
                    s.OTPLength = Read(k, "OTPLength", s.OTPLength);
                    s.OTPType = Read(k, "OTPType", s.OTPType);
                    s.ClockGraceMinus = Read(k, "ClockGraceMinus", s.ClockGraceMinus);
                    s.ClockGracePlus = Read(k, "ClockGracePlus", s.ClockGracePlus);
                    s.SentOTPValidTime = Read(k, "SentOTPValidTime", s.SentOTPValidTime);
                    s.MaxLoginTries = Read(k, "MaxLoginTries", s.MaxLoginTries);
                }
            }
            catch (Exception)
            {
                // An unreadable registry leaves the defaults.
            }
            // These bounds run after the try, so they hold for registry values and defaults alike:
            // an OTPLength of 0 becomes 6 and a ClockGraceMinus of -2 becomes 0.
            if (s.OTPLength < 1) s.OTPLength = 6;
            if (s.ClockGraceMinus < 0) s.ClockGraceMinus = 0;
            if (s.ClockGracePlus < 0) s.ClockGracePlus = 0;
            return s;
        }

        private static int Read(RegistryKey k, string name, int def)
        {
            object v = k.GetValue(name);
            if (v == null) return def;
            int r;
            // A string value of " 5 " trims to 5, a DWORD of 5 converts through Convert.ToString
            // to "5", and "abc" or "" returns def.
            return int.TryParse(Convert.ToString(v).Trim(), out r) ? r : def;
        }
    }
}
