/*
 * Serializes a report component that holds other components, such as a panel, to Stimulsoft-style
 * XML. It carries the same fixed rectangle, border, alignment and dock settings as a leaf control,
 * and writes the same Ref, type and isKey attributes. Its inner XML adds a Components list after
 * the container's own elements. The list's count attribute comes from prtCount, and its body is
 * the inherited container serialization.
 */
using System.Text;
using GeradorStimulsoft.Stimulsoft.Core;
using Stimulsoft.Base.Drawing;

namespace GeradorStimulsoft.Stimulsoft.Controls
{
    internal abstract class cStiControlContainer : cStiContainer, iStiControl
    {

        /// <summary>
        /// Set only in the constructor, so a container's bounds cannot change after it is created.
        /// </summary>
        private readonly RectangleD fldRetangle;
        public RectangleD prtRetangle { get { return fldRetangle; } }

        private cStiBorder fldBorder = new cStiBorder();
        public cStiBorder prtBorder { get { return fldBorder; } set { fldBorder = value; } }

        /// <summary>
        /// Center is the starting vertical alignment; the horizontal alignment and the dock keep
        /// the default values of their enums until assigned.
        /// </summary>
        private enuVertAlignment fldVertAlignment = enuVertAlignment.Center;
        public enuVertAlignment prtVertAlignment { get { return fldVertAlignment; } set { fldVertAlignment = value; } }

        private enuStiHorAlignment fldHorAlignment;
        public enuStiHorAlignment prtHorAlignment { get { return fldHorAlignment; } set { fldHorAlignment = value; } }

        private enuStiDock fldDock;
        public enuStiDock prtDock { get { return fldDock; } set { fldDock = value; } }



        public cStiControlContainer(cStiContainer parParent, string parName, RectangleD parClientRetangle)
            : base(parParent, parName)
        {
            this.fldRetangle = parClientRetangle;
        }

        /// <summary>
        /// Four-integer overload: it wraps the values in a RectangleD and forwards to the rectangle
        /// constructor.
        /// </summary>
        public cStiControlContainer(cStiContainer parParent, string parName, int parLeft, int parTop, int parWidth, int parHeight)
            : this(parParent, parName, new RectangleD(parTop, parLeft, parWidth, parHeight)) { }


        private string mGetClientRectangle()
        {
            // The "0000" pattern pads each value to at least four digits, so a width of 45 gives
            // 0045 and a fractional 7.8 rounds to 0008.
            return string.Format("<ClientRectangle>{0},{1},{2},{3}</ClientRectangle>", prtRetangle.Left.ToString("0000"), prtRetangle.Top.ToString("0000"), prtRetangle.Width.ToString("0000"), prtRetangle.Height.ToString("0000"));
        }



        protected override StringBuilder mToXmlAttributes()
        {
            var l_lstAtributtes = new StringBuilder();

            l_lstAtributtes.Clear();
            // This is the same key that each child repeats in its Parent element.
            l_lstAtributtes.AppendLine("  Ref=\"" + prtIdKeyRef.ToString() + "\"          ");
            l_lstAtributtes.AppendLine("  type=\"" + prtComponentType + "\"    ");
            l_lstAtributtes.AppendLine("  isKey=\"true\"                             ");

            return l_lstAtributtes;
        }



        protected override StringBuilder mToInnerXml()
        {
            var l_lstArray = new StringBuilder();

            l_lstArray.Clear();
            l_lstArray.AppendLine("                                                                    ");
            l_lstArray.AppendLine("                                                                    ");
            l_lstArray.AppendLine("  " + mGetClientRectangle() + "                                     ");
            l_lstArray.AppendLine("  <Name>" + prtName + "</Name>                                ");
            l_lstArray.AppendLine("  <DockStyle>" + prtDock.ToString() + "</DockStyle>   ");
            l_lstArray.AppendLine("  <HorAlignment>" + prtHorAlignment.ToString() + "</HorAlignment>     ");
            l_lstArray.AppendLine("  <VertAlignment>" + prtVertAlignment.ToString() + "</VertAlignment>   ");
            l_lstArray.AppendLine("  " + prtBorder.mToXml() + "                                                ");
            l_lstArray.AppendLine("  <Parent isRef=\"" + prtParent.prtIdKeyRef.ToString() + "\" />               ");
            // Both the count attribute and the nested XML are read from the inherited container
            // state at the moment of serialization.
            l_lstArray.AppendLine("  <Components isList=\"true\" count=\"" + prtCount.ToString() + "\">     ");
            // base refers to cStiContainer, the class this one derives from, so it is that class's
            // serialization, not cStiControl's, that is nested inside Components.
            l_lstArray.AppendLine("    " + base.mToInnerXml() + "                                      ");
            l_lstArray.AppendLine("  </Components>                                                     ");
            l_lstArray.AppendLine("                                                                    ");
            l_lstArray.AppendLine("                                                                    ");

            return l_lstArray;

        }

    }
}
