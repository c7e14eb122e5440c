// Stand-in for the Stimulsoft reports library, which is not to be had here: a viewer that shows the report as the XML it writes.
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace Stimulsoft.Report.Viewer
{
    public enum StiPageViewMode { SinglePage, MultiplePages }

    /// <summary>Shows the report it is given as the XML that StiReport.Save writes, in a read-only text box.</summary>
    public class StiViewerControl : UserControl
    {
        private readonly TextBox _texto = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Dock = DockStyle.Fill };
        private StiReport _report;

        public StiViewerControl()
        {
            Controls.Add(_texto);
        }

        public StiReport Report
        {
            get { return _report; }
            set
            {
                if (_report != null) _report.RefreshViewer -= Report_RefreshViewer;
                _report = value;
                if (_report != null) _report.RefreshViewer += Report_RefreshViewer;
                Mostrar();
            }
        }

        public bool ShowViewModeContinuous { get; set; }
        public StiPageViewMode PageViewMode { get; set; }

        public override void Refresh()
        {
            Mostrar();
            base.Refresh();
        }

        private void Report_RefreshViewer(object sender, EventArgs e)
        {
            Refresh();
        }

        private void Mostrar()
        {
            if (_report == null)
            {
                _texto.Text = "";
                return;
            }
            using (var stream = new MemoryStream())
            {
                _report.Save(stream);
                _texto.Lines = Encoding.UTF8.GetString(stream.ToArray()).Replace("\r", "").Split('\n');
            }
        }
    }
}
