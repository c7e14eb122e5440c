/*
 * Builds an in-memory tree of wrapper components that describes a whole Stimulsoft report, and
 * writes it out as the XML text of a report file. The constructor builds a data dictionary from a
 * DataSet and one page. That page holds a header with the title, page counter and timestamp, a
 * footer, and a body panel that callers fill through prtCorpo. The root also keeps registered
 * components in two lookup tables, one by id and one by name. mToXml writes the XML declaration
 * before the base serialization, which takes its attributes from mToXmlAttributes and its content
 * from mToInnerXml.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Text;
using System.Windows.Forms;

using Stimulsoft.Base.Drawing;
using Stimulsoft.Report.Units;
using Stimulsoft.Report;
using GeradorStimulsoft.Stimulsoft.Controls;

namespace GeradorStimulsoft.Stimulsoft.Core
{
    internal class cStiReport : cStiContainer
    {

        public override string prtComponentType
        {
            get
            {
                return "";
            }
        }
        /// <summary>
        /// Set once in the constructor and shown centred at the bottom of the header by the
        /// TituloRelatorio text.
        /// </summary>
        private readonly string fldTituloRelatorio;

        public string prtTituloRelatorio
        {
            get
            {
                return this.fldTituloRelatorio;
            }
        }
        /// <summary>
        /// Body panel of the first page; callers reach it through prtCorpo to place report content.
        /// </summary>
        private cStiPanel fldCorpo;

        public cStiPanel prtCorpo
        {
            get
            {
                return this.fldCorpo;
            }
        }

        /// <summary>
        /// Lookup tables of registered components; they stay in step because mAddComponent checks
        /// both keys before adding to either.
        /// </summary>
        Dictionary<string, cStiComponent> glfComponentsByName = new Dictionary<string, cStiComponent>();
        Dictionary<int, cStiComponent> glfComponentsById = new Dictionary<int, cStiComponent>();
        /// <summary>
        /// On the root, adding a component only registers it and does not make it a child. Both
        /// checks run before either Add, so a duplicate id or name throws and leaves both tables
        /// unchanged.
        /// </summary>
        public override void mAddComponent(cStiComponent parComponent)
        {
            if (this.glfComponentsById.ContainsKey(parComponent.prtIdKeyRef))
                throw new Exception("Id Duplicado");
            if (this.glfComponentsByName.ContainsKey(parComponent.prtName))
                throw new Exception("Nome Duplicado");

            this.glfComponentsById.Add(parComponent.prtIdKeyRef, parComponent);
            this.glfComponentsByName.Add(parComponent.prtName, parComponent);
        }
        /// <summary>
        /// Returns how many components are registered, for example 3 after three registrations;
        /// this is an unused id only if ids were taken from here in sequence starting at 0.
        /// </summary>
        public int mGetNextId()
        {
            return glfComponentsById.Count;
        }

        public cStiReport(string parTituloRelatorio, DataSet parDataSet)
        {
            this.fldTituloRelatorio = parTituloRelatorio;





            // Fixed name of this root component; it does not come from the title.
            this.prtName = "StiSerializer";
            // The DataSet is wrapped in a cStiDictionary child of the root; the pages container is
            // added after it, at the end of the constructor.
            this.mAddContainer(new cStiDictionary(this, parDataSet));


            cStiPages StiReport_Pages = new cStiPages(this);

            cStiPagina PaginaUm = new cStiPagina(StiReport_Pages, "PaginaUm");


            // The header band of the first page; the title text, the right panel and the left
            // panel are all placed in it before the band joins the page.
            cStiPageHeaderBand Cabecalho = new cStiPageHeaderBand(PaginaUm, "CabecalhoPagina", 1, 1, 1, 9);
            Cabecalho.mAddComponent(new cStiText(Cabecalho, "TituloRelatorio", 1, 1, 1, 3) { prtDock = enuStiDock.Bottom, prtText = this.prtTituloRelatorio, prtHorAlignment = enuStiHorAlignment.Center });
            cStiPanel StiPanelCabecalho = new cStiPanel(Cabecalho, "PainelDireito", 1, 1, 30, 6) { prtDock = enuStiDock.Right };
            StiPanelCabecalho.mAddComponent(new cStiText(StiPanelCabecalho, "QtdePaginas", 1, 1, 1, 3) { prtDock = enuStiDock.Top, prtText = "Página: {PageNumber} de {TotalPageCount}", prtHorAlignment = enuStiHorAlignment.Right });
            // The timestamp is formatted once here, so the report shows when this object was
            // built, not when it is printed.
            StiPanelCabecalho.mAddComponent(new cStiText(StiPanelCabecalho, "DataHora", 1, 1, 1, 3) { prtDock = enuStiDock.Bottom, prtText = DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss"), prtHorAlignment = enuStiHorAlignment.Right });
            Cabecalho.mAddContainer(StiPanelCabecalho);

            // PainelEsquerdo fills the header space left beside PainelDireito, which docks right
            // at width 30; its Estado and Cliente texts carry those words as fixed text.
            cStiPanel StiPanelCabecalhoCentro = new cStiPanel(Cabecalho, "PainelEsquerdo", 1, 1, 60, 6) { prtDock = enuStiDock.Fill };
            StiPanelCabecalhoCentro.mAddComponent(new cStiText(StiPanelCabecalhoCentro, "Estado", 1, 1, 40, 3) { prtDock = enuStiDock.Top, prtText = "Estado" });
            StiPanelCabecalhoCentro.mAddComponent(new cStiText(StiPanelCabecalhoCentro, "Cliente", 1, 1, 40, 3) { prtDock = enuStiDock.Bottom, prtText = "Cliente" });
            Cabecalho.mAddContainer(StiPanelCabecalhoCentro);


            // The page gets its header, then its footer, then the body, which docks Fill to take
            // the remaining space.
            PaginaUm.mAddContainer(Cabecalho);






            cStiPageFooterBand Rodape = new cStiPageFooterBand(PaginaUm, "RodapePagina", 1, 1, 1, 3);
            Rodape.mAddComponent(new cStiText(Rodape, "VersaoZENRIREX", 1, 1, 1, 3) { prtDock = enuStiDock.Bottom, prtText = "VersaoZENRIREX", prtHorAlignment = enuStiHorAlignment.Right });
            PaginaUm.mAddContainer(Rodape);


            cStiPanel StiPanelCorpo = new cStiPanel(PaginaUm, "Corpo", 1, 1, 1, 1) { prtDock = enuStiDock.Fill };
            // None is removed before All is added, so the body panel's side set does not hold both
            // values.
            StiPanelCorpo.prtBorder.prtBorderSides.Remove(enuBorderSide.None);
            StiPanelCorpo.prtBorder.prtBorderSides.Add(enuBorderSide.All);
            this.fldCorpo = StiPanelCorpo;
            PaginaUm.mAddContainer(this.fldCorpo);


            // Nothing reaches the root until these two calls: the finished page goes into the
            // pages container, and that container goes into the root.
            StiReport_Pages.mAddContainer(PaginaUm);
            this.mAddContainer(StiReport_Pages);


        }



        /// <summary>
        /// Attributes for the root element that the base serialization writes.
        /// </summary>
        protected override StringBuilder mToXmlAttributes()
        {
            StringBuilder sb = new StringBuilder();
            sb.Clear();
            sb.AppendLine(" version=\"1.02\" type =\"Net\" application =\"StiReport\" ");
            return sb;
        }



        /// <summary>
        /// Writes the fixed report settings, then whatever base.mToInnerXml returns, then a script
        /// and an empty Styles list; the ?. turns a null base result into empty text, and the
        /// padding spaces are only whitespace.
        /// </summary>
        protected override StringBuilder mToInnerXml()
        {
            StringBuilder sb = new StringBuilder();
            sb.Clear();
            sb.AppendLine("                                              ");
            sb.AppendLine("                                              ");
            sb.AppendLine("  <EngineVersion>EngineV2</EngineVersion>     ");
            sb.AppendLine("  <ReportName>Report</ReportName>             ");
            sb.AppendLine("  <ReportUnit>Millimeters</ReportUnit>        ");
            sb.AppendLine("  <ReportVersion>2012.2.1400</ReportVersion>  ");
            sb.AppendLine("  " + base.mToInnerXml()?.ToString() + "                  ");
            sb.AppendLine("                                              ");
            sb.AppendLine("                                              ");

            /*******************************************************************/
            /*                                                                 */
            /*                     Script do Relatório                         */
            /*                                                                 */
            /*******************************************************************/

            sb.AppendLine("    <Script>using System;                                                         ");
            // The script begins inside the Script element, its first using on the same line; the
            // class derives from StiReport and calls InitializeComponent, with the designer region
            // markers left empty.
            sb.AppendLine("  using System.Drawing;                                                           ");
            sb.AppendLine("  using System.Windows.Forms;                                                     ");
            sb.AppendLine("  using System.Data;                                                              ");
            sb.AppendLine("  using Stimulsoft.Controls;                                                      ");
            sb.AppendLine("  using Stimulsoft.Base.Drawing;                                                  ");
            sb.AppendLine("  using Stimulsoft.Report;                                                        ");
            sb.AppendLine("  using Stimulsoft.Report.Dialogs;                                                ");
            sb.AppendLine("  using Stimulsoft.Report.Components;                                             ");
            sb.AppendLine("                                                                                  ");
            sb.AppendLine("  namespace Reports                                                               ");
            sb.AppendLine("  {                                                                               ");
            sb.AppendLine("      public class Report : Stimulsoft.Report.StiReport                           ");
            sb.AppendLine("      {                                                                           ");
            sb.AppendLine("          public Report()        {                                                ");
            sb.AppendLine("              this.InitializeComponent();                                         ");
            sb.AppendLine("          }                                                                       ");
            sb.AppendLine("                                                                                  ");
            sb.AppendLine("          #region StiReport Designer generated code - do not modify               ");
            sb.AppendLine("  \t\t#endregion StiReport Designer generated code - do not modify              ");
            sb.AppendLine("      }                                                                           ");
            sb.AppendLine("  }                                                                               ");
            sb.AppendLine("  </Script>                                                                       ");
            sb.AppendLine("    <ScriptLanguage>CSharp</ScriptLanguage>                                       ");
            // Styles is written as an empty list with count 0.
            sb.AppendLine("    <Styles isList=\"true\" count=\"0\" />                                        ");
            return sb;
        }

        /// <summary>
        /// Writes the XML declaration, then the base serialization of the root; callers get the
        /// whole file text from this method.
        /// </summary>
        public override StringBuilder mToXml()
        {
            StringBuilder sb = new StringBuilder();
            sb.Clear();

            sb.AppendLine("                                                                                       ");
            sb.AppendLine("<?xml version=\"1.0\" encoding=\"utf-8\" standalone=\"yes\"?>                        ");

            sb.AppendLine("       " + base.mToXml()?.ToString() + "                                                           ");
            sb.AppendLine("                                                                                       ");
            sb.AppendLine("                                                                                       ");

            return sb;
        }
    }
}
