/*
 * Settings for the XML export: the declaration's encoding text (default "utf-8"), a
 * slash-separated root element path (default "document"), and the target file name, which starts
 * unset.
 */
using System.Text;

namespace Torravo.AdmDados.Common.Serialize
{
    public class SettingsXmlSerializer
    {
        public SettingsXmlSerializer()
        {
            Encoding = "utf-8";
            XmlRootAttributeName = "document";
        }

        public string Encoding { get; set; }

        public string XmlRootAttributeName { get; set; }

        public string FileName { get; set; }
    }
}
