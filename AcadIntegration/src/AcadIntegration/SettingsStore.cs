/*
 * Keeps application settings as KEY=VALUE lines in a file beside the executable, parsed once into
 * a case-insensitive dictionary that every getter and setter shares. GetSetting and SetSetting
 * only touch that cached dictionary, and SaveSettings rewrites the whole file from it, so a value
 * changed with SetSetting is lost unless SaveSettings runs afterwards. Once loaded, the file is
 * never read again, so later outside edits are not seen.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using Localization;

namespace AcadIntegration
{
    internal static class SettingsStore
    {
        // BIM/Electric API·VLX 경로는 솔설정(Setting) INI 파일에 KEY=VALUE 로 저장한다.
        // 한줄에 하나씩 ( '#' 으로 시작하는 줄과 빈 줄은 무시, 공백·대소문자 무시, UTF-8 저장 )
        public const string SettingsFileName = "솔설정.ini";

        // 인메모리 캐시. null 이면 아직 읽지 않은 상태 (첫 접근 시 파일을 읽어 채운다).
        private static Dictionary<string, string> cache;

        public static string FilePath
        {
            get
            {
                return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, StringTable.GetString52());
            }
        }

        /// <summary>
        /// A line counts only when '=' appears after at least one character. The key is the text
        /// before the first '=', so a value may itself contain '=', and a repeated key keeps its
        /// last value. If reading fails partway, the pairs parsed so far are cached; a missing file
        /// caches an empty dictionary.
        /// </summary>
        private static Dictionary<string, string> LoadSettings()
        {
            if (cache != null)
            {
                return cache;
            }
            Dictionary<string, string> settings = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            try
            {
                string filePath = FilePath;
                if (File.Exists(filePath))
                {
                    foreach (string rawLine in File.ReadAllLines(filePath, Encoding.UTF8))
                    {
                        string line = rawLine.Trim();
                        if (line.Length == 0 || line[0] == '#')
                        {
                            continue;
                        }
                        int separatorIndex = line.IndexOf('=');
                        if (separatorIndex > 0)
                        {
                            string key = line.Substring(0, separatorIndex).Trim();
                            string value = line.Substring(separatorIndex + 1).Trim();
                            settings[key] = value;
                        }
                    }
                }
            }
            catch
            {
            }
            cache = settings;
            return cache;
        }

        public static string GetSetting(string key)
        {
            string value;
            if (!LoadSettings().TryGetValue(key, out value))
            {
                return StringTable.GetString12();
            }
            return value;
        }

        // 인메모리에만 반영한다 (파일 기록은 SaveSettings 에서 수행).
        public static void SetSetting(string key, string value)
        {
            LoadSettings()[key] = value ?? StringTable.GetString12();
        }

        // 설정 파일이 아직 존재하지 않는지
        public static bool SettingsFileMissing()
        {
            try
            {
                return !File.Exists(FilePath);
            }
            catch
            {
                // An exception while checking is treated as the file being present.
                return false;
            }
        }

        // 메모리에 모인 값을 한번에 파일로 기록한다.
        public static void SaveSettings()
        {
            try
            {
                Dictionary<string, string> settings = LoadSettings();
                StringBuilder stringBuilder = new StringBuilder();
                stringBuilder.AppendLine(StringTable.GetString53());
                foreach (KeyValuePair<string, string> setting in settings)
                {
                    stringBuilder.AppendLine(setting.Key + StringTable.GetString54() + setting.Value);
                }
                // The file gets a string-table header line, then one line per pair in dictionary
                // enumeration order; comment lines from the old file are not kept. UTF-8 is
                // written without a byte order mark.
                File.WriteAllText(FilePath, stringBuilder.ToString(), new UTF8Encoding(false));
            }
            catch
            {
            }
        }
    }
}
