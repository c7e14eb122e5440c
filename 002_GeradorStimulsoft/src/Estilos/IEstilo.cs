/*
 * Style contracts: IEstilo covers font and alignment, and IEstiloColuna adds cell size, docking,
 * fill, borders, a line limit and the pages to print on. The local AlinhamentoHorizontal enum is
 * turned into the Stimulsoft one by a numeric cast in EstiloColunaCabecalho.
 */
using Stimulsoft.Base.Drawing;
using Stimulsoft.Report.Components;
using System.Drawing;

namespace GeradorStimulsoft.Estilos
{
    public enum AlinhamentoHorizontal { Esquerda, Centro, Direita };
    
    public interface IEstilo
    {
        string FonteNome { get; set; }
        int FonteTamanho { get; set; }
        FontStyle FonteEstilo { get; set; }
        Font Fonte { get; }
        StiVertAlignment AlinhamentoVertical { get; }
        StiTextHorAlignment AlinhamentoHorizontal { get; }
    }

    public interface IEstiloColuna : IEstilo
    {
        double Largura { get; set; }
        double Altura { get; set; }
        StiDockStyle DockStyle { get; set; }
        StiSolidBrush Brush { get; set; }
        StiBorderSides LadosBorda { get; set; }
        Color CorBordas { get; set; }
        int NumeroMaxLinhas { get; set; }
        StiPrintOnType ImprimirEm { get; set; }
    }
}
