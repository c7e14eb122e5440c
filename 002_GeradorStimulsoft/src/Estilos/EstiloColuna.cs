/*
 * Column cell styles built by chaining constructors. EstiloColunaPadrao sets transparent,
 * borderless, left-docked defaults, and each subclass overrides a few of them after its base has
 * run. Header cells add bold text and a gray fill, and totals add gray borders on all sides.
 * Titles are bold, centered, 8 point and 190 wide. First-page and last-page lines shrink the font
 * and print only on that page.
 */
using System.Drawing;
using Stimulsoft.Base.Drawing;
using Stimulsoft.Report.Components;


namespace GeradorStimulsoft.Estilos
{
    public class EstiloColunaCabecalho : EstiloColunaPadrao
    {
        public EstiloColunaCabecalho(double parLargura, AlinhamentoHorizontal parAlinhamento)
            : base()
        {
            FonteEstilo = FontStyle.Bold;
            AlinhamentoVertical = StiVertAlignment.Center;
            // The cast keeps the numeric value, so Esquerda, Centro and Direita must stay in the
            // same order as the Stimulsoft horizontal alignment values.
            AlinhamentoHorizontal = (StiTextHorAlignment)parAlinhamento;
            Brush = new StiSolidBrush(Color.LightGray);
            Largura = parLargura;
        }
    }

    public class EstiloColunaTotal : EstiloColunaCabecalho
    {
        public EstiloColunaTotal(double parLargura, AlinhamentoHorizontal parAlinhamento)
            : base(parLargura, parAlinhamento)
        {
            CorBordas = Color.Gray;
            LadosBorda = StiBorderSides.All;
        }
    }

    public class EstiloColunaPadrao : EstiloPadrao, IEstiloColuna
    {
        public EstiloColunaPadrao() : base()
        {
            Largura = 10;
            Altura = 3;
            DockStyle = StiDockStyle.Left;
            NumeroMaxLinhas = 5;
            LadosBorda = StiBorderSides.None;
            CorBordas = Color.Black;
            Brush = new StiSolidBrush(Color.Transparent);
            AlinhamentoHorizontal = StiTextHorAlignment.Left;
            // Sets the pages on which the cell prints; the first-page and last-page subclasses
            // narrow this.
            ImprimirEm = StiPrintOnType.AllPages;
        }
        #region PROPRIEDADES
        public double Altura { get; set; }
        public StiSolidBrush Brush { get; set; }
        public Color CorBordas { get; set; }
        public StiDockStyle DockStyle { get; set; }
        public StiBorderSides LadosBorda { get; set; }
        public double Largura { get; set; }
        public int NumeroMaxLinhas { get; set; }
        public StiPrintOnType ImprimirEm { get; set; }
        #endregion
    }

    public class EstiloColunaTitulo : EstiloColunaPadrao
    {
        public EstiloColunaTitulo() : base()
        {
            FonteTamanho = 8;
            FonteEstilo = FontStyle.Bold;
            AlinhamentoVertical = StiVertAlignment.Center;
            AlinhamentoHorizontal = StiTextHorAlignment.Center;
            Largura = 190;
        }
    }

    public class EstiloColunaLinhaPrimeiraPagina : EstiloColunaTitulo
    {
        public EstiloColunaLinhaPrimeiraPagina() : base()
        {
            // Base constructors run first, so the font goes from Arial 6 regular, to 8 bold in
            // EstiloColunaTitulo, to 5 bold here, with the Font rebuilt at each step.
            FonteTamanho = 5;
            AlinhamentoHorizontal = StiTextHorAlignment.Left;
            ImprimirEm = StiPrintOnType.OnlyFirstPage;
        }
    }

    public class EstiloColunaLinhaUltimaPagina : EstiloColunaTitulo
    {
        public EstiloColunaLinhaUltimaPagina() : base()
        {
            FonteTamanho = 6;
            AlinhamentoHorizontal = StiTextHorAlignment.Left;
            ImprimirEm = StiPrintOnType.OnlyLastPage;
        }
    }
}
