// Stand-in for the Stimulsoft reports library, which is not to be had here: writes what a report holds as XML.
using System;
using System.Collections;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Text;
using System.Xml;
using Stimulsoft.Report.Components;
using Stimulsoft.Report.Dictionary;

namespace Stimulsoft.Report
{
    /// <summary>
    /// One element per style, data source and component, each named after its type, with every
    /// simple property as set written as an attribute; components nest as they do on the page.
    /// </summary>
    internal static class StiReportWriter
    {
        public static void Write(StiReport report, Stream stream)
        {
            var settings = new XmlWriterSettings { Indent = true, Encoding = new UTF8Encoding(false), CloseOutput = false };
            using (XmlWriter w = XmlWriter.Create(stream, settings))
            {
                // The root element is StiReport, whereas a layout saved by Stimulsoft has a
                // StiSerializer root with its own element set; StiReportLayout.Read tells the two
                // apart by this root name, so a file written here reads back through its
                // DataSource and Column branch.
                w.WriteStartElement("StiReport");
                w.WriteAttributeString("ReportName", report.ReportName ?? "");
                w.WriteAttributeString("ReportDescription", report.ReportDescription ?? "");
                w.WriteAttributeString("Unit", report.Unit?.Name ?? "");
                w.WriteAttributeString("IsCompiled", report.IsCompiled.ToString());
                w.WriteAttributeString("IsRendered", report.IsRendered.ToString());

                w.WriteStartElement("Styles");
                foreach (StiStyle estilo in report.Styles) WriteObject(w, estilo);
                w.WriteEndElement();

                w.WriteStartElement("Dictionary");
                foreach (StiDataSource fonte in report.Dictionary.DataSources) WriteDataSource(w, fonte);
                w.WriteEndElement();

                w.WriteStartElement("Pages");
                foreach (StiPage pagina in report.Pages) WriteObject(w, pagina);
                w.WriteEndElement();

                w.WriteEndElement();
            }
        }

        private static void WriteDataSource(XmlWriter w, StiDataSource fonte)
        {
            w.WriteStartElement("DataSource");
            w.WriteAttributeString("Name", fonte.Name);
            foreach (StiDataColumn coluna in fonte.Columns)
            {
                w.WriteStartElement("Column");
                w.WriteAttributeString("Name", coluna.Name);
                w.WriteAttributeString("Type", coluna.Type.FullName);
                w.WriteEndElement();
            }
            // Each non-deleted row of a registered table is written as a Row element, which a
            // Stimulsoft report template does not hold.
            if (fonte is StiDataTableSource tabela)
            {
                foreach (DataRow linha in tabela.Table.Rows)
                {
                    if (linha.RowState == DataRowState.Deleted) continue;
                    w.WriteStartElement("Row");
                    foreach (DataColumn coluna in tabela.Table.Columns)
                        w.WriteAttributeString(XmlConvert.EncodeLocalName(coluna.ColumnName), Convert.ToString(linha[coluna], CultureInfo.InvariantCulture));
                    w.WriteEndElement();
                }
            }
            w.WriteEndElement();
        }

        private static void WriteObject(XmlWriter w, object o)
        {
            w.WriteStartElement(o.GetType().Name);
            foreach (PropertyInfo p in o.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (!p.CanRead || p.GetIndexParameters().Length > 0) continue;
                object valor = p.GetValue(o, null);
                if (valor == null || valor is StiComponent || valor is StiReport || (valor is IEnumerable && !(valor is string))) continue;
                w.WriteAttributeString(p.Name, Format(valor));
            }
            if (o is StiText texto)
                foreach (StiCondition condicao in texto.Conditions) WriteObject(w, condicao);
            if (o is StiContainer container)
                foreach (StiComponent filho in container.Components) WriteObject(w, filho);
            w.WriteEndElement();
        }

        private static string Format(object valor)
        {
            if (valor is Color cor) return cor.Name;
            if (valor is Font fonte)
                return (string.IsNullOrEmpty(fonte.OriginalFontName) ? fonte.Name : fonte.OriginalFontName) + " " + fonte.SizeInPoints.ToString(CultureInfo.InvariantCulture) + (fonte.Style == FontStyle.Regular ? "" : " " + fonte.Style);
            if (valor is IFormattable formatavel) return formatavel.ToString(null, CultureInfo.InvariantCulture);
            return valor.ToString();
        }
    }
}
