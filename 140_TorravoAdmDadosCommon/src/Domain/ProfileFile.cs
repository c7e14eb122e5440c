using System;
using System.IO;
using System.Text;

using IniParser;
using IniParser.Model;

namespace Torravo.AdmDados.Common.Domain
{
    /// <summary>
    /// Reads and writes INI profile files for IniFile. Calls the Win32 profile functions
    /// (NativeMethods) and, where kernel32 is not there (Mono on Linux), does the same work on the
    /// file itself: sections and keys found without regard to case, the first of duplicate keys
    /// wins, the value trimmed and cut to size - 1 characters, "" when the file, section or key is
    /// missing; writing keeps the other lines and creates the file or section when missing.
    /// </summary>
    internal static class ProfileFile
    {
        public static void WritePrivateProfileString(string section, string key, string val, string filePath)
        {
            try
            {
                NativeMethods.WritePrivateProfileString(section, key, val, filePath);
            }
            catch (Exception ex) when (ex is DllNotFoundException || ex is EntryPointNotFoundException)
            {
                FileIniDataParser parser = CreateParser();
                IniData data = File.Exists(filePath) ? parser.ReadFile(filePath, Encoding.Default) : new IniData();

                data[section][key] = val;
                parser.WriteFile(filePath, data, Encoding.Default);
            }
        }

        public static int GetPrivateProfileString(string section, string key, string def, StringBuilder retVal, int size, string filePath)
        {
            try
            {
                return NativeMethods.GetPrivateProfileString(section, key, def, retVal, size, filePath);
            }
            catch (Exception ex) when (ex is DllNotFoundException || ex is EntryPointNotFoundException)
            {
                string value = null;
                if (File.Exists(filePath))
                {
                    IniData data = CreateParser().ReadFile(filePath, Encoding.Default);
                    if (data.Sections.ContainsSection(section))
                    {
                        value = data.Sections[section][key];
                    }
                }

                value = (value ?? def ?? "").Trim();
                if (value.Length > size - 1)
                {
                    value = value.Substring(0, size - 1);
                }

                retVal.Clear().Append(value);
                return value.Length;
            }
        }

        private static FileIniDataParser CreateParser()
        {
            FileIniDataParser parser = new FileIniDataParser();
            parser.Parser.Configuration.CaseInsensitive = true;
            parser.Parser.Configuration.AllowDuplicateKeys = true;
            parser.Parser.Configuration.OverrideDuplicateKeys = false;
            parser.Parser.Configuration.AllowDuplicateSections = true;
            parser.Parser.Configuration.SkipInvalidLines = true;
            parser.Parser.Configuration.AssigmentSpacer = "";
            return parser;
        }
    }
}
