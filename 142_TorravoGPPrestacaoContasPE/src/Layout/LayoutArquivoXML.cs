/*
 * Generic XML file envelope that holds a layout version, a CodigoUJ and a list of one layout item
 * type.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    public class LayoutArquivoXML<T> where T : ItemLayout
    {
        [XmlElement("VersaoLayout")]
        public string VersaoLayout { get; set; }
        [XmlElement("CodigoUJ")]
        public string CodigoUJ { get; set; }
        /// <summary>
        /// [XmlElement] on the list writes each item as a repeated element directly under the root,
        /// with no wrapping list element.
        /// </summary>
        [XmlElement]
        public List<T> ItensLayout { get; set; }

        /// <summary>
        /// XmlSerializer needs this public parameterless constructor.
        /// </summary>
        public LayoutArquivoXML()
        {
            
        }

        public LayoutArquivoXML(string versaoLayout, string codigoUG, List<T> itensLayout)
        {
            VersaoLayout = versaoLayout;
            CodigoUJ = codigoUG;
            ItensLayout = itensLayout;
        }
    }
}
