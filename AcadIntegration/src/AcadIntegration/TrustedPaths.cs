/*
 * Merges folders into a semicolon-separated list value kept in the variables subkey of each
 * profile under a product's CurrentUser registry path. RegisterTrustedPaths in the manager hands
 * it an already deduplicated list, and this class merges that list into each profile separately.
 * Errors are swallowed, so a failure partway leaves earlier profiles updated and later ones
 * untouched.
 */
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
            // Nothing is opened or written for an empty product path or an empty or null
            // collection.
            if (string.IsNullOrEmpty(productRegStr) || pathsToAdd == null || pathsToAdd.Count == 0)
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
                // Names come from the read-only profiles key, so each write goes through its own
                // CreateSubKey from the CurrentUser root.
                foreach (string profileName in profilesKey.GetSubKeyNames())
                {
                    using RegistryKey variablesKey = Registry.CurrentUser.CreateSubKey(productRegStr + StringTable.GetString38() + profileName + StringTable.GetString70());
                    if (variablesKey == null)
                    {
                        continue;
                    }
                    // A missing or non-string value falls back to the table default. Empty entries
                    // from doubled semicolons are dropped here, so a profile that gets rewritten
                    // loses them as well.
                    List<string> trustedPaths = new List<string>((variablesKey.GetValue(StringTable.GetString72()) as string ?? StringTable.GetString12()).Split(new char[1] { ';' }, StringSplitOptions.RemoveEmptyEntries));
                    bool changed = false;
                    foreach (string path in pathsToAdd)
                    {
                        if (!string.IsNullOrWhiteSpace(path))
                        {
                            // For example, an existing "C:\Tools\" and a new "c:\tools" both
                            // compare as the same folder once trailing backslashes are trimmed and
                            // case is ignored, so nothing is added.
                            string target = path.TrimEnd(new char[1] { '\\' });
                            if (!trustedPaths.Exists((string x) => x.TrimEnd(new char[1] { '\\' }).Equals(target, StringComparison.OrdinalIgnoreCase)))
                            {
                                // The path is added in its original form, trailing backslash
                                // included. Because it joins the list being checked, a later
                                // duplicate in pathsToAdd is rejected.
                                trustedPaths.Add(path);
                                changed = true;
                            }
                        }
                    }
                    if (changed)
                    {
                        // The rewritten value is stored as a plain string kind, joined with a
                        // separator from the table.
                        variablesKey.SetValue(StringTable.GetString72(), string.Join(StringTable.GetString73(), trustedPaths), RegistryValueKind.String);
                    }
                }
            }
            catch
            {
            }
        }
    }
}
