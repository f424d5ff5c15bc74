using System;
using System.IO;
using System.Linq;
using Microsoft.Win32;
using AcadIntegration;
using DravoVex;
using Localization;
using Xunit;

// Every test writes to the one (file-backed) registry of the process, so they run one after another.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace AcadIntegration.Tests
{
    /// <summary>
    /// A made-up AutoCAD install in Mono's file registry, laid out where ReadAcadRegistrations looks for one:
    /// the release key under the user hive (its add-in key and two profiles) and under the machine hive
    /// (version, language, install folder). Key and value names come from the part's own string table at run
    /// time; the product name is unique, and Dispose removes the whole product from both hives.
    /// </summary>
    internal sealed class FakeInstall : IDisposable
    {
        public readonly string Sep = StringTable.GetString27();
        public readonly string Product, Release, ProductRegStr, AcadDir, Version;
        public readonly string[] Profiles = { "Test Profile A", "Test Profile B" };

        public FakeInstall(string version = "99.0")
        {
            // Startup entries are matched on "\" + file name, so Mono must read "\" as a separator.
            Assert.True(Path.GetFileName("a\\b.vlx") == "b.vlx", "run the tests under MONO_IOMAP=all");
            string id = Guid.NewGuid().ToString("N").Substring(0, 8);
            Version = version;
            Product = StringTable.GetString25() + "99." + id;
            Release = StringTable.GetString26() + "T" + id;
            ProductRegStr = StringTable.GetString24() + Sep + Product + Sep + Release;
            AcadDir = Path.Combine(Path.GetTempPath(), "acad-" + id);
            Directory.CreateDirectory(AcadDir);
            using (RegistryKey m = Registry.LocalMachine.CreateSubKey(ProductRegStr))
            {
                m.SetValue(StringTable.GetString29(), version);
                m.SetValue(StringTable.GetString30(), StringTable.GetString04());
                m.SetValue(StringTable.GetString31(), AcadDir);
            }
            Registry.CurrentUser.CreateSubKey(ApiRegStr).Close();
            foreach (string p in Profiles)
            {
                Registry.CurrentUser.CreateSubKey(ProductRegStr + StringTable.GetString35() + Sep + p + StringTable.GetString36()).Close();
            }
        }

        /// <summary>The key that holds the add-ins' loader subkeys.</summary>
        public string ApiRegStr => ProductRegStr + StringTable.GetString32();

        /// <summary>A profile's startup list (numbered values and their count).</summary>
        public string StartupRegStr(string profile) => ProductRegStr + StringTable.GetString38() + profile + StringTable.GetString39();

        /// <summary>A profile's variables (LISPSYS, trusted paths).</summary>
        public string VarsRegStr(string profile) => ProductRegStr + StringTable.GetString38() + profile + StringTable.GetString70();

        /// <summary>This install's entry. Mono's registry gives key names back in lower case, so names compare without case.</summary>
        public GetAcadReg Read() => AcadRegistryManager.ReadAcadRegistrations()
            .Single(r => string.Equals(r.AcadProductRegStr, ProductRegStr, StringComparison.OrdinalIgnoreCase));

        public static object Value(string keyPath, string name)
        {
            using (RegistryKey k = Registry.CurrentUser.OpenSubKey(keyPath))
            {
                return k?.GetValue(name);
            }
        }

        public void Dispose()
        {
            string productKey = StringTable.GetString24() + Sep + Product;
            Registry.CurrentUser.DeleteSubKeyTree(productKey, false);
            Registry.LocalMachine.DeleteSubKeyTree(productKey, false);
            try { Directory.Delete(AcadDir, true); } catch { }
        }
    }
}
