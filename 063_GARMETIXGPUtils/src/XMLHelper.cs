using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Serialization;

namespace GARMETIX.GP.Utils
{
    /// <summary>
    /// Writes and reads the eSocial events as XML (XmlSerializer) and reads single tags of an
    /// event's XML. Tags are matched on their local name, whatever their namespace.
    /// </summary>
    public static class XMLHelper
    {
        /// <summary>
        /// The object as UTF-8 XML, without the xsi/xsd namespace declarations.
        /// </summary>
        public static string Serialize(object obj)
        {
            var namespaces = new XmlSerializerNamespaces();
            namespaces.Add(string.Empty, string.Empty);

            using (var stream = new MemoryStream())
            {
                using (var writer = XmlWriter.Create(stream, new XmlWriterSettings { Encoding = new UTF8Encoding(false) }))
                    new XmlSerializer(obj.GetType()).Serialize(writer, obj, namespaces);

                return Encoding.UTF8.GetString(stream.ToArray());
            }
        }

        /// <summary>
        /// As Serialize(object): the object's own class is written, whatever T it is held as.
        /// </summary>
        public static string Serialize<T>(T obj)
        {
            return Serialize((object)obj);
        }

        public static T Deserialize<T>(string xml)
        {
            using (var reader = new StringReader(xml))
                return (T)new XmlSerializer(typeof(T)).Deserialize(reader);
        }

        /// <summary>
        /// Text of the first element named tag, or null when the XML holds no such element.
        /// </summary>
        public static string RecuperarValorTagXml(string xml, string tag)
        {
            if (string.IsNullOrWhiteSpace(xml))
                return null;

            XElement elemento = xml.ToXDocument().Descendants().FirstOrDefault(e => e.Name.LocalName == tag);
            return elemento == null ? null : elemento.Value;
        }

        public static bool ContainsNode(XDocument xml, string nomeNo)
        {
            return xml.Descendants().Any(e => e.Name.LocalName == nomeNo);
        }

        /// <summary>
        /// A copy of the element with every element and attribute name reduced to its local name
        /// and the namespace declarations left out; text and attribute values are kept.
        /// </summary>
        public static XElement RemoveAllNamespaces(XElement elemento)
        {
            return new XElement(elemento.Name.LocalName,
                elemento.Attributes().Where(a => !a.IsNamespaceDeclaration).Select(a => new XAttribute(a.Name.LocalName, a.Value)),
                elemento.Nodes().Select(n => n is XElement ? RemoveAllNamespaces((XElement)n) : n));
        }

        public static XDocument ToXDocument(this string xml)
        {
            return XDocument.Parse(xml);
        }
    }
}
