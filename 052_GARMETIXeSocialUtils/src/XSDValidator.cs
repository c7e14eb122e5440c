using GARMETIX.eSocial.Layouts;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml;
using System.Xml.Schema;

namespace GARMETIX.eSocial.Utils
{
	/// <summary>
	/// Validates an event's XML against its XSD. The schemas that the XSD includes or imports are
	/// read from the resources of the layouts library (GARMETIX.eSocial.Layouts), in the folder
	/// named by the layout version (EventoUtils.ObterXSDResourceNamespace).
	/// </summary>
	public class XSDValidator
	{
		private List<string> LstCriticas = new List<string>();

		/// <summary>
		/// Every schema error of the XML, one message each; warnings are left out.
		/// </summary>
		public List<string> ObterCriticasXSD(string conteudoXML, string conteudoXSD, string namespaceRecursoXSD)
		{
			XmlResourceResolver resolver = new XmlResourceResolver(typeof(IEventoEsocial).Assembly, namespaceRecursoXSD);
			XmlSchemaSet schemas = new XmlSchemaSet();
			schemas.XmlResolver = resolver;

			XmlReaderSettings settingsXSD = new XmlReaderSettings();
			settingsXSD.DtdProcessing = DtdProcessing.Parse;
			settingsXSD.XmlResolver = resolver;

			using (XmlReader leitorXSD = XmlReader.Create(new StringReader(conteudoXSD), settingsXSD))
				schemas.Add(null, leitorXSD);
			schemas.Compile();

			XmlReaderSettings settings = new XmlReaderSettings();
			settings.ValidationType = ValidationType.Schema;
			settings.Schemas = schemas;
			settings.ValidationEventHandler += new ValidationEventHandler(this.ValidationCallBack);

			using (XmlReader reader = XmlReader.Create(new StringReader(conteudoXML), settings))
				while (reader.Read()) ;

			return LstCriticas;
		}

		private void ValidationCallBack(Object sender, ValidationEventArgs args)
		{
			if (args.Severity != XmlSeverityType.Warning)
				LstCriticas.Add(string.Format("Erro na linha {0}. {1}", args.Exception.LineNumber, args.Message));
		}

		/// <summary>
		/// Resolves a schema location by its file name to the resource whose name ends in
		/// "{namespace}.{file}", or to nothing when there is none.
		/// </summary>
		public class XmlResourceResolver : XmlUrlResolver
		{
			private Assembly resourceAssembly;
			private string resourceNamespace;

			public XmlResourceResolver(Assembly resourceAssembly, string resourceNamespace)
			{
				this.resourceAssembly = resourceAssembly;
				this.resourceNamespace = resourceNamespace;
			}

			public override object GetEntity(Uri absoluteUri, string role, Type ofObjectToReturn)
			{
				string sufixo = "." + resourceNamespace + "." + Path.GetFileName(absoluteUri.AbsolutePath);
				string recurso = resourceAssembly.GetManifestResourceNames().FirstOrDefault(n => n.EndsWith(sufixo, StringComparison.OrdinalIgnoreCase));

				if (recurso == null)
					return null;

				return resourceAssembly.GetManifestResourceStream(recurso);
			}
		}
	}
}
