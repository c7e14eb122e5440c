/*
 * Serialises a border description as text in the same element layout that cStiComponent uses. The
 * border's sides are kept in a list, and mToInnerXml joins them with commas, followed by a fixed
 * line of further border values. No attributes are emitted, and the class has its own copy of the
 * element wrapper in mToXml.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace GeradorStimulsoft.Stimulsoft.Core
{
    /// <summary>
    /// Built through cStiComponent's protected parameterless constructor, so it has no parent or
    /// report, is not registered and keeps id 0.
    /// </summary>
    class cStiBorder : cStiComponent      //NÂO HERDA DE cStiControl
    {
        #region Propriedades
        List<enuBorderSide> fldBorderSides = new List<enuBorderSide>();
        /// <summary>
        /// The list starts out holding None, so an untouched border serialises as "None".
        /// </summary>
        public List<enuBorderSide> prtBorderSides { get { return fldBorderSides; } set { fldBorderSides = value; } }
        #endregion

        #region Construtores
        public cStiBorder()
        {
            // Set directly because the parameterless base constructor leaves the name null; no id
            // suffix is added.
            prtName = "Border";

            prtBorderSides.Add(enuBorderSide.None);
        }
        #endregion

        #region Métodos e Funções
        /// <summary>
        /// Returns an empty string, so no component type is reported.
        /// </summary>
        public override string prtComponentType => "";

        protected override StringBuilder mToInnerXml()
        {
            // Joins enum names, e.g. Top and Bottom give "Top,Bottom".
            var xmlAtributos = string.Join(",", prtBorderSides);
            StringBuilder str = new StringBuilder();
            str.Clear();
            str.AppendLine("                                                                    ");

            str.AppendLine("                                                                    ");

            str.AppendLine("      " + xmlAtributos + "                                       ");

            str.AppendLine("      ;Black ;1   ;Solid;False       ;4                ;Black        ");

            str.AppendLine("                                                                    ");


            return str;
        }

        /// <summary>
        /// Emits nothing, so the opening tag carries only padding.
        /// </summary>
        protected override StringBuilder mToXmlAttributes()
        {
            StringBuilder str = new StringBuilder();
            
            return str;
        }

        /// <summary>
        /// Produces the same &lt;Border …&gt;inner&lt;/Border&gt; shape as the base mToXml, using
        /// prtName for both tags.
        /// </summary>
        public override StringBuilder mToXml()
        {
            StringBuilder str = new StringBuilder();
            str.Clear();
            str.AppendLine("                                                                                       ");

            str.AppendLine("                                                                                       ");

            str.AppendLine("     <" + prtName + "                                                                 ");

            //xml com os parametros
            str.AppendLine("       " + mToXmlAttributes() + "                                                      ");
            str.AppendLine("     >                                                                                 ");

            //xml de cada coponente
            str.AppendLine("       " + mToInnerXml() + "                                                           ");

            str.AppendLine("     </" + prtName + ">                                                               ");

            str.AppendLine("                                                                                       ");

            str.AppendLine("                                                                                       ");

            return str;
        }
        #endregion
    }
}
