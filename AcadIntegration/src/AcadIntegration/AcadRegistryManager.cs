/*
 * Finds installed product releases in the current user's registry, records whether the BIM and
 * Electric API subkeys and VLX startup values are present for each, and adds or removes them on
 * request. ReadAcadRegistrations builds one GetAcadReg per release. ToggleCheckedRegistrations
 * then acts on that entry's ISCheck flags, flipping each checked item according to the IS flags
 * recorded at read time, and finishes by renumbering the startup values. The four path properties,
 * resolved through SettingsStore, drive both detection and writing. Most registry work sits in try
 * blocks whose catches are empty or return false, so failures show up only as missing data or a
 * false result.
 */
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

        /// <summary>
        /// Subkey name for the BIM API under a release's API parent key, the AcadAPIRegStr path;
        /// ReadAcadRegistrations looks for it there and ToggleApiRegistration creates or deletes
        /// it.
        /// </summary>
        private static readonly string BimApiRegKey = StringTable.GetString34();

        /// <summary>
        /// Subkey name for the Electric API under the same AcadAPIRegStr parent;
        /// RepairElecRegistration recreates it as well.
        /// </summary>
        private static readonly string ElecApiRegKey = StringTable.GetString51();

        /// <summary>
        /// Each of the four path properties reads SettingsStore under its own string-table key and
        /// falls back to a string-table default when the stored value is missing, empty or
        /// whitespace; nothing is cached here, so a SetSetting call takes effect on the next read.
        /// </summary>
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
        /// Walks product subkeys under a string-table root in HKEY_CURRENT_USER whose names start
        /// with one string-table prefix, then their release subkeys whose names start with another,
        /// and yields one GetAcadReg per release. Version, language and install path come from the
        /// same relative path under HKEY_LOCAL_MACHINE. An exception outside the per-key try blocks
        /// ends the scan and returns the entries gathered so far; a missing root gives an empty
        /// list.
        /// </summary>
        public static List<GetAcadReg> ReadAcadRegistrations()
        {
            List<GetAcadReg> registrations = new List<GetAcadReg>();
            string rootKeyPath = StringTable.GetString24();
            using (RegistryKey rootKey = Registry.CurrentUser.OpenSubKey(rootKeyPath))
            {
                try
                {
                    if (rootKey != null)
                    {
                        foreach (string productName in rootKey.GetSubKeyNames())
                        {
                            if (!productName.StartsWith(StringTable.GetString25(), StringComparison.CurrentCultureIgnoreCase))
                            {
                                continue;
                            }
                            RegistryKey productKey = rootKey.OpenSubKey(productName);
                            // productKey is disposed in the finally block, so the inner loops
                            // may continue or fail without leaking it.
                            try
                            {
                                foreach (string releaseName in productKey.GetSubKeyNames())
                                {
                                    if (!releaseName.StartsWith(StringTable.GetString26(), StringComparison.CurrentCultureIgnoreCase))
                                    {
                                        continue;
                                    }
                                    // All strings start null and all flags false, so a field stays
                                    // null when its registry value is absent or formats to an
                                    // empty string.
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
                                    // The machine key path mirrors the user path: root, product
                                    // and release joined with the string-table separator.
                                    using (RegistryKey machineReleaseKey = Registry.LocalMachine.OpenSubKey(rootKeyPath + StringTable.GetString27() + productName + StringTable.GetString27() + releaseName))
                                    {
                                        try
                                        {
                                            if (machineReleaseKey != null)
                                            {
                                                // The raw value, null when absent, goes through a
                                                // string-table format pattern so that any value type
                                                // becomes text; only a non-empty result replaces the
                                                // null default.
                                                string value = string.Format(StringTable.GetString28(), machineReleaseKey.GetValue(StringTable.GetString29()));
                                                if (!string.IsNullOrEmpty(value))
                                                {
                                                    entry.Version = value;
                                                }
                                                value = string.Format(StringTable.GetString28(), machineReleaseKey.GetValue(StringTable.GetString30()));
                                                if (!string.IsNullOrEmpty(value))
                                                {
                                                    entry.Language = value;
                                                }
                                                value = string.Format(StringTable.GetString28(), machineReleaseKey.GetValue(StringTable.GetString31()));
                                                if (!string.IsNullOrEmpty(value))
                                                {
                                                    entry.AcadPath = value;
                                                }
                                            }
                                            else
                                            {
                                                // This continue leaves the using block, which
                                                // disposes the machine key, and skips the rest of
                                                // the release, so a release without a machine key is
                                                // never added to the list.
                                                continue;
                                            }
                                        }
                                        catch
                                        {
                                        }
                                    }
                                    // AcadProductRegStr is set for every release that gets this
                                    // far; RegisterTrustedPaths returns early without it, and
                                    // LispSysRegistry reads from it.
                                    entry.AcadProductRegStr = rootKeyPath + StringTable.GetString27() + productName + StringTable.GetString27() + releaseName;
                                    entry.LISPSYS = LispSysRegistry.GetLispSys(entry.AcadProductRegStr);
                                    // AcadAPIRegStr is set only when this parent key exists, and
                                    // ToggleApiRegistration, SetPrimaryAcadValues and
                                    // RepairElecRegistration change nothing without it.
                                    using (RegistryKey addInsKey = productKey.OpenSubKey(releaseName + StringTable.GetString32()))
                                    {
                                        if (addInsKey != null)
                                        {
                                            entry.AcadAPIRegStr = rootKeyPath + StringTable.GetString27() + productName + StringTable.GetString27() + releaseName + StringTable.GetString32();
                                            // Both API subkeys are checked; a missing subkey or an
                                            // empty loader value leaves that component's flag
                                            // false.
                                            foreach (string apiKeyName in new string[2] { BimApiRegKey, ElecApiRegKey })
                                            {
                                                using RegistryKey apiKey = addInsKey.OpenSubKey(apiKeyName);
                                                try
                                                {
                                                    if (apiKey != null)
                                                    {
                                                        string loaderPath = string.Format(StringTable.GetString28(), apiKey.GetValue(StringTable.GetString33()));
                                                        if (string.IsNullOrEmpty(loaderPath))
                                                        {
                                                            continue;
                                                        }
                                                        // This is the string-table entry BimApiRegKey was
                                                        // read from, so this branch handles the BIM subkey,
                                                        // which counts as registered when its loader value
                                                        // contains the subkey name. The Electric subkey
                                                        // counts as registered when its loader value
                                                        // contains the file name of ElecApiPath.
                                                        if (apiKeyName == StringTable.GetString34())
                                                        {
                                                            if (loaderPath.IndexOf(apiKeyName, StringComparison.CurrentCultureIgnoreCase) >= 0)
                                                            {
                                                                entry.ISPrinevikAPI = true;
                                                                entry.PrinevikAPISubkey = apiKeyName;
                                                            }
                                                        }
                                                        else if (loaderPath.IndexOf(Path.GetFileName(ElecApiPath), StringComparison.CurrentCultureIgnoreCase) >= 0)
                                                        {
                                                            entry.ISPrinevikEAPI = true;
                                                            entry.PrinevikEAPISubkey = apiKeyName;
                                                        }
                                                    }
                                                }
                                                catch
                                                {
                                                }
                                            }
                                        }
                                    }
                                    // Each profile adds one startup key path to AcadVLXRegStrList,
                                    // without duplicates, and the first profile's path also
                                    // becomes AcadVLXRegStr.
                                    using (RegistryKey profilesKey = productKey.OpenSubKey(releaseName + StringTable.GetString35()))
                                    {
                                        if (profilesKey != null)
                                        {
                                            foreach (string profileName in profilesKey.GetSubKeyNames())
                                            {
                                                using RegistryKey startupParentKey = profilesKey.OpenSubKey(profileName + StringTable.GetString36());
                                                if (startupParentKey == null)
                                                {
                                                    continue;
                                                }
                                                RegistryKey startupKey = startupParentKey.OpenSubKey(StringTable.GetString37());
                                                try
                                                {
                                                    string startupKeyPath = rootKeyPath + StringTable.GetString27() + productName + StringTable.GetString27() + releaseName + StringTable.GetString38() + profileName + StringTable.GetString39();
                                                    if (!entry.AcadVLXRegStrList.Contains(startupKeyPath))
                                                    {
                                                        entry.AcadVLXRegStrList.Add(startupKeyPath);
                                                    }
                                                    if (entry.AcadVLXRegStr == null)
                                                    {
                                                        entry.AcadVLXRegStr = startupKeyPath;
                                                    }
                                                    // A missing startup key is created under
                                                    // HKEY_CURRENT_USER, so reading the registrations
                                                    // can write to the registry; the new key has no
                                                    // values, so this profile sets no flag.
                                                    if (startupKey == null)
                                                    {
                                                        startupKey = Registry.CurrentUser.CreateSubKey(startupKeyPath);
                                                    }
                                                    foreach (string valueName in startupKey.GetValueNames())
                                                    {
                                                        string startupValue = string.Format(StringTable.GetString28(), startupKey.GetValue(valueName));
                                                        if (!string.IsNullOrEmpty(startupValue))
                                                        {
                                                            // A VLX counts as present when a value ends with the
                                                            // separator plus the file name of BimVlxPath or
                                                            // ElecVlxPath, in any folder. The flag is set if any
                                                            // profile matches, and the stored value name is that
                                                            // of the last match.
                                                            if (startupValue.EndsWith(StringTable.GetString27() + Path.GetFileName(BimVlxPath), StringComparison.CurrentCultureIgnoreCase))
                                                            {
                                                                entry.PrinevikVLXValue = valueName;
                                                                entry.ISPrinevikVLX = true;
                                                            }
                                                            else if (startupValue.EndsWith(StringTable.GetString27() + Path.GetFileName(ElecVlxPath), StringComparison.CurrentCultureIgnoreCase))
                                                            {
                                                                entry.PrinevikEVLXValue = valueName;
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
                                                    // startupKey may be reassigned to the created key,
                                                    // which a using variable does not allow, so it is
                                                    // closed here instead.
                                                    startupKey?.Close();
                                                }
                                            }
                                        }
                                    }
                                    // The entry is added even when no API or startup key matched,
                                    // so every release not skipped at the machine-key check
                                    // appears in the list.
                                    registrations.Add(entry);
                                }
                            }
                            finally
                            {
                                productKey?.Dispose();
                            }
                        }
                    }
                }
                catch
                {
                }
            }
            return registrations;
        }

        /// <summary>
        /// Items are handled in the fixed order BIM API, Electric API, BIM VLX, Electric VLX.
        /// Unchecked items are skipped, indexes 0 and 1 reach ToggleApiRegistration after the
        /// switch, and indexes 2 and 3 go to ToggleVlxRegistration. Each call removes its item when
        /// the IS flag says it was registered and adds it otherwise. The IS flags are not updated
        /// here, so after a call they no longer describe the registry until ReadAcadRegistrations
        /// runs again.
        /// </summary>
        public bool ToggleCheckedRegistrations(GetAcadReg data)
        {
            bool[] checkedItems = new bool[4] { data.ISCheckPrinevikAPI, data.ISCheckPrinevikEAPI, data.ISCheckPrinevikVLX, data.ISCheckPrinevikEVLX };
            for (int i = 0; i < checkedItems.Length; i++)
            {
                switch (i)
                {
                    case 0:
                        if (!checkedItems[i])
                        {
                            continue;
                        }
                        break;
                    case 1:
                        if (!checkedItems[i])
                        {
                            continue;
                        }
                        break;
                    case 2:
                    case 3:
                        if (!checkedItems[i])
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
            // Renumbering runs once after all toggles, even when nothing was checked, so every
            // startup key of the entry ends with contiguous numbers and a fresh count.
            RenumberVlxEntries(data);
            return false;
        }

        /// <summary>
        /// Index 0 selects the BIM API and any other index the Electric API. When the IS flag shows
        /// the item registered, the subkey name recorded at read time is deleted; DeleteSubKey
        /// throws when that name is null, missing or has subkeys, and the method then returns
        /// false. Otherwise the subkey is created or opened and given a file-path value, two DWords
        /// (2 and 1) and the loader path.
        /// </summary>
        private bool ToggleApiRegistration(int idx, ref GetAcadReg reg)
        {
            string acadAPIRegStr = reg.AcadAPIRegStr;
            string subkeyname;
            string existingSubkey;
            string filepath;
            string apiPath;
            bool registered;
            if (idx == 0)
            {
                subkeyname = BimApiRegKey;
                existingSubkey = reg.PrinevikAPISubkey;
                registered = reg.ISPrinevikAPI;
                filepath = StringTable.GetString40();
                // The BIM loader path places the release Version between two string-table pieces
                // after BimApiPath, so it differs per release; a null Version adds nothing to the
                // string.
                apiPath = BimApiPath + StringTable.GetString02() + reg.Version + StringTable.GetString03();
            }
            else
            {
                subkeyname = ElecApiRegKey;
                existingSubkey = reg.PrinevikEAPISubkey;
                registered = reg.ISPrinevikEAPI;
                filepath = StringTable.GetString41();
                apiPath = ElecApiPath;
            }
            if (acadAPIRegStr != null)
            {
                using RegistryKey addInsKey = Registry.CurrentUser.OpenSubKey(acadAPIRegStr, writable: true);
                if (addInsKey != null)
                {
                    if (registered)
                    {
                        try
                        {
                            addInsKey.DeleteSubKey(existingSubkey);
                            return true;
                        }
                        catch
                        {
                            return false;
                        }
                    }
                    using RegistryKey apiKey = addInsKey.CreateSubKey(subkeyname, writable: true);
                    if (apiKey != null)
                    {
                        try
                        {
                            apiKey.SetValue(StringTable.GetString42(), filepath);
                            apiKey.SetValue(StringTable.GetString43(), 2, RegistryValueKind.DWord);
                            apiKey.SetValue(StringTable.GetString44(), 1, RegistryValueKind.DWord);
                            apiKey.SetValue(StringTable.GetString33(), apiPath);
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
        /// Index 2 selects the BIM VLX and any other index the Electric VLX. Unlike the API toggle,
        /// this works on every profile's startup key, falls back to AcadVLXRegStr when the list is
        /// empty, and creates a missing key. Removal deletes every value whose text ends with the
        /// separator plus the VLX file name. Adding writes the full configured path under a new
        /// numbered name unless such a value already exists. The result tells whether anything
        /// changed.
        /// </summary>
        private bool ToggleVlxRegistration(int idx, ref GetAcadReg reg)
        {
            string vlxFile;
            bool registered;
            if (idx == 2)
            {
                registered = reg.ISPrinevikVLX;
                vlxFile = BimVlxPath;
            }
            else
            {
                registered = reg.ISPrinevikEVLX;
                vlxFile = ElecVlxPath;
            }
            List<string> startupKeyPaths = reg.AcadVLXRegStrList;
            if (startupKeyPaths == null || startupKeyPaths.Count == 0)
            {
                if (reg.AcadVLXRegStr == null)
                {
                    return false;
                }
                startupKeyPaths = new List<string> { reg.AcadVLXRegStr };
            }
            // Matching on separator plus file name means a value pointing at the same file name in
            // another folder is treated as this VLX, both for removal and for the already-listed
            // check.
            string suffix = StringTable.GetString27() + Path.GetFileName(vlxFile);
            bool changed = false;
            foreach (string startupKeyPath in startupKeyPaths)
            {
                try
                {
                    using RegistryKey startupKey = Registry.CurrentUser.OpenSubKey(startupKeyPath, writable: true) ?? Registry.CurrentUser.CreateSubKey(startupKeyPath);
                    if (startupKey == null)
                    {
                        continue;
                    }
                    if (registered)
                    {
                        foreach (string valueName in startupKey.GetValueNames())
                        {
                            if (string.Format(StringTable.GetString28(), startupKey.GetValue(valueName)).EndsWith(suffix, StringComparison.CurrentCultureIgnoreCase))
                            {
                                try
                                {
                                    startupKey.DeleteValue(valueName);
                                    changed = true;
                                }
                                catch
                                {
                                }
                            }
                        }
                        continue;
                    }
                    bool alreadyListed = false;
                    int numberedCount = 0;
                    foreach (string valueName in startupKey.GetValueNames())
                    {
                        // Only names that IsNumberedStartupName accepts are counted, so other
                        // value names in the key do not shift the new number.
                        if (IsNumberedStartupName(valueName))
                        {
                            numberedCount++;
                        }
                        if (string.Format(StringTable.GetString28(), startupKey.GetValue(valueName)).EndsWith(suffix, StringComparison.CurrentCultureIgnoreCase))
                        {
                            alreadyListed = true;
                        }
                    }
                    if (!alreadyListed)
                    {
                        // The new name starts at the count of existing numbered names plus one. For
                        // example, 3 numbered entries give the number 4. If a gap makes that name
                        // taken, the next free number is used; RenumberVlxEntries closes gaps afterwards.
                        int next = numberedCount + 1;
                        while (startupKey.GetValue(string.Format(StringTable.GetString45(), next)) != null)
                        {
                            next++;
                        }
                        startupKey.SetValue(string.Format(StringTable.GetString45(), next), vlxFile);
                        changed = true;
                    }
                }
                catch
                {
                }
            }
            return changed;
        }

        /// <summary>
        /// For each startup key of the entry, or AcadVLXRegStr alone when the list is empty, every
        /// numbered value is removed and written back as 1..n, and a count value is set from n.
        /// Values keep the order GetValueNames returns, not the numeric order of their old names.
        /// For example, numbered names 1, 2 and 5 become 1, 2 and 3 with a count of 3; with no
        /// numbered values the count is still written, from 0. Other values are untouched.
        /// </summary>
        private void RenumberVlxEntries(GetAcadReg reg)
        {
            List<string> startupKeyPaths = reg.AcadVLXRegStrList;
            if (startupKeyPaths == null || startupKeyPaths.Count == 0)
            {
                if (reg.AcadVLXRegStr == null)
                {
                    return;
                }
                startupKeyPaths = new List<string> { reg.AcadVLXRegStr };
            }
            foreach (string startupKeyPath in startupKeyPaths)
            {
                // Declared outside the try so the finally block can close it whichever step fails.
                RegistryKey startupKey = null;
                try
                {
                    startupKey = Registry.CurrentUser.OpenSubKey(startupKeyPath, writable: true) ?? Registry.CurrentUser.CreateSubKey(startupKeyPath);
                    if (startupKey == null)
                    {
                        continue;
                    }
                    List<object> values = new List<object>();
                    foreach (string valueName in startupKey.GetValueNames())
                    {
                        if (IsNumberedStartupName(valueName))
                        {
                            object value = startupKey.GetValue(valueName);
                            // Every numbered value is read and deleted first, then all are written
                            // back under their new numbers, so no name is overwritten before it is read.
                            startupKey.DeleteValue(valueName);
                            values.Add(value);
                        }
                    }
                    for (int j = 0; j < values.Count; j++)
                    {
                        startupKey.SetValue(string.Format(StringTable.GetString45(), j + 1), values[j]);
                    }
                    startupKey.SetValue(StringTable.GetString46(), string.Format(StringTable.GetString28(), values.Count));
                }
                catch
                {
                }
                finally
                {
                    startupKey?.Close();
                }
            }
        }

        /// <summary>
        /// Accepts a name made of a number followed by the string-table suffix, compared without
        /// case. The length check rejects the bare suffix and anything shorter, and int.TryParse
        /// decides whether the rest is a number. With its default styles it also accepts a leading
        /// sign and surrounding whitespace, so "12" or "-3" before the suffix both pass, while "ab"
        /// does not.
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
        /// Opens a subkey under AcadAPIRegStr, never creating it, and writes a string-table value,
        /// a DWord of 15 and a loader path made of the release's AcadPath plus a string-table
        /// suffix; a null AcadPath leaves just the suffix. A missing key means no change, and a
        /// failed write stops the remaining writes without any error being reported.
        /// </summary>
        public void SetPrimaryAcadValues(GetAcadReg reg)
        {
            string acadAPIRegStr = reg.AcadAPIRegStr;
            if (acadAPIRegStr != null)
            {
                using RegistryKey primaryKey = Registry.CurrentUser.OpenSubKey(acadAPIRegStr + StringTable.GetString48(), writable: true);
                if (primaryKey != null)
                {
                    try
                    {
                        primaryKey.SetValue(StringTable.GetString42(), StringTable.GetString49());
                        primaryKey.SetValue(StringTable.GetString43(), 15, RegistryValueKind.DWord);
                        primaryKey.SetValue(StringTable.GetString33(), reg.AcadPath + StringTable.GetString50());
                    }
                    catch
                    {
                    }
                }
            }
        }

        /// <summary>
        /// Collects distinct paths for the selected components and passes them to
        /// TrustedPaths.AddTrustedPaths under the product key. BimApiPath is added as stored, while
        /// the other three are reduced to their directory. Null, blank and case-insensitive
        /// duplicates are dropped, and nothing is passed when no path remains. For example, with
        /// ElecApiPath and ElecVlxPath in the same folder, selecting both adds one directory.
        /// </summary>
        public void RegisterTrustedPaths(GetAcadReg reg, bool includeBimApi, bool includeBimVlx, bool includeElecApi, bool includeElecVlx)
        {
            if (reg.AcadProductRegStr == null)
            {
                return;
            }
            List<string> paths = new List<string>();
            if (includeBimApi)
            {
                AddDistinctPath(paths, BimApiPath);
            }
            if (includeBimVlx)
            {
                AddDistinctPath(paths, GetDirectorySafe(BimVlxPath));
            }
            if (includeElecApi)
            {
                AddDistinctPath(paths, GetDirectorySafe(ElecApiPath));
            }
            if (includeElecVlx)
            {
                AddDistinctPath(paths, GetDirectorySafe(ElecVlxPath));
            }
            if (paths.Count > 0)
            {
                TrustedPaths.AddTrustedPaths(reg.AcadProductRegStr, paths);
            }
        }

        /// <summary>
        /// Case is ignored with ordinal rules, so paths that differ only in letter case count as
        /// one.
        /// </summary>
        private static void AddDistinctPath(List<string> destList, string path)
        {
            if (!string.IsNullOrWhiteSpace(path) && !destList.Exists(x => x.Equals(path, StringComparison.OrdinalIgnoreCase)))
            {
                destList.Add(path);
            }
        }

        /// <summary>
        /// Returns null when Path.GetDirectoryName throws on an invalid path or finds no directory,
        /// as for a root path, and an empty string for a bare file name; AddDistinctPath drops
        /// either result.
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
        /// The API part creates or reopens the Electric subkey under AcadAPIRegStr and writes the
        /// same four values that ToggleApiRegistration writes when adding it, whatever was there
        /// before. The VLX part works only on AcadVLXRegStr, the first profile's startup key, and
        /// never adds a value when none matches.
        /// </summary>
        public void RepairElecRegistration(GetAcadReg reg, bool repairApi, bool repairVlx)
        {
            if (repairApi && reg.AcadAPIRegStr != null)
            {
                try
                {
                    using RegistryKey addInsKey = Registry.CurrentUser.OpenSubKey(reg.AcadAPIRegStr, writable: true);
                    using RegistryKey elecApiKey = addInsKey?.CreateSubKey(ElecApiRegKey, writable: true);
                    if (elecApiKey != null)
                    {
                        elecApiKey.SetValue(StringTable.GetString42(), StringTable.GetString41());
                        elecApiKey.SetValue(StringTable.GetString43(), 2, RegistryValueKind.DWord);
                        elecApiKey.SetValue(StringTable.GetString44(), 1, RegistryValueKind.DWord);
                        elecApiKey.SetValue(StringTable.GetString33(), ElecApiPath);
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
                using RegistryKey startupKey = Registry.CurrentUser.OpenSubKey(reg.AcadVLXRegStr, writable: true);
                if (startupKey != null)
                {
                    string suffix = StringTable.GetString27() + Path.GetFileName(ElecVlxPath);
                    foreach (string valueName in startupKey.GetValueNames())
                    {
                        string value = string.Format(StringTable.GetString28(), startupKey.GetValue(valueName));
                        // A value whose text ends with the separator and the Electric VLX file
                        // name, but which points elsewhere, is replaced with ElecVlxPath; a value
                        // already equal to ElecVlxPath, ignoring case, is left as it is.
                        if (value.EndsWith(suffix, StringComparison.CurrentCultureIgnoreCase) && !value.Equals(ElecVlxPath, StringComparison.CurrentCultureIgnoreCase))
                        {
                            startupKey.SetValue(valueName, ElecVlxPath);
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
