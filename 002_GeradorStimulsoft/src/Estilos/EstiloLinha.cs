/*
 * Line styles, all derived from EstiloLinhaPadrao, which docks each line to the top so successive
 * lines stack down their band. Header lines get a gray fill and full gray borders, and totals
 * lines add bold text at height 6. Last-page lines are bold and left-aligned. Footer lines are one
 * unit high with only a top border.
 */
using Stimulsoft.Base.Drawing;
using Stimulsoft.Report.Components;
using System.Drawing;

namespace GeradorStimulsoft.Estilos
{
    public class EstiloLinhaCabecalho : EstiloLinhaPadrao
    {
        public EstiloLinhaCabecalho()
            : base()
        {
            Brush = new StiSolidBrush(Color.LightGray);
            CorBordas = Color.Gray;
            LadosBorda = StiBorderSides.All;
        }
    }

    public class EstiloLinhaTotal : EstiloLinhaCabecalho
    {
        public EstiloLinhaTotal()
            : base()
        {
            FonteEstilo = FontStyle.Bold;
            // Replaces the height of 3 inherited from EstiloLinhaPadrao.
            Altura = 6;
        }
    }

    public class EstiloLinhaUltimaPagina : EstiloLinhaCabecalho
    {
        public EstiloLinhaUltimaPagina()
            : base()
        {
            AlinhamentoHorizontal = StiTextHorAlignment.Left;
            FonteEstilo = FontStyle.Bold;
        }
    }

    public class EstiloLinhaPadrao : EstiloPadrao, IEstiloLinha
    {
        public EstiloLinhaPadrao() : base()
        {
            Altura = 3;
            Brush = new StiSolidBrush(Color.Transparent);
            LadosBorda = StiBorderSides.None;
            CorBordas = Color.Black;
            DockStyle = StiDockStyle.Top;
        }

        #region PROPRIEDADES
        public double Altura { get; set; }
        public StiSolidBrush Brush { get; set; }
        public Color CorBordas { get; set; }
        public StiDockStyle DockStyle { get; set; }
        public StiBorderSides LadosBorda { get; set; }
        /// <summary>
        /// Not set by these constructors, so it starts as false.
        /// </summary>
        public bool UseParentStyles { get; set; }
        #endregion
    }

    public class EstiloLinhaRodape : EstiloLinhaPadrao
    {
        public EstiloLinhaRodape()
            : base()
        {
            Altura = 1;
            LadosBorda = StiBorderSides.Top;
        }
    }
}
