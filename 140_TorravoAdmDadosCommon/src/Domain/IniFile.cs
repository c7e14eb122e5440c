/*
 * Reads and writes single keys in one INI file through ProfileFile's profile-string calls, with
 * the file path fixed at construction.
 */
namespace Torravo.AdmDados.Common.Domain
{
    using System.Text;

    public sealed class IniFile
    {
        private string _path;

        public IniFile(string iniPath)
        {
            _path = iniPath;
        }

        public void IniWriteValue(string section, string key, string value)
        {
            ProfileFile.WritePrivateProfileString(section, key, value, _path);
        }

        public string IniReadValue(string section, string key)
        {
            // The buffer and size argument are both 255, which bounds what is read back; the empty
            // default is used when the key is absent.
            StringBuilder szValue = new StringBuilder(255);
            ProfileFile.GetPrivateProfileString(section, key, "", szValue, 255, _path);
            return szValue.ToString();
        }
    }
}
