/*
 * Validates an XML string against one XSD schema embedded in this assembly and returns each schema
 * error as a blocking CamposCritica. ObterCriticasXSD loads the schema from the manifest resources
 * and lets XmlCustomResolver serve any included or imported schema from the same resources. It
 * then reads the document to the end so the reader raises ValidationCallBack for each problem. The
 * critique list and the file label are instance state shared by the method and the callback.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Xml;
using System.Xml.Schema;

using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas
{
    public class XSDValidator
    {


        /// <summary>
        /// Never cleared, so a second ObterCriticasXSD call on the same instance returns the same
        /// list holding both documents' errors.
        /// </summary>
        private List<CamposCritica> LstCriticas = new List<CamposCritica>();
        private string ArquivoSendoValidado = string.Empty;

        public List<CamposCritica> ObterCriticasXSD(string conteudoXML, string xsdFile)
        {

            // Set the validation settings.
            XmlReaderSettings settings = new XmlReaderSettings();
            // "Cargo.xsd" becomes "Cargo", the NomeArquivo on every critique from this call.
            ArquivoSendoValidado = xsdFile.Replace(".xsd", "");
            settings.ValidationType = ValidationType.Schema;
            settings.ValidationFlags |= System.Xml.Schema.XmlSchemaValidationFlags.ProcessInlineSchema;
            settings.ValidationFlags |= System.Xml.Schema.XmlSchemaValidationFlags.ProcessSchemaLocation;
            settings.ValidationFlags |= System.Xml.Schema.XmlSchemaValidationFlags.ReportValidationWarnings;
            settings.ValidationEventHandler += new ValidationEventHandler(this.ValidationCallBack);

            Assembly localAssembly = Assembly.GetExecutingAssembly();
            XmlCustomResolver myXmlResolver = new XmlCustomResolver(localAssembly);

            XmlSchemaSet mySchemaSet = new XmlSchemaSet();
            mySchemaSet.XmlResolver = myXmlResolver;

            // A resource name that does not exist makes GetManifestResourceStream return null and
            // XmlReader.Create throw. Errors in the schema itself go to the empty
            // SchemaValidationEventHandler, so they are neither thrown nor recorded.
            System.Xml.Schema.XmlSchema xMySchemaObject =
                System.Xml.Schema.XmlSchema.Read(
                    XmlReader.Create(localAssembly.GetManifestResourceStream(string.Format("Torravo.GP.PrestacaoContas.PE.Layout.XSD.{0}", xsdFile)), settings),
                    new ValidationEventHandler(SchemaValidationEventHandler)
                    );

            mySchemaSet.Add(xMySchemaObject);

            settings.Schemas.Add(mySchemaSet);

            mySchemaSet.Compile();


            
            XmlReader reader = XmlReader.Create(new StringReader(conteudoXML), settings);
            // Parse the XML file.

            while (reader.Read()) ;


            reader.Close();

            return LstCriticas;
        }

        private static void SchemaValidationEventHandler(Object sender, ValidationEventArgs e)
        { }

        private void ValidationCallBack(Object sender, ValidationEventArgs args)
        {
            // Warnings, which ReportValidationWarnings makes the reader raise, are dropped; only
            // errors become critiques, each flagged EhImpeditiva with Tag XSD and the line number
            // taken from the exception.
            if (args.Severity != XmlSeverityType.Warning)
            {
                CamposCritica campoInvalido = new CamposCritica();
                campoInvalido.Mensagem = string.Format("Erro na linha {0}. {1}", args.Exception.LineNumber, args.Message);
                campoInvalido.NomeArquivo = ArquivoSendoValidado;
                campoInvalido.Tag = "XSD";
                campoInvalido.EhImpeditiva = true;
                LstCriticas.Add(campoInvalido);
            }
        }

        public class XmlCustomResolver : System.Xml.XmlUrlResolver
        {
            private const string MYRESOURCENAMESPACE = "Torravo.GP.PrestacaoContas.PE.Layout.XSD.{0}";
            private Assembly resourceAssembly;
            public XmlCustomResolver(Assembly resourceAssembly)
            {
                if (resourceAssembly == null)
                {
                    throw new ArgumentNullException("Resource assembly não pode ser null.");
                }
                this.resourceAssembly = resourceAssembly;
            }

            public override object GetEntity(Uri absoluteUri, string role, Type ofObjectToReturn)
            {
                // Keeps only the file name of a file URI, so an include or import is looked up
                // among the embedded XSD resources whatever its directory; other URI schemes get
                // null.
                if (absoluteUri.IsFile)
                {
                    string fileName = Path.GetFileName(absoluteUri.AbsolutePath);
                    return resourceAssembly.GetManifestResourceStream(string.Format(MYRESOURCENAMESPACE, fileName));
                }
                else
                {
                    return null;
                }
            }
        }

    }
}
