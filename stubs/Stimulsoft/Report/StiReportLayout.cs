// Stand-in for the Stimulsoft reports library, which is not to be had here: reads a stored layout and writes it back.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using Stimulsoft.Report.Dictionary;

namespace Stimulsoft.Report
{
    /// <summary>
    /// A layout as loaded: the XML that Save writes (StiReport, its Dictionary's DataSource and Column
    /// elements) or a Stimulsoft layout (StiSerializer, its Dictionary's DataSources with a Name and
    /// Columns of "name,type" values). The report takes its data sources and columns from it; the
    /// layout is kept as it was, and written back with each data source's columns as the report
    /// holds them then.
    /// </summary>
    internal static class StiReportLayout
    {
        public static XmlDocument Read(StiReport report, byte[] dados)
        {
            var layout = new XmlDocument { PreserveWhitespace = true };
            using (var stream = new MemoryStream(dados)) layout.Load(stream);
            report.Dictionary.Clear();
            XmlElement raiz = layout.DocumentElement;
            if (raiz.Name == "StiReport")
            {
                report.ReportName = raiz.GetAttribute("ReportName");
                report.ReportDescription = raiz.GetAttribute("ReportDescription");
            }
            foreach (KeyValuePair<string, XmlElement> fonte in Fontes(layout))
            {
                var dataSource = new StiDataSource(fonte.Key);
                foreach (string[] coluna in Colunas(fonte.Value))
                    dataSource.Columns.Add(new StiDataColumn(coluna[0], Type.GetType(coluna[1], false) ?? typeof(object)));
                report.Dictionary.DataSources.Add(dataSource);
            }
            return layout;
        }

        public static void Write(StiReport report, XmlDocument layout, Stream stream)
        {
            foreach (KeyValuePair<string, XmlElement> fonte in Fontes(layout))
            {
                StiDataSource dataSource = report.Dictionary.DataSources.FirstOrDefault(f => f.Name == fonte.Key);
                if (dataSource != null) DefineColunas(fonte.Value, dataSource.Columns);
            }
            layout.Save(stream);
        }

        /// <summary>Each data source element of the layout, by its name.</summary>
        private static IEnumerable<KeyValuePair<string, XmlElement>> Fontes(XmlDocument layout)
        {
            XmlElement raiz = layout.DocumentElement;
            if (raiz.Name == "StiReport")
            {
                foreach (XmlElement e in raiz.SelectNodes("Dictionary/DataSource"))
                    yield return new KeyValuePair<string, XmlElement>(e.GetAttribute("Name"), e);
            }
            else
            {
                foreach (XmlElement e in raiz.SelectNodes("Dictionary/DataSources/*"))
                    yield return new KeyValuePair<string, XmlElement>((e.SelectSingleNode("Name")?.InnerText ?? e.Name).Trim(), e);
            }
        }

        /// <summary>The columns of a data source element: name and type name.</summary>
        private static IEnumerable<string[]> Colunas(XmlElement fonte)
        {
            if (fonte.Name == "DataSource")
                return fonte.SelectNodes("Column").Cast<XmlElement>().Select(c => new[] { c.GetAttribute("Name"), c.GetAttribute("Type") });
            return fonte.SelectNodes("Columns/value").Cast<XmlElement>().Select(v =>
            {
                string texto = v.InnerText.Trim();
                int virgula = texto.IndexOf(',');
                return virgula < 0 ? new[] { texto, "" } : new[] { texto.Substring(0, virgula), texto.Substring(virgula + 1) };
            });
        }

        /// <summary>Writes the columns into a data source element, in that element's format.</summary>
        private static void DefineColunas(XmlElement fonte, StiDataColumnsCollection colunas)
        {
            XmlDocument layout = fonte.OwnerDocument;
            if (fonte.Name == "DataSource")
            {
                foreach (XmlNode c in fonte.SelectNodes("Column")) fonte.RemoveChild(c);
                XmlNode antes = fonte.FirstChild;
                foreach (StiDataColumn coluna in colunas)
                {
                    XmlElement c = layout.CreateElement("Column");
                    c.SetAttribute("Name", coluna.Name);
                    c.SetAttribute("Type", coluna.Type.FullName);
                    fonte.InsertBefore(c, antes);
                }
                return;
            }
            var lista = (XmlElement)fonte.SelectSingleNode("Columns");
            if (lista == null)
            {
                lista = layout.CreateElement("Columns");
                lista.SetAttribute("isList", "true");
                fonte.AppendChild(lista);
            }
            lista.RemoveAll();
            lista.SetAttribute("isList", "true");
            lista.SetAttribute("count", colunas.Count.ToString());
            foreach (StiDataColumn coluna in colunas)
            {
                XmlElement valor = layout.CreateElement("value");
                valor.InnerText = coluna.Name + "," + coluna.Type.FullName;
                lista.AppendChild(valor);
            }
        }
    }
}
