/*
 * Loads the XSD text for an event from the resources embedded in this assembly, using the event's
 * XSDPathAndName as the manifest resource name.
 */
using System.IO;
using System.Reflection;

namespace GARMETIX.eSocial.Layouts.Util
{
    public static class ResourceHelper
    {
        /// <summary>
        /// Obtém o XSD embutido correpondente ao Evento informado como XML
        /// </summary>
        /// <param name="enumEvento"></param>
        /// <returns>XSD</returns>
        public static string GetXSDResource(IEventoEsocial enumEvento)
        {
            var _asm = Assembly.GetExecutingAssembly();
            // Reading XSDPathAndName can itself throw if the event's type name does not resolve to
            // an EnumEvento value.
            var _xsdResource = enumEvento.XSDPathAndName;
            string _xsdXml = "";

            // GetManifestResourceStream returns null when no resource has that name. The method
            // then returns an empty string instead of throwing, so callers must check for empty.
            using (Stream stream = _asm.GetManifestResourceStream(_xsdResource))
            {
                if (stream != null)
                    using (StreamReader reader = new StreamReader(stream))
                        _xsdXml = reader.ReadToEnd();
            }

            return _xsdXml;
        }
    }
}
