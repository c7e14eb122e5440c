/*
 * Container that holds a report's pages and writes them as one list element. Unlike the base
 * class, mToXml names its tags with prtNameOriginal, so the element is always "Pages" without the
 * id suffix. The attributes mark it as a list and give its count from prtCount, and the inner text
 * is the container's own inner content.
 */
using System.Text;

namespace GeradorStimulsoft.Stimulsoft.Core
{
    /// <summary>
    /// Classe que contém as coleções de páginas de um relatório
    /// </summary>
    internal class cStiPages : cStiContainer
    {
        /// <summary>
        /// Returns an empty string, so no component type is reported.
        /// </summary>
        public override string prtComponentType { get => ""; }

        #region Construtores
        /// <summary>
        /// The name "Pages" is kept as prtNameOriginal, while prtName gets the id suffix.
        /// </summary>
        public cStiPages(cStiContainer parParent) : base(parParent, "Pages") { }
        #endregion

        #region Métodos e Funções
        protected override StringBuilder mToXmlAttributes()
        {
            StringBuilder str = new StringBuilder();
            str.Clear();
            // E.g. with two pages this gives isList="true" count="2".
            str.AppendLine("  isList=\"true\" count=\"" + prtCount.ToString() + "\" ");
            return str;
        }

        protected override StringBuilder mToInnerXml()
        {
            StringBuilder str = new StringBuilder();
            str.Clear();
            str.AppendLine("                                              ");

            str.AppendLine("                                              ");

            str.AppendLine("    " + base.mToInnerXml() + "               ");

            str.AppendLine("                                              ");

            str.AppendLine("                                              ");

            return str;
        }

        /// <summary>
        /// Uses prtNameOriginal so the tag reads "Pages" rather than, say, "Pages0004".
        /// </summary>
        public override StringBuilder mToXml()
        {
            StringBuilder str = new StringBuilder();
            str.Clear();
            str.AppendLine("                                                                                       ");

            str.AppendLine("                                                                                       ");

            str.AppendLine("     <" + prtNameOriginal + "                                                                 ");

            //xml com os parametros
            str.AppendLine("       " + mToXmlAttributes() + "                                                      ");
            str.AppendLine("     >                                                                                 ");

            //xml de cada coponente
            str.AppendLine("       " + mToInnerXml() + "                                                           ");

            str.AppendLine("     </" + prtNameOriginal + ">                                                               ");

            str.AppendLine("                                                                                       ");

            str.AppendLine("                                                                                       ");

            return str;
        }
        #endregion
    }
}
