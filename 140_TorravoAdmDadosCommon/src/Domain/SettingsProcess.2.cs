/*
 * Declares kernel32 imports for writing and reading entries in INI-style profile files, plus a
 * generic delegate whose handlers receive a SettingsProcess.
 */
using System.Text;

using System.Runtime.InteropServices;

namespace Torravo.AdmDados.Common.Domain
{
    internal static class NativeMethods
    {
        [DllImport("kernel32")]
        public static extern long WritePrivateProfileString(string section, string key, string val, string filePath);

        [DllImport("kernel32")]
        public static extern int GetPrivateProfileString(string section, string key, string def, StringBuilder retVal, int size, string filePath);
    }

    public delegate void EventProcess<M>(SettingsProcess settingsProcess);
}
