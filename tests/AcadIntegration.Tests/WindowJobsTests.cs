/*
 * K7 drives SettingsStore directly and reads the four path properties on AcadRegistryManager. It
 * clears the store's private static cache by reflection so that each read reloads the file, and it
 * keeps the real settings file's bytes and restores them afterwards. K8 reads the window's source
 * and builds the expected table of box, kind and row from its getter methods. It then checks that
 * the XAML wires exactly those boxes to Cb_Click, compiles the handler's leading lines into a
 * small class, and runs them on each box name.
 */
using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using AcadIntegration;
using Localization;
using Xunit;

namespace AcadIntegration.Tests
{
    /// <summary>
    /// K7 and K8. The WPF windows compile but do not run under Mono, so K7 goes through the settings store
    /// the settings window saves to and the path properties it shows, and K8 runs the tick handler's own
    /// lines from MainWindow.xaml.cs on every box that MainWindow.xaml wires to it.
    /// </summary>
    public class WindowJobsTests
    {
        /// <summary>
        /// Sets the private static field cache to null so the next property read loads from disk.
        /// If that field is renamed, GetField returns null and this line throws.
        /// </summary>
        private static void ForgetLoadedSettings() =>
            typeof(SettingsStore).GetField("cache", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);

        [Fact]
        public void K7_StoresAndReadsBackTheFourPaths()
        {
            string file = SettingsStore.FilePath;
            byte[] before = File.Exists(file) ? File.ReadAllBytes(file) : null;
            try
            {
                // With the file deleted and the cache cleared, the store acts as on a first run,
                // and each path property falls back to its paired default string.
                if (before != null) File.Delete(file);
                ForgetLoadedSettings();
                Assert.True(SettingsStore.SettingsFileMissing());
                // Nothing stored: the defaults.
                Assert.Equal(StringTable.GetString17(), AcadRegistryManager.BimApiPath);
                Assert.Equal(StringTable.GetString19(), AcadRegistryManager.BimVlxPath);
                Assert.Equal(StringTable.GetString21(), AcadRegistryManager.ElecApiPath);
                Assert.Equal(StringTable.GetString23(), AcadRegistryManager.ElecVlxPath);

                // Save as the settings window does: four values, then one write.
                SettingsStore.SetSetting(StringTable.GetString16(), "D:\\Bim\\Api");
                SettingsStore.SetSetting(StringTable.GetString18(), "D:\\Bim\\bim.vlx");
                SettingsStore.SetSetting(StringTable.GetString20(), "D:\\Elec\\elec.dll");
                SettingsStore.SetSetting(StringTable.GetString22(), "D:\\Elec\\elec.vlx");
                SettingsStore.SaveSettings();
                Assert.False(SettingsStore.SettingsFileMissing());

                // The cache is cleared before reading, so the four values must have come back from
                // the saved file and not from memory.
                ForgetLoadedSettings();
                Assert.Equal("D:\\Bim\\Api", AcadRegistryManager.BimApiPath);
                Assert.Equal("D:\\Bim\\bim.vlx", AcadRegistryManager.BimVlxPath);
                Assert.Equal("D:\\Elec\\elec.dll", AcadRegistryManager.ElecApiPath);
                Assert.Equal("D:\\Elec\\elec.vlx", AcadRegistryManager.ElecVlxPath);

                // Reset puts the defaults in the boxes, and Save stores them.
                SettingsStore.SetSetting(StringTable.GetString16(), StringTable.GetString17());
                SettingsStore.SetSetting(StringTable.GetString18(), StringTable.GetString19());
                SettingsStore.SetSetting(StringTable.GetString20(), StringTable.GetString21());
                SettingsStore.SetSetting(StringTable.GetString22(), StringTable.GetString23());
                SettingsStore.SaveSettings();
                ForgetLoadedSettings();
                Assert.Equal(StringTable.GetString17(), AcadRegistryManager.BimApiPath);
                Assert.Equal(StringTable.GetString23(), AcadRegistryManager.ElecVlxPath);
            }
            finally
            {
                // Removes whatever the test wrote, restores the original bytes if there were any,
                // and clears the cache so later reads load the restored file.
                if (File.Exists(file)) File.Delete(file);
                if (before != null) File.WriteAllBytes(file, before);
                ForgetLoadedSettings();
            }
        }

