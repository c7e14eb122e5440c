/*
 * Row style contract built on IEstilo, exposing height, fill brush, border sides and colour, and
 * docking using Stimulsoft and System.Drawing types.
 */
using Stimulsoft.Base.Drawing;
using Stimulsoft.Report.Components;
using System.Drawing;

namespace GeradorStimulsoft.Estilos
{
    public interface IEstiloLinha : IEstilo
    {
        bool UseParentStyles { get; set; }
        double Altura { get; set; }
        StiSolidBrush Brush { get; set; }
        StiBorderSides LadosBorda { get; set; }
        Color CorBordas { get; set; }
        StiDockStyle DockStyle { get; set; }
    }
}
