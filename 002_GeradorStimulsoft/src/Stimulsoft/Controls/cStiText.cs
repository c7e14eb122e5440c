/*
 * Leaf component for a text cell, typed "Text" in the XML. Its inner XML puts the Text element
 * first, then appends everything cStiControl writes: the rectangle, name, dock, alignments, border
 * and parent reference.
 */
using System.Text;
using GeradorStimulsoft.Stimulsoft.Core;
using Stimulsoft.Base.Drawing;

namespace GeradorStimulsoft.Stimulsoft.Controls
{
    internal class cStiText : cStiControl
    {

        public override string prtComponentType { get { return "Text"; } }
        private string fldText;
        /// <summary>
        /// A null text is written as an empty Text element, because concatenating null yields an
        /// empty string.
        /// </summary>
        public string prtText { get { return fldText; } set { fldText = value; } }


        public cStiText(cStiContainer parParent, string parName, RectangleD parClientRetangle)
            : base(parParent, parName, parClientRetangle)
        { }

        public cStiText(cStiContainer parParent, string parName, int parLeft, int parTop, int parWidth, int parHeight)
            : this(parParent, parName, new RectangleD(parTop, parLeft, parWidth, parHeight)) { }

        

        protected override StringBuilder mToInnerXml()
        {
            var l_lstArray = new StringBuilder();

            l_lstArray.Clear();
            l_lstArray.AppendLine("                                                            ");
            l_lstArray.AppendLine("                                                            ");
            l_lstArray.AppendLine("  <Text>" + prtText + "</Text>                             ");
            // base is cStiControl, so this appends the shared control elements after the text
            // instead of replacing them.
            l_lstArray.AppendLine("  " + base.mToInnerXml() + "                                ");
            l_lstArray.AppendLine("                                                            ");
            l_lstArray.AppendLine("                                                            ");
            return l_lstArray;

        }

    }
}
