using System;
using System.Collections.Generic;
using Localization;
using Microsoft.Win32;

namespace AcadIntegration
{
    internal static class TrustedPaths
    {
        private const string TrustedPathsValueName = "TRUSTEDPATHS";

        /// <summary>
        /// Appends to each profile's semicolon-separated list only the paths not already present.
        /// Comparison ignores case and trailing backslashes, and a profile is rewritten only when
        /// something was added.
        /// </summary>
        public static void AddTrustedPaths(string productRegStr, ICollection<string> pathsToAdd)
        {
            if (string.IsNullOrEmpty(productRegStr) || pathsToAdd == null || pathsToAdd.Count == 0)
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
                foreach (string subkeyname in subKeyNames)
                {
                    using RegistryKey registryKey2 = Registry.CurrentUser.CreateSubKey(productRegStr + StringTable.GetString38() + subkeyname + StringTable.GetString70());
                    if (registryKey2 == null)
                    {
                        continue;
                    }
                    List<string> list = new List<string>((registryKey2.GetValue(StringTable.GetString72()) as string ?? StringTable.GetString12()).Split(new char[1] { ';' }, StringSplitOptions.RemoveEmptyEntries));
                    bool flag = false;
                    foreach (string path in pathsToAdd)
                    {
                        if (!string.IsNullOrWhiteSpace(path))
                        {
                            string target = path.TrimEnd(new char[1] { '\\' });
                            if (!list.Exists((string x) => x.TrimEnd(new char[1] { '\\' }).Equals(target, StringComparison.OrdinalIgnoreCase)))
                            {
                                list.Add(path);
                                flag = true;
                            }
                        }
                    }
                    if (flag)
                    {
                        registryKey2.SetValue(StringTable.GetString72(), string.Join(StringTable.GetString73(), list), RegistryValueKind.String);
                    }
                }
            }
            catch
            {
            }
        }
    }
}
