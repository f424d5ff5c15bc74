/*
 * Reads and writes one string value in the variables subkey of each profile under a product's
 * registry path in CurrentUser. The registration scan calls GetLispSys once for each release.
 * SetLispSys pushes one value into every profile. Both methods do nothing for an empty product
 * path and swallow any registry error, so a failure looks the same as a missing value.
 */
using System;
using Localization;
using Microsoft.Win32;

namespace AcadIntegration
{
    internal static class LispSysRegistry
    {
        private const string LispSysValueName = "LISPSYS";

        /// <summary>
        /// Returns the first profile's value that is a string, or null if no profile has one or the
        /// key cannot be read.
        /// </summary>
        public static string GetLispSys(string productRegStr)
        {
            // A null or empty product path gives null without touching the registry, the same
            // result as a product with no profiles.
            if (string.IsNullOrEmpty(productRegStr))
            {
                return null;
            }
            try
            {
                using RegistryKey profilesKey = Registry.CurrentUser.OpenSubKey(productRegStr + StringTable.GetString35());
                if (profilesKey == null)
                {
                    return null;
                }
                // Profiles are checked in the order GetSubKeyNames returns them. A value of a
                // non-string kind, such as a DWORD, fails the type test and is skipped, so a later
                // profile's string can still win.
                foreach (string profileName in profilesKey.GetSubKeyNames())
                {
                    using RegistryKey variablesKey = profilesKey.OpenSubKey(profileName + StringTable.GetString70());
                    if (variablesKey?.GetValue(StringTable.GetString71()) is string lispSys)
                    {
                        return lispSys;
                    }
                }
            }
            catch
            {
            }
            return null;
        }

        /// <summary>
        /// Writes the value into every profile of the product, creating each profile's subkey if
        /// needed.
        /// </summary>
        public static void SetLispSys(string productRegStr, string lispSysValue)
        {
            // A null value is refused, but an empty string is still written to every profile.
            if (string.IsNullOrEmpty(productRegStr) || lispSysValue == null)
            {
                return;
            }
            try
            {
                using RegistryKey profilesKey = Registry.CurrentUser.OpenSubKey(productRegStr + StringTable.GetString35());
                if (profilesKey == null)
                {
                    return;
                }
                // Profile names come from the read-only profiles key, so each write goes through a
                // separate CreateSubKey from the CurrentUser root.
                foreach (string profileName in profilesKey.GetSubKeyNames())
                {
                    using RegistryKey variablesKey = Registry.CurrentUser.CreateSubKey(productRegStr + StringTable.GetString38() + profileName + StringTable.GetString70());
                    // The value is stored explicitly as a string kind because GetLispSys accepts
                    // only string values when reading it back.
                    variablesKey?.SetValue(StringTable.GetString71(), lispSysValue, RegistryValueKind.String);
                }
            }
            catch
            {
            }
        }
	}
}
