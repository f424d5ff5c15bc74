using System;
using System.Collections.Generic;
using System.IO;
using Localization;
using Microsoft.Win32;
using DravoVex;

namespace AcadIntegration
{
    internal class AcadRegistryManager
    {
        public const string BimApiPathName = "BimApiPath";

        public const string BimVlxPathName = "BimVlxPath";

        public const string ElecApiPathName = "ElecApiPath";

        public const string ElecVlxPathName = "ElecVlxPath";

        public const string AcadInstallDirectory = "C:\\Program Files\\솔2012";

        public const string NordaToVlxFile = "C:\\Program Files\\솔2012\\Prinevik_BIM.VLX";

        public const string ElecApiDllFile = "C:\\Program Files\\솔2012\\Electric\\API\\NordatoElectricApi.DLL";

        public const string ElecApiVlxFile = "C:\\Program Files\\솔2012\\Electric\\API\\NordatoElectricApi.VLX";

        private static readonly string BimApiRegKey = StringTable.GetString34();

        private static readonly string ElecApiRegKey = StringTable.GetString51();

        public static string BimApiPath
        {
            get
            {
                if (!string.IsNullOrWhiteSpace(SettingsStore.GetSetting(StringTable.GetString16())))
                {
                    return SettingsStore.GetSetting(StringTable.GetString16());
                }
                return StringTable.GetString17();
            }
        }

        public static string BimVlxPath
        {
            get
            {
                if (!string.IsNullOrWhiteSpace(SettingsStore.GetSetting(StringTable.GetString18())))
                {
                    return SettingsStore.GetSetting(StringTable.GetString18());
                }
                return StringTable.GetString19();
            }
        }

        public static string ElecApiPath
        {
            get
            {
                if (!string.IsNullOrWhiteSpace(SettingsStore.GetSetting(StringTable.GetString20())))
                {
                    return SettingsStore.GetSetting(StringTable.GetString20());
                }
                return StringTable.GetString21();
            }
        }

        public static string ElecVlxPath
        {
            get
            {
                if (!string.IsNullOrWhiteSpace(SettingsStore.GetSetting(StringTable.GetString22())))
                {
                    return SettingsStore.GetSetting(StringTable.GetString22());
                }
                return StringTable.GetString23();
            }
        }

