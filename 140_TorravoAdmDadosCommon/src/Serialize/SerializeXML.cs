/*
 * Serializes a list of records into one XML file and reads one object back from an XML file. The
 * writer builds the whole document in memory. It starts with a hand-written declaration that uses
 * the configured encoding text, opens nested root elements from a slash-separated path, serializes
 * each record with XmlSerializer, and appends the closing tags. It then saves the result to the
 * configured file name. The settings live in a static field, so callers set them before calling
 * Execute.
 */
using Torravo.AdmDados.Common.Domain;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Serialization;

namespace Torravo.AdmDados.Common.Serialize
{
    internal static class SerializeXML
    {
        /// <summary>
        /// All calls share this object; SerializeObject replaces it or sets its FileName before
        /// each export.
        /// </summary>
        public static SettingsXmlSerializer SettingsXmlSerializer = new SettingsXmlSerializer();

        public static void Execute<M>(List<M> obj, EventProcess<M> eventProcess)
        {
            System.Xml.Serialization.XmlSerializerNamespaces ns = new System.Xml.Serialization.XmlSerializerNamespaces();
            // An empty prefix and namespace stop XmlSerializer from adding its default namespace
            // declarations to each record.
            ns.Add("", "");

            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            System.Xml.XmlWriter xw = System.Xml.XmlWriter.Create(sb, new System.Xml.XmlWriterSettings()
            {
                Indent = true,
                Encoding = System.Text.Encoding.UTF8,
                OmitXmlDeclaration = true,
                ConformanceLevel = System.Xml.ConformanceLevel.Fragment
            });

            sb.Append("<?xml version=\"1.0\" encoding=\"");
            sb.Append(SettingsXmlSerializer.Encoding);

            sb.Append("\"?>");
            sb.AppendLine();

            if (obj.Count() > 0)
            {
                // A path such as "a/b" opens <a> and then <b> around the records.
                foreach (var tagName in SettingsXmlSerializer.XmlRootAttributeName.Split('/'))
                {
                    xw.WriteStartElement(tagName);
                }
            }
            else
            {
                // With no records, only the first path segment is written, as an empty element;
                // "a/b" gives "<a/>".
                sb.Append("<");
                sb.Append(SettingsXmlSerializer.XmlRootAttributeName.Split('/').First());

                sb.Append("/>");
                sb.AppendLine();
            }

            int intInterval = 1;
            SettingsProcess sp = new SettingsProcess()
            {
                Count = obj.Count,
                Position = 1
            };

            foreach (M regProcess in obj)
            {
                if (eventProcess != null)
                {
                    // Uses the same timing as the text writer: every Interval-th record and the
                    // last one trigger the callback, and a cancel stops the loop before the
                    // current record is serialized.
                    if ((intInterval / sp.Interval == 1) || obj.Last().Equals(regProcess))
                    {
                        eventProcess(sp);
                        intInterval = 1;
                    }
                    else
                    {
                        intInterval++;
                    }

                    sp.Position++;

                    if (sp.Cancel)
                    {
                        break;
                    }
                }

                // A serializer is built for each record's runtime type, so each record in a list
                // of mixed derived types is serialized with its own shape.
                XmlSerializer xs = new XmlSerializer(regProcess.GetType());
                xs.Serialize(xw, regProcess, ns);
            }

            if (obj.Count() > 0)
            {
                sb.AppendLine();

                // Closing tags are appended in reverse order, so "a/b" ends with </b></a>.
                foreach (var tagName in SettingsXmlSerializer.XmlRootAttributeName.Split('/').Reverse())
                {
                    sb.Append("</");
                    sb.Append(tagName);
                    sb.Append(">");
                    sb.AppendLine();
                }
            }

            using (System.IO.FileStream fs =
                new System.IO.FileStream(SettingsXmlSerializer.FileName, System.IO.FileMode.Create))
            using (System.IO.StreamWriter traceFile = new System.IO.StreamWriter(fs))
            {
                traceFile.Write(sb.ToString());
            }
        }


        /// <summary>
        /// Reads the whole file and deserializes it as M; FileMode.Open throws if the file does not
        /// exist.
        /// </summary>
        public static M Execute<M>(string FileConfig)
        {
            using (System.IO.FileStream fs = new System.IO.FileStream(FileConfig, System.IO.FileMode.Open))
            using (System.IO.StreamReader traceFile = new System.IO.StreamReader(fs))
            {
                System.IO.StringReader strXml = new System.IO.StringReader(traceFile.ReadToEnd());
                System.Xml.Serialization.XmlSerializer mySerializer = new System.Xml.Serialization.XmlSerializer(typeof(M));

                return (M)mySerializer.Deserialize(strXml);
            }
        }
    }
}
