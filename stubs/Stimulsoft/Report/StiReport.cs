// Stand-in for the Stimulsoft reports library, which is not to be had here: the report, holding what the callers build and writing it out.
using System;
using System.Data;
using System.IO;
using System.Xml;
using Stimulsoft.Report.Components;
using Stimulsoft.Report.Dictionary;
using Stimulsoft.Report.Units;

namespace Stimulsoft.Report
{
    /// <summary>
    /// Holds pages, styles and the data registered. No layout engine stands behind it: Compile and
    /// Render only mark the report, and Save writes what it holds as XML (see StiReportWriter).
    /// A report loaded from a layout takes its data sources from it, and Save writes that layout
    /// back (see StiReportLayout).
    /// </summary>
    public class StiReport
    {
        private XmlDocument layout;

        /// <summary>A new report holds one blank page.</summary>
        public StiReport()
        {
            Pages = new StiPagesCollection(this);
            Pages.Add(new StiPage(this) { Name = "Page1" });
        }

        public StiPagesCollection Pages { get; }
        public StiStylesCollection Styles { get; } = new StiStylesCollection();
        public StiDictionary Dictionary { get; } = new StiDictionary();
        public StiUnit Unit { get; set; } = new StiMillimetersUnit();
        public string ReportName { get; set; } = "";
        public string ReportDescription { get; set; } = "";
        public bool IsCompiled { get; private set; }
        public bool IsRendered { get; private set; }

        /// <summary>Raised by InvokeRefreshViewer; a viewer showing this report listens to it.</summary>
        public event EventHandler RefreshViewer;

        /// <summary>Forgets that the report was compiled or rendered.</summary>
        public void ClearAllStates()
        {
            IsCompiled = false;
            IsRendered = false;
        }

        /// <summary>Registers each table of the DataSet under its table name, replacing one of the same name.</summary>
        public void RegData(DataSet dataSet)
        {
            foreach (DataTable tabela in dataSet.Tables)
                Dictionary.DataStore[tabela.TableName] = tabela;
        }

        public void Compile()
        {
            IsCompiled = true;
        }

        public void Render(bool showProgress)
        {
            IsRendered = true;
        }

        public void InvokeRefreshViewer()
        {
            RefreshViewer?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>The stand-in keeps no rendered page segments, so there is nothing to recalculate.</summary>
        public void RecalculateRenderedPagesSegments()
        {
        }

        /// <summary>Writes the report as XML to the stream, which is left open.</summary>
        public void Save(Stream stream)
        {
            if (layout != null)
                StiReportLayout.Write(this, layout, stream);
            else
                StiReportWriter.Write(this, stream);
        }

        public void Save(string path)
        {
            using (var stream = File.Create(path)) Save(stream);
        }

        public byte[] SaveToByteArray()
        {
            using (var stream = new MemoryStream())
            {
                Save(stream);
                return stream.ToArray();
            }
        }

        /// <summary>Loads a stored layout: its data sources and their columns.</summary>
        public void Load(byte[] bytes)
        {
            ClearAllStates();
            layout = StiReportLayout.Read(this, bytes);
        }
    }
}
