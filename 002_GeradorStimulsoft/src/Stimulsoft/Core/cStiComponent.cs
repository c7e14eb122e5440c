/*
 * Abstract root of the report components that are written out as text elements. The public
 * constructor finds the owning report, which is the parent itself when the parent is a cStiReport
 * and otherwise the parent's report. It then takes the next id, names the component with that id
 * as a four-digit suffix and registers it with the report. mToXml wraps each subclass's attribute
 * text and inner text in an opening and closing tag named after prtName.
 */
using System.Text;

/// <summary>
/// Classe que representa um componente do Stimulsoft Report. 
/// Esta classe é a raiz da estrutura.
/// A partir dela, juntamente com o Container, são derivados
/// todos os demais componentes do Reports.
/// </summary>
namespace GeradorStimulsoft.Stimulsoft.Core
{
    internal abstract class cStiComponent
    {
        #region ATRIBUTOS

        private cStiComponent fldParent;

        private int fldIdKeyRef;
        private string fldName;
        private readonly string fldNameOriginal;

        private readonly cStiReport fldReport;
        #endregion

        private object gblLock = new object();

        /// <summary>
        /// Leaves parent, report, id and name unset (null or 0); the component is not registered
        /// with any report.
        /// </summary>
        protected cStiComponent() {}

        /// <summary>
        /// parParent must not be null: a non-report parent has its prtReport read, and the report
        /// found must be able to hand out ids.
        /// </summary>
        public cStiComponent(cStiContainer parParent, string parName)
        {
            lock (gblLock)
            {
                this.fldParent = parParent;
                if (fldParent is cStiReport)
                {
                    fldReport = (cStiReport)fldParent;
                }
                else
                {
                    fldReport = parParent.prtReport;
                }
                // The id comes from the report, so components of one report are numbered in
                // creation order.
                fldIdKeyRef = prtReport.mGetNextId();
                fldNameOriginal = parName;
                // E.g. "Dictionary" with id 7 becomes "Dictionary0007"; ids above 9999 simply get
                // more digits.
                fldName = parName + fldIdKeyRef.ToString("0000");
                // Registration happens only after the id and name are set, so the report receives
                // a fully named component.
                prtReport.mAddComponent(this);
            }
        }

        /// <summary>
        /// Emits &lt;prtName attributes&gt;inner&lt;/prtName&gt;, taking both parts from the
        /// subclass hooks and padding them with blank lines.
        /// </summary>
        public virtual StringBuilder mToXml()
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
        public abstract string prtComponentType { get; }

        protected abstract StringBuilder mToXmlAttributes();

        protected abstract StringBuilder mToInnerXml();



        #region Propriedades
        public cStiComponent prtParent => fldParent;

        public int prtIdKeyRef => fldIdKeyRef;

        /// <summary>
        /// Settable, so the suffixed name can be replaced; prtNameOriginal keeps the name exactly
        /// as passed in.
        /// </summary>
        public string prtName { get => fldName; set => fldName = value; }
        public string prtNameOriginal => fldNameOriginal;

        protected cStiReport prtReport => fldReport;
        #endregion

    }
}
