// Stand-in for the Stimulsoft reports library, which is not to be had here: pages, their paper and margins.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing.Printing;

namespace Stimulsoft.Report.Components
{
    public enum StiPageOrientation { Portrait, Landscape }

    public class StiMargins
    {
        public StiMargins(double left, double right, double top, double bottom)
        {
            Left = left;
            Right = right;
            Top = top;
            Bottom = bottom;
        }

        public double Left { get; set; }
        public double Right { get; set; }
        public double Top { get; set; }
        public double Bottom { get; set; }

        public override string ToString()
        {
            return Left + "," + Right + "," + Top + "," + Bottom;
        }
    }

    /// <summary>A page of the report; sizes are in millimetres.</summary>
    public class StiPage : StiContainer
    {
        private PaperKind _paperSize;
        private StiPageOrientation _orientation = StiPageOrientation.Portrait;

        public StiPage(StiReport report)
        {
            Report = report;
            PaperSize = PaperKind.A4;
        }

        public StiReport Report { get; internal set; }

        /// <summary>A4 sets the page to 210 x 297 (turned for landscape); other kinds keep the size.</summary>
        public PaperKind PaperSize
        {
            get { return _paperSize; }
            set
            {
                _paperSize = value;
                if (value == PaperKind.A4)
                {
                    bool retrato = _orientation == StiPageOrientation.Portrait;
                    PageWidth = retrato ? 210 : 297;
                    PageHeight = retrato ? 297 : 210;
                }
            }
        }

        public double PageWidth { get; set; }
        public double PageHeight { get; set; }

        /// <summary>Turning the page swaps its width and height.</summary>
        public StiPageOrientation Orientation
        {
            get { return _orientation; }
            set
            {
                if (value == _orientation) return;
                _orientation = value;
                double largura = PageWidth;
                PageWidth = PageHeight;
                PageHeight = largura;
            }
        }

        public StiMargins Margins { get; set; } = new StiMargins(0, 0, 0, 0);
        public bool PrintOnPreviousPage { get; set; }
        public bool PrintHeadersFootersFromPreviousPage { get; set; }
        public bool LargeHeight { get; set; }
        public int LargeHeightFactor { get; set; } = 1;

        /// <summary>
        /// Gives each unnamed component on the page a name of its kind and a number unique on the
        /// page (e.g. "Text3"), so the written report can tell them apart.
        /// </summary>
        public void Correct()
        {
            var usados = new HashSet<string>();
            var semNome = new List<StiComponent>();
            Percorrer(this, c => { if (string.IsNullOrEmpty(c.Name)) semNome.Add(c); else usados.Add(c.Name); });
            int numero = 0;
            foreach (StiComponent c in semNome)
            {
                string tipo = c.GetType().Name.StartsWith("Sti") ? c.GetType().Name.Substring(3) : c.GetType().Name;
                string nome;
                do { nome = tipo + (++numero); } while (usados.Contains(nome));
                usados.Add(nome);
                c.Name = nome;
            }
        }

        private static void Percorrer(StiContainer container, System.Action<StiComponent> acao)
        {
            foreach (StiComponent c in container.Components)
            {
                acao(c);
                if (c is StiContainer interno) Percorrer(interno, acao);
            }
        }
    }

    public class StiPagesCollection : Collection<StiPage>
    {
        private readonly StiReport _report;

        public StiPagesCollection(StiReport report)
        {
            _report = report;
        }

        protected override void InsertItem(int index, StiPage item)
        {
            base.InsertItem(index, item);
            item.Report = _report;
        }
    }
}