        /// <summary>
        /// Walks up from the test binary's folder until a folder contains
        /// AcadIntegration/src/DravoVex, so the sources are found however deep the build output
        /// sits. It throws if no ancestor has them.
        /// </summary>
        private static string SourceDir()
        {
            for (var d = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory); d != null; d = d.Parent)
            {
                string s = Path.Combine(d.FullName, "AcadIntegration", "src", "DravoVex");
                if (Directory.Exists(s)) return s;
            }
            throw new DirectoryNotFoundException("AcadIntegration/src/DravoVex");
        }

        [Fact]
        public void K8_TickHandlerMapsEveryBoxToItsKindAndRow()
        {
            string dir = SourceDir();
            string code = File.ReadAllText(Path.Combine(dir, "MainWindow.xaml.cs"));

            // The window's own table of boxes: which getter returns a box for which row.
            var expected = new Dictionary<string, Tuple<bool, bool, int>>();
            // Item1 is true for the getters without E and Item2 for the Api getters. In that order
            // they are compared with the handler's IsSAPI and IsAPI.
            var kinds = new Dictionary<string, Tuple<bool, bool>>
            {
                { "GetApiCheckBox", Tuple.Create(true, true) },
                { "GetVlxCheckBox", Tuple.Create(true, false) },
                { "GetApiECheckBox", Tuple.Create(false, true) },
                { "GetVlxECheckBox", Tuple.Create(false, false) },
            };
            foreach (var kind in kinds)
            {
                // Each getter is a switch on index. The text from its signature to its default
                // label holds lines of the form "case N: return this.Name;", and each maps a box
                // name to the getter's flags and row N. The pattern matches one digit only, and a
                // box that appears twice makes Add throw.
                int at = code.IndexOf("CheckBox " + kind.Key + "(int index)");
                string body = code.Substring(at, code.IndexOf("default:", at) - at);
                foreach (Match m in Regex.Matches(body, @"case (\d): return this\.(\w+);"))
                {
                    expected.Add(m.Groups[2].Value, Tuple.Create(kind.Value.Item1, kind.Value.Item2, int.Parse(m.Groups[1].Value)));
                }
            }

            // Every box the XAML wires to the handler is one of them.
            XDocument xaml = XDocument.Load(Path.Combine(dir, "MainWindow.xaml"));
            XNamespace x = "http://schemas.microsoft.com/winfx/2006/xaml";
            // A box counts as wired when its Checked attribute names Cb_Click, and its name is
            // read from x:Name in the XAML namespace.
            List<string> wired = xaml.Descendants().Where(e => (string)e.Attribute("Checked") == "Cb_Click")
                                     .Select(e => (string)e.Attribute(x + "Name")).ToList();
            Assert.Equal(16, wired.Count);
            // The wired names must equal the getters' names exactly, so a box missing from either
            // side fails the test.
            Assert.Equal(expected.Keys.OrderBy(n => n), wired.OrderBy(n => n));

            // The handler's lines up to the call that uses what they read, run on each box's name.
            int start = code.IndexOf("private void Cb_Click(");
            // Keeps the handler's body from after its opening brace up to the SetDicAt call, and
            // replaces the cast of sender to a CheckBox with a cast to string, so the lines run on
            // a plain name without WPF.
            string lines = code.Substring(start, code.IndexOf("this.SetDicAt(", start) - start);
            lines = lines.Substring(lines.IndexOf('{') + 1).Replace("((System.Windows.Controls.CheckBox)sender).Name", "(string)sender");
            // The extracted lines must declare IsSAPI, IsAPI and CodeIndex, because the wrapper
            // returns them. They compile into an in-memory assembly with no added references.
            string source = "public static class TickHandler { public static object[] Read(object sender) {" + lines +
                            " return new object[] { IsSAPI, IsAPI, CodeIndex }; } }";
            CompilerResults built;
            using (var compiler = new Microsoft.CSharp.CSharpCodeProvider())
            {
                built = compiler.CompileAssemblyFromSource(new CompilerParameters { GenerateInMemory = true }, source);
            }
            // The compiler errors are joined into the failure message, so a handler change that no
            // longer compiles shows why.
            Assert.False(built.Errors.HasErrors, string.Join("\n", built.Errors.Cast<CompilerError>()));
            MethodInfo read = built.CompiledAssembly.GetType("TickHandler").GetMethod("Read");

            foreach (string name in wired)
            {
                object[] got = (object[])read.Invoke(null, new object[] { name });
                // Each box's three results are unboxed as bool, bool and int, and must match the
                // kind of getter that returns the box and its row.
                Assert.Equal(Tuple.Create((bool)got[0], (bool)got[1], (int)got[2]), expected[name]);
            }
        }
    }
}
