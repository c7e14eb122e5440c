using Stimulsoft.Report.Units;
using Stimulsoft.Base.Drawing;

/// <summary>
/// Classe que reppresenta uma area de rodapé no relatorio/
/// Também conhecida como BOX Header
/// </summary>
/// 
namespace GeradorStimulsoft.Stimulsoft.Core
{
    /// <summary>
    /// Page footer band container. It only supplies the component type, and the rest comes from the
    /// base class.
    /// </summary>
    internal class cStiPageFooterBand : Controls.cStiControlContainer
    {
        #region PROPRIEDADES
        public override string prtComponentType => "PageFooterBand";
        #endregion

        #region METODOS
        public cStiPageFooterBand(cStiContainer parParent, string parName, RectangleD parClientRetangle) : base(parParent, parName, parClientRetangle) { }

        /// <summary>
        /// Builds the rectangle from the left, top, width and height given.
        /// </summary>
        public cStiPageFooterBand(cStiContainer parParent, string parName, int parLeft, int parTop, int parWidth, int parHeight) : this(parParent, parName, new RectangleD(parLeft, parTop, parWidth, parHeight)) { }
        #endregion
    }
}
