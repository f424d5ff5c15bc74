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
            if (string.IsNullOrEmpty(productRegStr))
            {
                return null;
            }
            try
            {
                using RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(productRegStr + StringTable.GetString35());
                if (registryKey == null)
                {
                    return null;
                }
                string[] subKeyNames = registryKey.GetSubKeyNames();
                foreach (string name in subKeyNames)
                {
                    using RegistryKey registryKey2 = registryKey.OpenSubKey(name + StringTable.GetString70());
                    if (registryKey2?.GetValue(StringTable.GetString71()) is string result)
                    {
                        return result;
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
            if (string.IsNullOrEmpty(productRegStr) || lispSysValue == null)
            {
                return;
            }
            try
            {
                using RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(productRegStr + StringTable.GetString35());
                if (registryKey == null)
                {
                    return;
                }
                string[] subKeyNames = registryKey.GetSubKeyNames();
                foreach (string name in subKeyNames)
                {
                    using RegistryKey registryKey2 = Registry.CurrentUser.CreateSubKey(productRegStr + StringTable.GetString38() + name + StringTable.GetString70());
                    registryKey2?.SetValue(StringTable.GetString71(), lispSysValue, RegistryValueKind.String);
                }
            }
            catch
            {
            }
        }
	}
}