        /// <summary>
        /// Scans each product and release subkey under the CurrentUser root and builds one entry
        /// per release, recording whether the BIM and Electric API and VLX entries are present. Any
        /// registry failure is swallowed, so an unreadable tree gives an empty or partial list
        /// rather than an exception.
        /// </summary>
        public static List<GetAcadReg> ReadAcadRegistrations()
        {
            List<GetAcadReg> list = new List<GetAcadReg>();
            string text = StringTable.GetString24();
            using (RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(text))
            {
                try
                {
                    if (registryKey != null)
                    {
                        foreach (string subKeyName in registryKey.GetSubKeyNames())
                        {
                            // Only subkeys with the expected name prefix are treated as products;
                            // others are skipped.
                            if (!subKeyName.StartsWith(StringTable.GetString25(), StringComparison.CurrentCultureIgnoreCase))
                            {
                                continue;
                            }
                            RegistryKey registryKey2 = registryKey.OpenSubKey(subKeyName);
                            // registryKey2 is disposed in the finally block, so the inner loops
                            // may continue or fail without leaking it.
                            try
                            {
                                foreach (string subKeyName2 in registryKey2.GetSubKeyNames())
                                {
                                    if (!subKeyName2.StartsWith(StringTable.GetString26(), StringComparison.CurrentCultureIgnoreCase))
                                    {
                                        continue;
                                    }
                                    GetAcadReg entry = new GetAcadReg
                                    {
                                        Version = null,
                                        Language = null,
                                        AcadPath = null,
                                        PrinevikAPISubkey = null,
                                        PrinevikEAPISubkey = null,
                                        AcadAPIRegStr = null,
                                        AcadVLXRegStr = null,
                                        PrinevikEVLXValue = null,
                                        PrinevikVLXValue = null,
                                        ISPrinevikAPI = false,
                                        ISPrinevikEAPI = false,
                                        ISPrinevikVLX = false,
                                        ISPrinevikEVLX = false,
                                        ISCheckPrinevikAPI = false,
                                        ISCheckPrinevikEAPI = false,
                                        ISCheckPrinevikEVLX = false,
                                        ISCheckPrinevikVLX = false
                                    };
                                    // Version, language and install path come from LocalMachine
                                    // using the same relative path as the CurrentUser scan. A
                                    // release with no LocalMachine key is skipped entirely and
                                    // never added to the list.
                                    using (RegistryKey registryKey3 = Registry.LocalMachine.OpenSubKey(text + StringTable.GetString27() + subKeyName + StringTable.GetString27() + subKeyName2))
                                    {
                                        try
                                        {
                                            if (registryKey3 != null)
                                            {
                                                // Formatting through the shared format string turns
                                                // a missing value into text rather than null, so the
                                                // empty check below is what decides whether the
                                                // field stays null.
                                                string text2 = string.Format(StringTable.GetString28(), registryKey3.GetValue(StringTable.GetString29()));
                                                if (!string.IsNullOrEmpty(text2))
                                                {
                                                    entry.Version = text2;
                                                }
                                                text2 = string.Format(StringTable.GetString28(), registryKey3.GetValue(StringTable.GetString30()));
                                                if (!string.IsNullOrEmpty(text2))
                                                {
                                                    entry.Language = text2;
                                                }
                                                text2 = string.Format(StringTable.GetString28(), registryKey3.GetValue(StringTable.GetString31()));
                                                if (!string.IsNullOrEmpty(text2))
                                                {
                                                    entry.AcadPath = text2;
                                                }
                                            }
                                            else
                                            {
                                                continue;
                                            }
                                        }
                                        catch
                                        {
                                        }
                                    }
                                    entry.AcadProductRegStr = text + StringTable.GetString27() + subKeyName + StringTable.GetString27() + subKeyName2;
                                    // LISPSYS is read once here. Later changes made through
                                    // LispSysRegistry are not reflected until the list is read
                                    // again.
                                    entry.LISPSYS = LispSysRegistry.GetLispSys(entry.AcadProductRegStr);
                                    using (RegistryKey registryKey4 = registryKey2.OpenSubKey(subKeyName2 + StringTable.GetString32()))
                                    {
                                        if (registryKey4 != null)
                                        {
                                            entry.AcadAPIRegStr = text + StringTable.GetString27() + subKeyName + StringTable.GetString27() + subKeyName2 + StringTable.GetString32();
                                            // Both subkey names are probed. Only a matching file
                                            // name inside the loader value marks the entry as
                                            // present, not the mere existence of the subkey.
                                            string[] array = new string[2] { BimApiRegKey, ElecApiRegKey };
                                            foreach (string text3 in array)
                                            {
                                                using RegistryKey registryKey6 = registryKey4.OpenSubKey(text3);
                                                try
                                                {
                                                    if (registryKey6 != null)
                                                    {
                                                        string arg = string.Format(StringTable.GetString28(), registryKey6.GetValue(StringTable.GetString33()));
                                                        if (string.IsNullOrEmpty(arg))
                                                        {
                                                            continue;
                                                        }
                                                        // This compares against a fresh read of the BIM key
                                                        // name, while the else branch takes every other key
                                                        // as Electric and matches it by the Electric API
                                                        // file name.
                                                        if (text3 == StringTable.GetString34())
                                                        {
                                                            if (arg.IndexOf(text3, StringComparison.CurrentCultureIgnoreCase) >= 0)
                                                            {
                                                                entry.ISPrinevikAPI = true;
                                                                entry.PrinevikAPISubkey = text3;
                                                            }
                                                        }
                                                        else if (arg.IndexOf(Path.GetFileName(ElecApiPath), StringComparison.CurrentCultureIgnoreCase) >= 0)
                                                        {
                                                            entry.ISPrinevikEAPI = true;
                                                            entry.PrinevikEAPISubkey = text3;
                                                        }
                                                    }
                                                }
                                                catch
                                                {
                                                }
                                            }
                                        }
                                    }
                                    using (RegistryKey registryKey5 = registryKey2.OpenSubKey(subKeyName2 + StringTable.GetString35()))
                                    {
                                        if (registryKey5 != null)
                                        {
                                            foreach (string subKeyName3 in registryKey5.GetSubKeyNames())
                                            {
                                                using RegistryKey registryKey7 = registryKey5.OpenSubKey(subKeyName3 + StringTable.GetString36());
                                                if (registryKey7 == null)
                                                {
                                                    continue;
                                                }
                                                // When the value subkey is missing, the CurrentUser
                                                // path built below is created so that its values can
                                                // still be enumerated. Reading the list therefore
                                                // writes to the registry as a side effect.
                                                RegistryKey registryKey8 = registryKey7.OpenSubKey(StringTable.GetString37());
                                                try
                                                {
                                                    string item = text + StringTable.GetString27() + subKeyName + StringTable.GetString27() + subKeyName2 + StringTable.GetString38() + subKeyName3 + StringTable.GetString39();
                                                    // Every profile's path is recorded once. The first
                                                    // one found becomes AcadVLXRegStr, which the
                                                    // single-path repair methods use.
                                                    if (!entry.AcadVLXRegStrList.Contains(item))
                                                    {
                                                        entry.AcadVLXRegStrList.Add(item);
                                                    }
                                                    if (entry.AcadVLXRegStr == null)
                                                    {
                                                        entry.AcadVLXRegStr = item;
                                                    }
                                                    if (registryKey8 == null)
                                                    {
                                                        registryKey8 = Registry.CurrentUser.CreateSubKey(item);
                                                    }
                                                    string[] valueNames = registryKey8.GetValueNames();
                                                    foreach (string text4 in valueNames)
                                                    {
                                                        string arg2 = string.Format(StringTable.GetString28(), registryKey8.GetValue(text4));
                                                        if (!string.IsNullOrEmpty(arg2))
                                                        {
                                                            // Matching is on a trailing separator plus the file
                                                            // name, so a startup entry pointing at the same VLX
                                                            // in another folder still counts as registered.
                                                            if (arg2.EndsWith(StringTable.GetString27() + Path.GetFileName(BimVlxPath), StringComparison.CurrentCultureIgnoreCase))
                                                            {
                                                                entry.PrinevikVLXValue = text4;
                                                                entry.ISPrinevikVLX = true;
                                                            }
                                                            else if (arg2.EndsWith(StringTable.GetString27() + Path.GetFileName(ElecVlxPath), StringComparison.CurrentCultureIgnoreCase))
                                                            {
                                                                entry.PrinevikEVLXValue = text4;
                                                                entry.ISPrinevikEVLX = true;
                                                            }
                                                        }
                                                    }
                                                }
                                                catch
                                                {
                                                }
                                                finally
                                                {
                                                    // Closed in finally because this key is opened
                                                    // without a using and may be replaced by
                                                    // CreateSubKey.
                                                    registryKey8?.Close();
                                                }
                                            }
                                        }
                                    }
                                    list.Add(entry);
                                }
                            }
                            finally
                            {
                                registryKey2?.Dispose();
                            }
                        }
                    }
                }
                catch
                {
                }
            }
            return list;
        }

