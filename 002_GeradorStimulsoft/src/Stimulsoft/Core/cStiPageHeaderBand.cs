using Stimulsoft.Report.Units;
using Stimulsoft.Base.Drawing;

/// <summary>
/// Classe que reppresenta uma area de cabeçalho no relatorio/
/// Também conhecida como BOX Header
/// </summary>
/// 
namespace GeradorStimulsoft.Stimulsoft.Core
{
    /// <summary>
    /// Page header band container. It only supplies the component type, and the rest comes from the
    /// base class.
    /// </summary>
    internal class cStiPageHeaderBand : Controls.cStiControlContainer
    {
        #region PROPRIEDADES
        public override string prtComponentType => "PageHeaderBand";
        #endregion

        #region METODOS
        public cStiPageHeaderBand(cStiContainer parParent, string parName, RectangleD parClientRetangle) : base(parParent, parName, parClientRetangle) { }

        /// <summary>
        /// Builds the rectangle from the left, top, width and height given.
        /// </summary>
        public cStiPageHeaderBand(cStiContainer parParent, string parName, int parLeft, int parTop, int parWidth, int parHeight) : this(parParent, parName, new RectangleD(parLeft, parTop, parWidth, parHeight)) { }
        #endregion
    }
}
