/*
 * Each test builds a throwaway install with FakeInstall, seeds keys directly through
 * Microsoft.Win32, calls one of the tool's classes (AcadRegistryManager, LispSysRegistry,
 * RunAsAdminFlags, ShellRegistration), then checks the registry two ways: raw through
 * FakeInstall.Value and parsed through FakeInstall.Read. All key and value names come from
 * StringTable, so the tests use the same names the tool uses. Disposing each FakeInstall deletes
 * its product tree from both hives. Keys outside that tree, such as the run-as-admin layers and
 * the file association, are put back in finally blocks. All tests write to one process registry,
 * so they depend on the assembly-wide serial run.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Microsoft.Win32;
using AcadIntegration;
using DravoVex;
using Localization;
using Xunit;

namespace AcadIntegration.Tests
{
    /// <summary>K1–K6: the registry jobs of the tool, through its own classes, on a made-up install.</summary>
    public class RegistryJobsTests
    {
        /// <summary>
        /// Builds a numbered startup value name from the string table's format string, so
        /// Numbered(1) and Numbered(4) name the first and fourth entries; the tests only ever build
        /// these names through this helper.
        /// </summary>
        private static string Numbered(int n) => string.Format(StringTable.GetString45(), n);

        [Fact]
        public void K1_FindsTheInstallAndItsState()
        {
            // Seeds three things: the add-in's loader key, a startup entry in the second profile
            // and a LISPSYS value in the first. It then checks that the parsed entry reports each
            // of them.
            using (var f = new FakeInstall("99.0"))
            {
                string bimKey = StringTable.GetString34();
                // The loader subkey is named by GetString34, and its value points into the install
                // folder. The read is expected to report this subkey as registered and to return
                // its name in PrinevikAPISubkey.
                using (RegistryKey k = Registry.CurrentUser.CreateSubKey(f.ApiRegStr + f.Sep + bimKey))
                {
                    k.SetValue(StringTable.GetString33(), f.AcadDir + f.Sep + bimKey + "99.dll");
                }
                using (RegistryKey k = Registry.CurrentUser.CreateSubKey(f.StartupRegStr(f.Profiles[1])))
                {
                    // The entry sits in another folder but has the same file name as BimVlxPath,
                    // and ISPrinevikVLX is still expected true. So the match is on "\" plus the
                    // file name, which is why FakeInstall requires Mono to treat backslashes as
                    // separators.
                    k.SetValue(Numbered(1), "D:\\Other" + f.Sep + Path.GetFileName(AcadRegistryManager.BimVlxPath));
                }
                using (RegistryKey k = Registry.CurrentUser.CreateSubKey(f.VarsRegStr(f.Profiles[0])))
                {
                    k.SetValue(StringTable.GetString71(), "1");
                }

                GetAcadReg reg = f.Read();

                Assert.Equal("99.0", reg.Version);
                Assert.Equal(StringTable.GetString04(), reg.Language);
                Assert.Equal(f.AcadDir, reg.AcadPath);
                Assert.Equal(f.ApiRegStr, reg.AcadAPIRegStr, ignoreCase: true);
                Assert.Equal("1", reg.LISPSYS);
                Assert.True(reg.ISPrinevikAPI);
                Assert.Equal(bimKey, reg.PrinevikAPISubkey);
                Assert.True(reg.ISPrinevikVLX);
                Assert.Equal(Numbered(1), reg.PrinevikVLXValue);
                // Nothing for the second add-in was seeded, and a read alone ticks no box, so
                // every ISCheck flag comes back false.
                Assert.False(reg.ISPrinevikEAPI);
                Assert.False(reg.ISPrinevikEVLX);
                Assert.False(reg.ISCheckPrinevikAPI || reg.ISCheckPrinevikVLX || reg.ISCheckPrinevikEAPI || reg.ISCheckPrinevikEVLX);
                // Mono gives key names back in lower case, so both lists are lowered and sorted
                // before comparing. One startup key path is expected per profile.
                Assert.Equal(f.Profiles.Select(p => f.StartupRegStr(p).ToLowerInvariant()).OrderBy(s => s),
                             reg.AcadVLXRegStrList.Select(s => s.ToLowerInvariant()).OrderBy(s => s));
            }
        }

        [Fact]
        public void K2_RegistersThenUnregistersTheAddInAndTheStartupEntry()
        {
            using (var f = new FakeInstall("99.0"))
            {
                var manager = new AcadRegistryManager();
                GetAcadReg reg = f.Read();
                // A fresh install has nothing registered, so every state flag starts false.
                Assert.False(reg.ISPrinevikAPI || reg.ISPrinevikVLX || reg.ISPrinevikEAPI || reg.ISPrinevikEVLX);

                // Ticked boxes mark what changes; the save toggles exactly those.
                reg.ISCheckPrinevikAPI = true;
                reg.ISCheckPrinevikVLX = true;
                reg.ISCheckPrinevikEVLX = true;
                // Only the three ticked items change, so the unticked ISPrinevikEAPI must stay
                // false afterwards.
                manager.ToggleCheckedRegistrations(reg);

                GetAcadReg on = f.Read();
                Assert.True(on.ISPrinevikAPI);
                Assert.True(on.ISPrinevikVLX);
                Assert.True(on.ISPrinevikEVLX);
                Assert.False(on.ISPrinevikEAPI);
                string loader = f.ApiRegStr + f.Sep + StringTable.GetString34();
                // The loader value is BimApiPath joined with two string-table pieces around the
                // install's version. A FakeInstall made with "99.0" must therefore yield a path
                // that contains "99.0".
                Assert.Equal(AcadRegistryManager.BimApiPath + StringTable.GetString02() + "99.0" + StringTable.GetString03(),
                             FakeInstall.Value(loader, StringTable.GetString33()));
                foreach (string p in f.Profiles)
                {
                    // Each profile gets both VLX paths as values 1 and 2, in either order, and its
                    // count value reads GetString28 formatted with 2.
                    var values = new[] { FakeInstall.Value(f.StartupRegStr(p), Numbered(1)), FakeInstall.Value(f.StartupRegStr(p), Numbered(2)) };
                    Assert.Contains(AcadRegistryManager.BimVlxPath, values);
                    Assert.Contains(AcadRegistryManager.ElecVlxPath, values);
                    Assert.Equal(string.Format(StringTable.GetString28(), 2), FakeInstall.Value(f.StartupRegStr(p), StringTable.GetString46()));
                }

                // The boxes are ticked again on the new read, because toggling items that are
                // already registered removes them.
                on.ISCheckPrinevikAPI = true;
                on.ISCheckPrinevikVLX = true;
                on.ISCheckPrinevikEVLX = true;
                manager.ToggleCheckedRegistrations(on);

                GetAcadReg off = f.Read();
                Assert.False(off.ISPrinevikAPI || off.ISPrinevikVLX || off.ISPrinevikEAPI || off.ISPrinevikEVLX);
                // Unregistering deletes the whole loader subkey, not just its value.
                Assert.Null(Registry.CurrentUser.OpenSubKey(loader));
                foreach (string p in f.Profiles)
                {
                    // With both entries removed, value 1 is gone and the count value is formatted
                    // with 0.
                    Assert.Null(FakeInstall.Value(f.StartupRegStr(p), Numbered(1)));
                    Assert.Equal(string.Format(StringTable.GetString28(), 0), FakeInstall.Value(f.StartupRegStr(p), StringTable.GetString46()));
                }
            }
        }

        /// <summary>
        /// Startup values 1, 2 and 4 exist and 3 is missing, and only the first add-in's VLX box is
        /// ticked.
        /// </summary>
        [Fact]
        public void K2_KeepsEveryOtherStartupEntryWhenTheirNumbersHaveAGap()
        {
            using (var f = new FakeInstall())
            {
                string startup = f.StartupRegStr(f.Profiles[0]);
                using (RegistryKey k = Registry.CurrentUser.CreateSubKey(startup))
                {
                    k.SetValue(Numbered(1), "D:\\Keep\\a.lsp");
                    k.SetValue(Numbered(2), "D:\\Keep\\b.lsp");
                    k.SetValue(Numbered(4), "D:\\Keep\\c.lsp");
                }
                GetAcadReg reg = f.Read();
                reg.ISCheckPrinevikVLX = true;

                new AcadRegistryManager().ToggleCheckedRegistrations(reg);

                var values = Enumerable.Range(1, 4).Select(n => FakeInstall.Value(startup, Numbered(n))).ToList();
                // Values 1 to 4 must together hold the three old paths and the new one. Both sides
                // are sorted, so the test does not fix which number each path lands on.
                Assert.Equal(new object[] { "D:\\Keep\\a.lsp", "D:\\Keep\\b.lsp", "D:\\Keep\\c.lsp", AcadRegistryManager.BimVlxPath }.OrderBy(v => v), values.OrderBy(v => v));
                // The count value counts all four entries, not just the highest number before the
                // gap.
                Assert.Equal(string.Format(StringTable.GetString28(), 4), FakeInstall.Value(startup, StringTable.GetString46()));
            }
        }

        [Fact]
        public void K2_SetsThePrimaryLoaderAndRepairsTheSecondAddIn()
        {
            using (var f = new FakeInstall())
            {
                // The test creates the primary loader key under the add-in key itself before
                // SetPrimaryAcadValues fills it.
                var manager = new AcadRegistryManager();
                GetAcadReg reg = f.Read();
                string primary = reg.AcadAPIRegStr + StringTable.GetString48();
                Registry.CurrentUser.CreateSubKey(primary).Close();
                // A startup entry for the second add-in's VLX that points at another folder.
                string stale = "D:\\Old" + f.Sep + Path.GetFileName(AcadRegistryManager.ElecVlxPath);
                // The stale entry goes into the entry's own AcadVLXRegStr key, not into the
                // per-profile lists.
                using (RegistryKey k = Registry.CurrentUser.CreateSubKey(reg.AcadVLXRegStr))
                {
                    k.SetValue(Numbered(1), stale);
                }

                manager.SetPrimaryAcadValues(reg);
                manager.RepairElecRegistration(reg, true, true);

                Assert.Equal(reg.AcadPath + StringTable.GetString50(), FakeInstall.Value(primary, StringTable.GetString33()));
                // The numeric value comes back as the int 15, so the test compares it as an int,
                // not a string.
                Assert.Equal(15, FakeInstall.Value(primary, StringTable.GetString43()));
                // The repair overwrites value 1 in place with ElecVlxPath rather than adding a
                // second entry. A fresh read then reports both of the second add-in's items as
                // registered.
                Assert.Equal(AcadRegistryManager.ElecVlxPath, FakeInstall.Value(reg.AcadVLXRegStr, Numbered(1)));
                GetAcadReg after = f.Read();
                Assert.True(after.ISPrinevikEAPI);
                Assert.True(after.ISPrinevikEVLX);
            }
        }

        /// <summary>
        /// Runs RegisterTrustedPaths twice with the same flags and expects the second run to change
        /// nothing.
        /// </summary>
        [Fact]
        public void K3_AddsTrustedPathsOnceNotTwice()
        {
            using (var f = new FakeInstall())
            {
                var manager = new AcadRegistryManager();
                GetAcadReg reg = f.Read();
                using (RegistryKey k = Registry.CurrentUser.CreateSubKey(f.VarsRegStr(f.Profiles[0])))
                {
                    k.SetValue(StringTable.GetString72(), "D:\\Keep\\");
                }

                // Only the first two flags are true, and the checks below expect BimApiPath and
                // the folder of BimVlxPath in the list.
                manager.RegisterTrustedPaths(reg, true, true, false, false);
                var first = f.Profiles.Select(p => FakeInstall.Value(f.VarsRegStr(p), StringTable.GetString72())).ToList();
                manager.RegisterTrustedPaths(reg, true, true, false, false);

                string bimApi = AcadRegistryManager.BimApiPath;
                string bimVlxDir = Path.GetDirectoryName(AcadRegistryManager.BimVlxPath);
                for (int i = 0; i < f.Profiles.Length; i++)
                {
                    string stored = (string)FakeInstall.Value(f.VarsRegStr(f.Profiles[i]), StringTable.GetString72());
                    Assert.Equal(first[i], stored);
                    // The stored value is one string joined by GetString73. Empty pieces are
                    // dropped, so a trailing separator does not count as a path.
                    List<string> paths = stored.Split(new[] { StringTable.GetString73() }, StringSplitOptions.RemoveEmptyEntries).ToList();
                    Assert.Contains(bimApi, paths);
                    Assert.Contains(bimVlxDir, paths);
                    // Each path must appear once, compared without case, so the repeat run and the
                    // seeded path add no duplicates.
                    Assert.Equal(paths.Count, paths.Distinct(StringComparer.OrdinalIgnoreCase).Count());
                    // Only the first profile was seeded with D:\Keep\, so that path must be kept
                    // there and must not be copied to the second profile.
                    Assert.Equal(i == 0, paths.Contains("D:\\Keep\\"));
                }
            }
        }

        [Fact]
        public void K4_SetsAndReadsLispSysInEveryProfile()
        {
            using (var f = new FakeInstall())
            {
                // GetLispSys returns null while no profile has the value yet.
                Assert.Null(LispSysRegistry.GetLispSys(f.ProductRegStr));

                // SetLispSys writes the same string into every profile's variables key, and both
                // GetLispSys and the parsed entry read it back.
                LispSysRegistry.SetLispSys(f.ProductRegStr, "0");
                foreach (string p in f.Profiles)
                {
                    Assert.Equal("0", FakeInstall.Value(f.VarsRegStr(p), StringTable.GetString71()));
                }
                Assert.Equal("0", LispSysRegistry.GetLispSys(f.ProductRegStr));

                LispSysRegistry.SetLispSys(f.ProductRegStr, "2");
                foreach (string p in f.Profiles)
                {
                    Assert.Equal("2", FakeInstall.Value(f.VarsRegStr(p), StringTable.GetString71()));
                }
                Assert.Equal("2", f.Read().LISPSYS);
            }
        }

        [Fact]
        public void K5_SetsAndClearsTheRunAsAdminFlag()
        {
            using (var f = new FakeInstall())
            {
                // The run-as-admin flag lives outside the product tree, so the finally block
                // deletes this exe's value from both hives however far the test gets.
                string exe = RunAsAdminFlags.CombineWithLauncher(f.AcadDir);
                string layers = StringTable.GetString55();
                string token = StringTable.GetString56();
                try
                {
                    Assert.False(RunAsAdminFlags.IsRunAsAdmin(exe));

                    RunAsAdminFlags.SetRunAsAdmin(exe, true);
                    // Setting the flag twice must leave its token exactly once in the
                    // space-separated stored value.
                    RunAsAdminFlags.SetRunAsAdmin(exe, true);
                    Assert.True(RunAsAdminFlags.IsRunAsAdmin(exe));
                    string stored = (string)FakeInstall.Value(layers, exe);
                    Assert.Equal(1, stored.Split(' ').Count(t => t.Equals(token, StringComparison.OrdinalIgnoreCase)));

                    RunAsAdminFlags.SetRunAsAdmin(exe, false);
                    Assert.False(RunAsAdminFlags.IsRunAsAdmin(exe));
                    // Clearing the only token removes the user value altogether instead of leaving
                    // an empty string.
                    Assert.Null(FakeInstall.Value(layers, exe));

                    // A machine-wide flag counts too, and clearing removes it.
                    using (RegistryKey k = Registry.LocalMachine.CreateSubKey(layers))
                    {
                        k.SetValue(exe, token);
                    }
                    // IsRunAsAdmin also reads the machine hive, and clearing the flag removes it
                    // there too.
                    Assert.True(RunAsAdminFlags.IsRunAsAdmin(exe));
                    RunAsAdminFlags.SetRunAsAdmin(exe, false);
                    Assert.False(RunAsAdminFlags.IsRunAsAdmin(exe));
                }
                finally
                {
                    using (RegistryKey k = Registry.CurrentUser.OpenSubKey(layers, true)) k?.DeleteValue(exe, false);
                    using (RegistryKey k = Registry.LocalMachine.OpenSubKey(layers, true)) k?.DeleteValue(exe, false);
                }
            }
        }

        // Under MONO_IOMAP File.Exists takes a "C:\..." path as one file name in the current folder, while
        // FileStream would map it to folders; the launcher is made the way File.Exists looks for it.
        [System.Runtime.InteropServices.DllImport("libc", SetLastError = true)]
        private static extern int creat(string path, int mode);

        /// <summary>
        /// Closes the descriptor that creat returns. Because creat returns -1 on failure and
        /// close(-1) does not return 0, a result of 0 shows that the file was made.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("libc")]
        private static extern int close(int fd);

        /// <summary>
        /// Deletes the launcher afterwards by the same raw name that File.Exists looked for.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("libc")]
        private static extern int unlink(string path);

        /// <summary>
        /// Saves any existing association for the extension and notes whether the launcher file is
        /// missing. It then registers, checks that the extension points at a progId key,
        /// unregisters, and checks that both keys are gone.
        /// </summary>
        [Fact]
        public void K6_AssociatesAndDisassociatesDwg()
        {
            string ext = StringTable.GetString01();
            string extKey = StringTable.GetString64() + ext.ToLowerInvariant();
            string launcher = StringTable.GetString00();
            object before = FakeInstall.Value(extKey, null);
            bool madeFile = !File.Exists(launcher);
            try
            {
                if (madeFile)
                {
                    // While the launcher file is missing, registration must refuse.
                    Assert.False(ShellRegistration.RegisterLauncher(ext));
                    // The mode 644 is parsed as base 8 because C# has no octal literals.
                    Assert.True(close(creat(launcher, Convert.ToInt32("644", 8))) == 0, "launcher file not made");
                    Assert.True(File.Exists(launcher));
                }

                Assert.True(ShellRegistration.RegisterLauncher(ext));
                Assert.True(ShellRegistration.IsLauncherRegistered(ext));
                string progId = (string)FakeInstall.Value(extKey, null);
                Assert.False(string.IsNullOrEmpty(progId));
                // The progId read from the extension key must itself exist as a key beside it.
                Assert.NotNull(Registry.CurrentUser.OpenSubKey(StringTable.GetString64() + progId));

                Assert.True(ShellRegistration.UnregisterLauncher(ext));
                Assert.False(ShellRegistration.IsLauncherRegistered(ext));
                Assert.Null(FakeInstall.Value(extKey, null));
                Assert.Null(Registry.CurrentUser.OpenSubKey(StringTable.GetString64() + progId));
            }
            finally
            {
                if (before != null)
                {
                    // Unregistering removed the extension key, so an association that existed
                    // before is written back as its default value.
                    using (RegistryKey k = Registry.CurrentUser.CreateSubKey(extKey)) k.SetValue(null, before);
                }
                if (madeFile) unlink(launcher);
            }
        }
    }
}
