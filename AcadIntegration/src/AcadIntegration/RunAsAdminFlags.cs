/*
 * Manages per-file flag values that are named by an executable's full path and hold a
 * space-separated list of tokens, one of which marks the file for elevated start. The public
 * IsRunAsAdmin reports true if either CurrentUser or LocalMachine carries the token. The public
 * SetRunAsAdmin adds the token only in the per-user hive, or strips it from both hives.
 * CombineWithLauncher builds a file path inside a given folder. Every registry or path failure is
 * swallowed and reported as false, null or no change.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Localization;
using Microsoft.Win32;

namespace AcadIntegration
{
    internal static class RunAsAdminFlags
    {
        private const string LayersKeyPath = "Software\\Microsoft\\Windows NT\\CurrentVersion\\AppCompatFlags\\Layers";

        private const string RunAsAdminToken = "RUNASADMIN";

        public const string AcLauncherPath = "C:\\Program Files\\Common Files\\Autodesk Shared\\AcShellEx\\AcLauncher.exe";

        public static bool IsRunAsAdmin(string filePath)
        {
            // A null or empty path reports false without reading either hive.
            if (string.IsNullOrEmpty(filePath))
            {
                return false;
            }
            // The check passes if either the per-user or the machine-wide entry has the token.
            return IsRunAsAdmin(Registry.CurrentUser, filePath) || IsRunAsAdmin(Registry.LocalMachine, filePath);
        }

        // 공백으로 구분된 토큰 목록에 관리자 실행 토큰이 포함됐는지 판정
        private static bool IsRunAsAdmin(RegistryKey root, string filePath)
        {
            // Any exception for one hive, such as denied access, gives false for that hive only,
            // so the other hive can still make the public check true.
            try
            {
                using RegistryKey layersKey = root.OpenSubKey(StringTable.GetString55());
                // The value name is the file path itself. A missing key, a missing value or a
                // value of a non-string kind all end up null here.
                string value = layersKey?.GetValue(filePath) as string;
                if (string.IsNullOrEmpty(value))
                {
                    return false;
                }
                // Empty entries are dropped, so repeated spaces don't matter. Only a whole token
                // that matches, ignoring case, counts; a token that merely contains the text does
                // not.
                foreach (string token in value.Split(new char[1] { ' ' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    if (token.Equals(StringTable.GetString56(), StringComparison.OrdinalIgnoreCase))
                    {
                        return true;
                    }
                }
            }
            catch
            {
            }
            return false;
        }

        public static void SetRunAsAdmin(string filePath, bool allow)
        {
            // An empty path is ignored, so neither hive is changed.
            if (string.IsNullOrEmpty(filePath))
            {
                return;
            }
            if (allow)
            {
                // Enabling writes only the per-user entry, while disabling clears both hives,
                // because a machine-wide token would otherwise keep IsRunAsAdmin true.
                SetRunAsAdmin(Registry.CurrentUser, filePath, true);
                return;
            }
            SetRunAsAdmin(Registry.CurrentUser, filePath, false);
            SetRunAsAdmin(Registry.LocalMachine, filePath, false);
        }

        /// <summary>
        /// The token is always removed first and, when allowed, reinserted at the front, so
        /// repeated calls never duplicate it. If the list ends up empty, the value is deleted
        /// instead of being stored as an empty string.
        /// </summary>
        private static void SetRunAsAdmin(RegistryKey root, string filePath, bool allowed)
        {
            try
            {
                // Enabling creates the key if it is missing. Disabling only opens an existing key,
                // so clearing a flag never creates keys, and a failed writable open of
                // LocalMachine falls to the catch.
                using (RegistryKey layersKey = allowed ? root.CreateSubKey(StringTable.GetString55()) : root.OpenSubKey(StringTable.GetString55(), writable: true))
                {
                    if (layersKey == null)
                    {
                        return;
                    }
                    string value = layersKey.GetValue(filePath) as string ?? StringTable.GetString12();
                    List<string> tokens = new List<string>(value.Split(new char[1] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
                    // A second token from the table is also stripped. It is matched
                    // case-sensitively with ==, unlike the elevation token.
                    tokens.RemoveAll((string t) => t.Equals(StringTable.GetString56(), StringComparison.OrdinalIgnoreCase) || t == StringTable.GetString86());
                    if (allowed)
                    {
                        tokens.Insert(0, StringTable.GetString56());
                    }
                    if (tokens.Count == 0)
                    {
                        if (layersKey.GetValue(filePath) != null)
                        {
                            layersKey.DeleteValue(filePath, throwOnMissingValue: false);
                        }
                    }
                    else
                    {
                        // Reading splits on spaces, so the token is found again only if the prefix
                        // and separator leave it as its own space-delimited word.
                        layersKey.SetValue(filePath, StringTable.GetString57() + string.Join(StringTable.GetString58(), tokens));
                    }
                }
            }
            catch
            {
            }
        }

        public static string CombineWithLauncher(string autoCadDirectory)
        {
            // A null or empty folder gives null instead of a path made from the file name alone.
            if (string.IsNullOrEmpty(autoCadDirectory))
            {
                return null;
            }
            try
            {
                // Any exception Path.Combine throws for the folder string turns into null.
                // Path.Combine adds a separator only when the folder does not already end with
                // one.
                return Path.Combine(autoCadDirectory, StringTable.GetString59());
            }
            catch
            {
                return null;
            }
        }
    }
}
