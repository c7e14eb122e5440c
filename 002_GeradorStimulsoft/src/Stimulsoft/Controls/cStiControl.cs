/*
 * Serializes a leaf report component to Stimulsoft-style XML text. The control keeps a fixed
 * client rectangle plus a border, alignments and a dock, and overrides two hooks. One hook writes
 * the Ref, type and isKey attributes; the other writes the inner elements, ending with a reference
 * to the parent's key. Subclasses supply the component type name and may prepend their own
 * elements, as cStiText does with its Text.
 */
using System.Text;
using GeradorStimulsoft.Stimulsoft.Core;
using Stimulsoft.Base.Drawing;

namespace GeradorStimulsoft.Stimulsoft.Controls
{
    internal abstract class cStiControl : cStiComponent, iStiControl
    {
        /// <summary>
        /// Readonly, so the position and size are fixed once the control is constructed.
        /// </summary>
        private readonly RectangleD fldRetangle;
        public RectangleD prtRetangle { get { return fldRetangle; } }

        private cStiBorder fldBorder = new cStiBorder();
        public cStiBorder prtBorder { get { return fldBorder; } set { fldBorder = value; } }

        /// <summary>
        /// Vertical alignment starts at Center; horizontal alignment and dock start at the default
        /// values of their enums.
        /// </summary>
        private enuVertAlignment fldVertAlignment = enuVertAlignment.Center;
        public enuVertAlignment prtVertAlignment { get { return fldVertAlignment; } set { fldVertAlignment = value; } }

        private enuStiHorAlignment fldHorAlignment;
        public enuStiHorAlignment prtHorAlignment { get { return fldHorAlignment; } set { fldHorAlignment = value; } }

        private enuStiDock fldDock;
        public enuStiDock prtDock { get { return fldDock; } set { fldDock = value; } }



        public cStiControl(cStiContainer parParent, string parName, RectangleD parClientRetangle)
            : base(parParent, parName)
        {
            this.fldRetangle = parClientRetangle;
        }

        /// <summary>
        /// Overload that builds the RectangleD from four integers and chains to the rectangle
        /// constructor.
        /// </summary>
        public cStiControl(cStiContainer parParent, string parName, int parLeft, int parTop, int parWidth, int parHeight)
            : this(parParent, parName, new RectangleD(parTop, parLeft, parWidth, parHeight)) { }


        private string mGetClientRectangle()
        {
            // Left, top, width and height are each formatted with "0000", so 12.3 becomes 0012 and
            // 190 becomes 0190, while values of 10000 or more keep all their digits.
            return string.Format("<ClientRectangle>{0},{1},{2},{3}</ClientRectangle>", prtRetangle.Left.ToString("0000"), prtRetangle.Top.ToString("0000"), prtRetangle.Width.ToString("0000"), prtRetangle.Height.ToString("0000"));
        }



        protected override StringBuilder mToXmlAttributes()
        {
            var l_lstAtributtes = new StringBuilder();

            l_lstAtributtes.Clear();
            // The Ref value is this component's key, which its child components write back in
            // their Parent isRef element.
            l_lstAtributtes.AppendLine("  Ref=\"" + prtIdKeyRef.ToString() + "\"          ");
            l_lstAtributtes.AppendLine("  type=\"" + prtComponentType + "\"    ");
            l_lstAtributtes.AppendLine("  isKey=\"true\"                             ");

            return l_lstAtributtes;
        }



        protected override StringBuilder mToInnerXml()
        {
            var l_lstArray = new StringBuilder();

            l_lstArray.Clear();
            // These padding lines add only whitespace around the elements.
            l_lstArray.AppendLine("                                                                             ");
            l_lstArray.AppendLine("                                                                             ");
            l_lstArray.AppendLine("  " + mGetClientRectangle() + "                                              ");
            l_lstArray.AppendLine("  <Name>" + prtName + "</Name>                                         ");
            l_lstArray.AppendLine("  <DockStyle>" + prtDock.ToString() + "</DockStyle>                    ");
            l_lstArray.AppendLine("  <HorAlignment>" + prtHorAlignment.ToString() + "</HorAlignment>      ");
            l_lstArray.AppendLine("  <VertAlignment>" + prtVertAlignment.ToString() + "</VertAlignment>   ");
            l_lstArray.AppendLine("  " + prtBorder.mToXml() + "                                                ");
            l_lstArray.AppendLine("  <Parent isRef=\"" + prtParent.prtIdKeyRef.ToString() + "\" />                        ");
            l_lstArray.AppendLine("                                                                             ");
            l_lstArray.AppendLine("                                                                             ");
            
            return l_lstArray;

        }

    }
}
