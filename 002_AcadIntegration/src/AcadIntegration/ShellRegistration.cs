using System;
using Localization;
using Microsoft.Win32;

namespace AcadIntegration
{
    internal static class ShellRegistration
	{
		private const string ClassesKeyPath = "Software\\Classes";

		private const string LauncherProgId = "Nordato.AcLauncher";

		[System.Runtime.InteropServices.DllImport("shell32.dll", EntryPoint = "SHChangeNotify")]
		private static extern void SHChangeNotify(int eventId, uint flags, nint item1, nint item2);

		/// <summary>
		/// A leading marker on the extension is dropped and the rest is lowercased, so differently
		/// written extensions map to the same ProgID.
		/// </summary>
		private static string GetProgId(string classExtension)
		{
			string text = (classExtension.StartsWith(StringTable.GetString60()) ? classExtension.Substring(1) : classExtension);
			return StringTable.GetString61() + text.ToLowerInvariant();
		}

		/// <summary>
		/// Registers a per-user ProgID with a command and icon and points the extension at it. It
		/// fails before writing anything if the launcher executable does not exist.
		/// </summary>
		public static bool RegisterLauncher(string classExtension, string verb = null)
		{
			if (string.IsNullOrEmpty(classExtension))
			{
				return false;
			}
			string text = StringTable.GetString00();
			if (!System.IO.File.Exists(text))
			{
				return false;
			}
			string text2 = GetProgId(classExtension);
			string value = StringTable.GetString62() + text + StringTable.GetString63();
			try
			{
				using (RegistryKey registryKey = Registry.CurrentUser.CreateSubKey(StringTable.GetString64() + text2 + StringTable.GetString65()))
				{
					if (registryKey == null)
					{
						return false;
					}
					registryKey.SetValue(null, value);
				}
				using (RegistryKey registryKey2 = Registry.CurrentUser.CreateSubKey(StringTable.GetString64() + text2))
				{
					registryKey2?.SetValue(null, StringTable.GetString66());
				}
				using (RegistryKey registryKey3 = Registry.CurrentUser.CreateSubKey(StringTable.GetString64() + text2 + StringTable.GetString67()))
				{
					registryKey3?.SetValue(null, StringTable.GetString62() + text + StringTable.GetString68());
				}
				using (RegistryKey registryKey4 = Registry.CurrentUser.CreateSubKey(StringTable.GetString64() + classExtension.ToLowerInvariant()))
				{
					if (registryKey4 == null)
					{
						return false;
					}
					registryKey4.SetValue(null, text2);
				}
				if (!string.IsNullOrEmpty(verb))
				{
					try
					{
						using RegistryKey registryKey5 = Registry.CurrentUser.CreateSubKey(StringTable.GetString69());
						registryKey5?.SetValue(null, verb);
					}
					catch
					{
					}
				}
				NotifyShell();
				return true;
			}
			catch
			{
				return false;
			}
		}

		public static bool UnregisterLauncher(string classExtension)
		{
			if (string.IsNullOrEmpty(classExtension))
			{
				return false;
			}
			string text = GetProgId(classExtension);
			bool result = false;
			try
			{
				using (RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(StringTable.GetString64() + classExtension.ToLowerInvariant(), writable: true))
				{
					// The extension's default value is cleared only if it still points at this
					// tool's ProgID, so another program's association is left alone.
					if (registryKey != null && registryKey.GetValue(null) as string == text)
					{
						registryKey.DeleteValue(string.Empty, throwOnMissingValue: false);
						result = true;
					}
				}
				Registry.CurrentUser.DeleteSubKeyTree(StringTable.GetString64() + text, throwOnMissingSubKey: false);
				NotifyShell();
			}
			catch
			{
			}
			return result;
		}

		public static bool IsLauncherRegistered(string classExtension)
		{
			if (string.IsNullOrEmpty(classExtension))
			{
				return false;
			}
			try
			{
				using RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(StringTable.GetString64() + classExtension.ToLowerInvariant());
				return registryKey != null && (registryKey.GetValue(null) as string) == GetProgId(classExtension);
			}
			catch
			{
				return false;
			}
		}

		private static void NotifyShell()
		{
			try
			{
				// Notifies the shell that file associations changed, so Explorer picks up the new
				// icons and handlers without a restart.
				SHChangeNotify(0x8000000, 0u, IntPtr.Zero, IntPtr.Zero);
			}
			catch
			{
			}
		}
	}
}
