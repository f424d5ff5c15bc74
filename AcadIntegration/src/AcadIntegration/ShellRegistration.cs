/*
 * Associates a file extension with a launcher executable under the current user's classes key,
 * removes that association, and reports whether it is in place. All three entry points derive the
 * same prog id from the extension. Each of them treats an extension whose default value equals
 * that prog id as registered. A successful registration, and a removal that gets past its deletes,
 * ends with a shell notification through SHChangeNotify whose failure is ignored.
 */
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
		/// Drops the first character when the extension starts with the string-table prefix,
		/// lowercases the rest and prepends another string-table prefix. The extension key itself
		/// is named from the argument as given, only lowercased, so the exact form passed in
		/// decides which extension key is used.
		/// </summary>
		private static string GetProgId(string classExtension)
		{
			string extension = (classExtension.StartsWith(StringTable.GetString60()) ? classExtension.Substring(1) : classExtension);
			return StringTable.GetString61() + extension.ToLowerInvariant();
		}

		/// <summary>
		/// Returns false without writing anything when the extension is empty or the launcher file
		/// named in the string table does not exist. Keys are written in the order command, prog
		/// id, icon, extension; if the command or extension key cannot be created, the method
		/// returns false and the keys already written stay. A failure writing the optional verb is
		/// ignored and does not change the result.
		/// </summary>
		public static bool RegisterLauncher(string classExtension, string verb = null)
		{
			if (string.IsNullOrEmpty(classExtension))
			{
				return false;
			}
			string launcherPath = StringTable.GetString00();
			if (!System.IO.File.Exists(launcherPath))
			{
				return false;
			}
			string progId = GetProgId(classExtension);
			string command = StringTable.GetString62() + launcherPath + StringTable.GetString63();
			try
			{
				using (RegistryKey commandKey = Registry.CurrentUser.CreateSubKey(StringTable.GetString64() + progId + StringTable.GetString65()))
				{
					if (commandKey == null)
					{
						return false;
					}
					commandKey.SetValue(null, command);
				}
				using (RegistryKey progIdKey = Registry.CurrentUser.CreateSubKey(StringTable.GetString64() + progId))
				{
					progIdKey?.SetValue(null, StringTable.GetString66());
				}
				using (RegistryKey iconKey = Registry.CurrentUser.CreateSubKey(StringTable.GetString64() + progId + StringTable.GetString67()))
				{
					iconKey?.SetValue(null, StringTable.GetString62() + launcherPath + StringTable.GetString68());
				}
				using (RegistryKey extensionKey = Registry.CurrentUser.CreateSubKey(StringTable.GetString64() + classExtension.ToLowerInvariant()))
				{
					if (extensionKey == null)
					{
						return false;
					}
					extensionKey.SetValue(null, progId);
				}
				if (!string.IsNullOrEmpty(verb))
				{
					try
					{
						using RegistryKey verbKey = Registry.CurrentUser.CreateSubKey(StringTable.GetString69());
						verbKey?.SetValue(null, verb);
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

		/// <summary>
		/// Clears the extension's default value only while it still points at this prog id, and
		/// only that makes the result true, so an association now held by another prog id is kept.
		/// The prog id tree is deleted either way.
		/// </summary>
		public static bool UnregisterLauncher(string classExtension)
		{
			if (string.IsNullOrEmpty(classExtension))
			{
				return false;
			}
			string progId = GetProgId(classExtension);
			bool result = false;
			try
			{
				using (RegistryKey extensionKey = Registry.CurrentUser.OpenSubKey(StringTable.GetString64() + classExtension.ToLowerInvariant(), writable: true))
				{
					if (extensionKey != null && extensionKey.GetValue(null) as string == progId)
					{
						extensionKey.DeleteValue(string.Empty, throwOnMissingValue: false);
						result = true;
					}
				}
				Registry.CurrentUser.DeleteSubKeyTree(StringTable.GetString64() + progId, throwOnMissingSubKey: false);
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
				using RegistryKey extensionKey = Registry.CurrentUser.OpenSubKey(StringTable.GetString64() + classExtension.ToLowerInvariant());
				return extensionKey != null && (extensionKey.GetValue(null) as string) == GetProgId(classExtension);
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
				SHChangeNotify(0x8000000, 0u, IntPtr.Zero, IntPtr.Zero);
			}
			catch
			{
			}
		}
	}
}
