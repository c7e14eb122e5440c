/*
 * Turns layout objects into XML text with XmlSerializer, with ISO-8859-1 declared in the header.
 * ObterArquivoXMLSerializado wraps the text in an ArquivoXML named after the root element. The
 * LayoutArquivoXML overload renames the root and the ItensLayout elements through
 * XmlAttributeOverrides, and every public path ends in the private Serializador.
 */
using System.IO;
using System.Text;
using System.Xml.Serialization;

using Torravo.GP.PrestacaoContas.PE.Dominio.Auxiliares;
using Torravo.GP.PrestacaoContas.PE.Layout;
using Torravo.GP.PrestacaoContas.Utils.GerarLayout;

namespace Torravo.GP.PrestacaoContas.PE
{
    public class GeraXMLPernambuco : IGeraLayout
    {
        public ArquivoXML ObterArquivoXMLSerializado<T>(LayoutArquivoXML<T> objeto, string rootElementName, string contentElementName) where T : ItemLayout
        {
            string conteudoArquivo = this.ObterArquivoDeLayoutSerializado<T>(objeto, rootElementName, contentElementName);
            return new ArquivoXML(rootElementName + ".xml", conteudoArquivo);
        }

        public string ObterArquivoDeLayoutSerializado<T>(LayoutArquivoXML<T> objeto
            , string rootElementName, string contentElementName) where T : ItemLayout
        {
            // Two overrides: the class's root element takes rootElementName, and its ItensLayout
            // member is written under the element name contentElementName.
            XmlAttributeOverrides overrides = new XmlAttributeOverrides();
            XmlAttributes attrs = new XmlAttributes();
            attrs.XmlRoot = new XmlRootAttribute(rootElementName);
            overrides.Add(typeof(LayoutArquivoXML<T>), attrs);
            XmlAttributes attrs2 = new XmlAttributes();
            attrs2.XmlElements.Add(new XmlElementAttribute(contentElementName));
            overrides.Add(typeof(LayoutArquivoXML<T>), "ItensLayout", attrs2);
            return Serializador<LayoutArquivoXML<T>>(objeto, overrides);
        }

        private string Serializador<T>(T objeto, XmlAttributeOverrides overrides = null)            
        {
            string xml = string.Empty;           

            // The writer only reports ISO-8859-1 as its encoding, which XmlSerializer copies into
            // the XML declaration; the text itself stays a .NET string, so the bytes are decided
            // by whatever later saves it.
            using (ISO8859StringWriter textWriter = new ISO8859StringWriter())
            {

                XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
                // An empty prefix/namespace pair stops XmlSerializer from adding the xsi and xsd
                // namespace declarations to the root element.
                ns.Add("", "");

                XmlSerializer serializer = new XmlSerializer(typeof(T), overrides);
                serializer.Serialize(textWriter, objeto, ns);

                xml = textWriter.ToString();

                // Encoding.WebName is lowercase, so the declaration first reads
                // encoding="iso-8859-1"; this upper-cases it, and does so for every occurrence of
                // that text in the document, content included.
                xml = xml.Replace("iso-8859-1", "ISO-8859-1");

            }

            return xml;
        }

        /// <summary>
        /// Copies into a List&lt;T&gt; so XmlSerializer gets a concrete type; the root then takes
        /// the default list name, ArrayOf followed by the item type name. Passing a List&lt;T&gt;
        /// itself binds to the single-object overload below instead, with the same root name.
        /// </summary>
        public string ObterArquivoDeLayoutSerializado<T>(System.Collections.Generic.IEnumerable<T> lstObjeto)
        {
            return Serializador<System.Collections.Generic.List<T>>(new System.Collections.Generic.List<T>(lstObjeto), new XmlAttributeOverrides());
        }

        public string ObterArquivoDeLayoutSerializado<T>(T lstObjeto)
        { 
            return Serializador<T>(lstObjeto, new XmlAttributeOverrides());
        }



        /// <summary>
        /// Copia do Objeto StringWriter do Framework,
        /// esta classe deve ser utilizada para defini o Encoding como ISO8859.
        /// </summary>
        private class ISO8859StringWriter : StringWriter
        {
            /// <summary>
            /// Retorna o tipo de Encoding para gerar o arquivo no formato ISO8859.
            /// </summary>
            public override Encoding Encoding
            {
                get
                {
                    return Encoding.GetEncoding("ISO-8859-1");
                }
            }
        }
    }
}