        /// <summary>
        /// Toggles each checked item. Indices 0 and 1 are the BIM and Electric API entries and go
        /// to ToggleApiRegistration; 2 and 3 are the VLX entries and go to ToggleVlxRegistration.
        /// Renumbering always runs afterwards, even when nothing was checked, and the result is
        /// always false.
        /// </summary>
        public bool RemoveRegistrations(GetAcadReg data)
        {
            bool[] array = new bool[4] { data.ISCheckPrinevikAPI, data.ISCheckPrinevikEAPI, data.ISCheckPrinevikVLX, data.ISCheckPrinevikEVLX };
            for (int i = 0; i < array.Length; i++)
            {
                switch (i)
                {
                    case 0:
                        if (!array[i])
                        {
                            continue;
                        }
                        break;
                    case 1:
                        if (!array[i])
                        {
                            continue;
                        }
                        break;
                    case 2:
                    case 3:
                        if (!array[i])
                        {
                            continue;
                        }
                        ToggleVlxRegistration(i, ref data);
                        continue;
                    default:
                        continue;
                }
                ToggleApiRegistration(i, ref data);
            }
            RenumberVlxEntries(data);
            return false;
        }

        /// <summary>
        /// Toggle, not set: if the entry is currently registered its subkey is deleted, otherwise
        /// it is created with the loader path. Calling this twice therefore restores the original
        /// state.
        /// </summary>
        private bool ToggleApiRegistration(int idx, ref GetAcadReg reg)
        {
            string acadAPIRegStr = reg.AcadAPIRegStr;
            string subkeyname;
            string existingSubkey;
            string filepath;
            string apiPath;
            bool flag;
            if (idx == 0)
            {
                subkeyname = BimApiRegKey;
                existingSubkey = reg.PrinevikAPISubkey;
                flag = reg.ISPrinevikAPI;
                filepath = StringTable.GetString40();
                // The BIM loader path has the release version inserted between two fixed parts, so
                // each release loads its own DLL build.
                apiPath = BimApiPath + StringTable.GetString02() + reg.Version + StringTable.GetString03();
            }
            else
            {
                subkeyname = ElecApiRegKey;
                existingSubkey = reg.PrinevikEAPISubkey;
                flag = reg.ISPrinevikEAPI;
                filepath = StringTable.GetString41();
                apiPath = ElecApiPath;
            }
            if (acadAPIRegStr != null)
            {
                using RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(acadAPIRegStr, writable: true);
                if (registryKey != null)
                {
                    if (flag)
                    {
                        try
                        {
                            // Deletes by the subkey name recorded during the scan. If that name is
                            // null, DeleteSubKey throws and the catch returns false.
                            registryKey.DeleteSubKey(existingSubkey);
                            return true;
                        }
                        catch
                        {
                            return false;
                        }
                    }
                    using RegistryKey registryKey2 = registryKey.CreateSubKey(subkeyname, writable: true);
                    if (registryKey2 != null)
                    {
                        try
                        {
                            registryKey2.SetValue(StringTable.GetString42(), filepath);
                            registryKey2.SetValue(StringTable.GetString43(), 2, RegistryValueKind.DWord);
                            registryKey2.SetValue(StringTable.GetString44(), 1, RegistryValueKind.DWord);
                            registryKey2.SetValue(StringTable.GetString33(), apiPath);
                            return true;
                        }
                        catch
                        {
                            return false;
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Toggle for startup VLX values in every profile. When the entry is registered, all
        /// matching values are deleted; when it is not, a value is added only to profiles that lack
        /// one. Returns true if any profile changed.
        /// </summary>
        private bool ToggleVlxRegistration(int idx, ref GetAcadReg reg)
        {
            string vlxFile;
            bool bEnabled;
            if (idx == 2)
            {
                bEnabled = reg.ISPrinevikVLX;
                vlxFile = BimVlxPath;
            }
            else
            {
                bEnabled = reg.ISPrinevikEVLX;
                vlxFile = ElecVlxPath;
            }
            List<string> list = reg.AcadVLXRegStrList;
            if (list == null || list.Count == 0)
            {
                if (reg.AcadVLXRegStr == null)
                {
                    return false;
                }
                list = new List<string> { reg.AcadVLXRegStr };
            }
            string suffix = StringTable.GetString27() + Path.GetFileName(vlxFile);
            bool flag = false;
            foreach (string item in list)
            {
                try
                {
                    using RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(item, writable: true) ?? Registry.CurrentUser.CreateSubKey(item);
                    if (registryKey == null)
                    {
                        continue;
                    }
                    if (bEnabled)
                    {
                        string[] valueNames = registryKey.GetValueNames();
                        foreach (string text in valueNames)
                        {
                            if (string.Format(StringTable.GetString28(), registryKey.GetValue(text)).EndsWith(suffix, StringComparison.CurrentCultureIgnoreCase))
                            {
                                try
                                {
                                    registryKey.DeleteValue(text);
                                    flag = true;
                                }
                                catch
                                {
                                }
                            }
                        }
                        continue;
                    }
                    bool flag2 = false;
                    int num = 0;
                    string[] valueNames2 = registryKey.GetValueNames();
                    foreach (string text2 in valueNames2)
                    {
                        if (IsNumberedStartupName(text2))
                        {
                            num++;
                        }
                        if (string.Format(StringTable.GetString28(), registryKey.GetValue(text2)).EndsWith(suffix, StringComparison.CurrentCultureIgnoreCase))
                        {
                            flag2 = true;
                        }
                    }
                    if (!flag2)
                    {
                        // The new name starts at the count of existing numbered names plus one. For
                        // example, 3 numbered entries give the number 4. If a gap makes that name
                        // taken, the next free number is used; RenumberVlxEntries closes gaps afterwards.
                        int next = num + 1;
                        while (registryKey.GetValue(string.Format(StringTable.GetString45(), next)) != null)
                        {
                            next++;
                        }
                        registryKey.SetValue(string.Format(StringTable.GetString45(), next), (object)vlxFile);
                        flag = true;
                    }
                }
                catch
                {
                }
            }
            return flag;
        }

        /// <summary>
        /// Rewrites the numbered startup values as 1..n in enumeration order and stores the count
        /// in the count value, so the count always matches the entries after an add or delete.
        /// </summary>
        private void RenumberVlxEntries(GetAcadReg reg)
        {
            List<string> list = reg.AcadVLXRegStrList;
            if (list == null || list.Count == 0)
            {
                if (reg.AcadVLXRegStr == null)
                {
                    return;
                }
                list = new List<string> { reg.AcadVLXRegStr };
            }
            foreach (string item in list)
            {
                RegistryKey registryKey = null;
                try
                {
                    registryKey = Registry.CurrentUser.OpenSubKey(item, writable: true) ?? Registry.CurrentUser.CreateSubKey(item);
                    if (registryKey == null)
                    {
                        continue;
                    }
                    string[] valueNames = registryKey.GetValueNames();
                    int num = 0;
                    List<object> values = new List<object>();
                    string[] array = valueNames;
                    foreach (string text in array)
                    {
                        if (IsNumberedStartupName(text))
                        {
                            num++;
                            object value = registryKey.GetValue(text);
                            // Every numbered value is read and deleted first, then all are written
                            // back under their new numbers, so no name is overwritten before it is read.
                            registryKey.DeleteValue(text);
                            values.Add(value);
                        }
                    }
                    for (int j = 0; j < values.Count; j++)
                    {
                        registryKey.SetValue(string.Format(StringTable.GetString45(), j + 1), values[j]);
                    }
                    registryKey.SetValue(StringTable.GetString46(), (object)string.Format(StringTable.GetString28(), num));
                }
                catch
                {
                }
                finally
                {
                    registryKey?.Close();
                }
            }
        }

        /// <summary>
        /// True only for a name made of an integer followed by the fixed suffix, with at least one
        /// character before the suffix. int.TryParse also accepts a sign and surrounding spaces.
        /// </summary>
        private static bool IsNumberedStartupName(string name)
        {
            if (string.IsNullOrEmpty(name) || name.Length <= StringTable.GetString47().Length)
            {
                return false;
            }
            if (!name.EndsWith(StringTable.GetString47(), StringComparison.CurrentCultureIgnoreCase))
            {
                return false;
            }
            int result;
            return int.TryParse(name.Substring(0, name.Length - StringTable.GetString47().Length), out result);
        }

        /// <summary>
        /// Writes a fixed set of loader values for one AcadAPIRegStr subkey and points the loader
        /// at the install path plus a fixed file name. Nothing is done if that subkey does not
        /// already exist.
        /// </summary>
        public void SetPrimaryAcadValues(GetAcadReg reg)
        {
            string acadAPIRegStr = reg.AcadAPIRegStr;
            if (acadAPIRegStr != null)
            {
                using RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(acadAPIRegStr + StringTable.GetString48(), writable: true);
                if (registryKey != null)
                {
                    try
                    {
                        registryKey.SetValue(StringTable.GetString42(), StringTable.GetString49());
                        registryKey.SetValue(StringTable.GetString43(), 15, RegistryValueKind.DWord);
                        registryKey.SetValue(StringTable.GetString33(), reg.AcadPath + StringTable.GetString50());
                    }
                    catch
                    {
                    }
                }
            }
        }

        /// <summary>
        /// Collects the selected folders without duplicates and adds them to the trusted paths of
        /// every profile of this product. The BIM API path is used as given, while the others are
        /// reduced to their directory.
        /// </summary>
        public void RegisterTrustedPaths(GetAcadReg reg, bool includeBimApi, bool includeBimVlx, bool includeElecApi, bool includeElecVlx)
        {
            if (reg.AcadProductRegStr == null)
            {
                return;
            }
            List<string> list = new List<string>();
            if (includeBimApi)
            {
                AddDistinctPath(list, BimApiPath);
            }
            if (includeBimVlx)
            {
                AddDistinctPath(list, GetDirectorySafe(BimVlxPath));
            }
            if (includeElecApi)
            {
                AddDistinctPath(list, GetDirectorySafe(ElecApiPath));
            }
            if (includeElecVlx)
            {
                AddDistinctPath(list, GetDirectorySafe(ElecVlxPath));
            }
            if (list.Count > 0)
            {
                TrustedPaths.AddTrustedPaths(reg.AcadProductRegStr, list);
            }
        }

        private static void AddDistinctPath(List<string> destList, string rawPath)
        {
            string value = rawPath;
            if (!string.IsNullOrWhiteSpace(value) && !destList.Exists(x => x.Equals(value, StringComparison.OrdinalIgnoreCase)))
            {
                destList.Add(value);
            }
        }

        /// <summary>
        /// Returns null for an invalid path instead of throwing. AddDistinctPath then ignores the
        /// null.
        /// </summary>
        private static string GetDirectorySafe(string filePath)
        {
            try
            {
                return Path.GetDirectoryName(filePath);
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// Forces the Electric API subkey to the current ElecApiPath and rewrites any startup value
        /// whose file name matches but whose full path differs. Only the first profile path is
        /// repaired.
        /// </summary>
        public void RepairElecRegistration(GetAcadReg reg, bool repairApi, bool repairVlx)
        {
            if (repairApi && reg.AcadAPIRegStr != null)
            {
                try
                {
                    using RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(reg.AcadAPIRegStr, writable: true);
                    using RegistryKey registryKey2 = registryKey?.CreateSubKey(ElecApiRegKey, writable: true);
                    if (registryKey2 != null)
                    {
                        registryKey2.SetValue(StringTable.GetString42(), StringTable.GetString41());
                        registryKey2.SetValue(StringTable.GetString43(), 2, RegistryValueKind.DWord);
                        registryKey2.SetValue(StringTable.GetString44(), 1, RegistryValueKind.DWord);
                        registryKey2.SetValue(StringTable.GetString33(), ElecApiPath);
                    }
                }
                catch
                {
                }
            }
            if (!repairVlx || reg.AcadVLXRegStr == null)
            {
                return;
            }
            try
            {
                using RegistryKey registryKey3 = Registry.CurrentUser.OpenSubKey(reg.AcadVLXRegStr, writable: true);
                if (registryKey3 != null)
                {
                    string suffix = StringTable.GetString27() + Path.GetFileName(ElecVlxPath);
                    string[] valueNames = registryKey3.GetValueNames();
                    foreach (string text in valueNames)
                    {
                        string value = string.Format(StringTable.GetString28(), registryKey3.GetValue(text));
                        if (value.EndsWith(suffix, StringComparison.CurrentCultureIgnoreCase) && !value.Equals(ElecVlxPath, StringComparison.CurrentCultureIgnoreCase))
                        {
                            registryKey3.SetValue(text, ElecVlxPath);
                        }
                    }
                }
            }
            catch
            {
            }
        }
    }
}
