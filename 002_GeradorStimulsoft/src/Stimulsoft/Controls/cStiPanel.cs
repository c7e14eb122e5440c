/*
 * Concrete container written with the Stimulsoft StiPanel type name. It adds only that full type
 * name, while both constructors forward to cStiControlContainer, which writes the children in its
 * Components list.
 */
using GeradorStimulsoft.Stimulsoft.Core;
using Stimulsoft.Base.Drawing;

namespace GeradorStimulsoft.Stimulsoft.Controls
{
    internal class cStiPanel : cStiControlContainer
    {

        public override string prtComponentType { get { return "Stimulsoft.Report.Components.StiPanel"; } }


        public cStiPanel(cStiContainer parParent, string parName, RectangleD parClientRetangle)
            : base(parParent, parName, parClientRetangle)
        { }

        public cStiPanel(cStiContainer parParent, string parName, int parLeft, int parTop, int parWidth, int parHeight)
            : this(parParent, parName, new RectangleD(parTop, parLeft, parWidth, parHeight)) { }

    }
}
