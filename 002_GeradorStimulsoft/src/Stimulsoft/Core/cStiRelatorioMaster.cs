/*
 * Builds a Stimulsoft StiReport in code with one A4 page, a page header showing the page counter,
 * a page footer with a caller-supplied text, and a fixed set of named text styles that callers
 * look up by enuStiStyles. The constructor stores the report settings in fields and then calls
 * CriarPadrao. CriarPadrao creates the report, builds the styles once through mCreateStyles and
 * builds the default page through mGetNewStiPage. Callers then add their own pages through
 * mGetNewStiPage and prtPages, attach data tables with mAddTabela, look styles up with
 * mGetStyleName or mGetStyle, and take the finished report from mGetReport.
 */
using System.Collections.Generic;
using System.Drawing;

using Stimulsoft.Report;
using Stimulsoft.Report.Components;
using System.Data;
using Stimulsoft.Base.Drawing;
using Stimulsoft.Report.Units;

namespace GeradorStimulsoft.Stimulsoft.Core
{
    /// <summary>
    /// Holds one StiReport in glfReport; calling CriarPadrao again replaces that report, while the
    /// style dictionary and the data set stay the same objects.
    /// </summary>
    public class cStiRelatorioMaster
    {
        #region Constructor
        /// <summary>
        /// Inicializa e configura o relatório padrão
        /// </summary>
        /// <param name="parOrientacao">PageOrientatio</param>
        /// <param name="parNomeRelatorio"></param>
        /// <param name="parDescricaoRelatorio"></param>
        /// <param name="parLargura">Usado quando ocultar as vezes</param>
        public cStiRelatorioMaster(global::Stimulsoft.Report.Components.StiPageOrientation parOrientacao, string parNomeRelatorio, string parDescricaoRelatorio, int parLargura, string parUsuario, bool parPreencheCabecalhoSomentePrimeiraPagina, string parRodape)
        {
            // The data set exists before CriarPadrao runs, so mAddTabela works as soon as the
            // constructor returns; its name is fixed and comes from no parameter.
            this.fldDataSet = new DataSet("PrecisoDeUmNome");
            this.NomeRelatorio = parNomeRelatorio;
            this.DescricaoRelatorio = parDescricaoRelatorio;
            this.Largura = parLargura;
            this.Usuario = parUsuario;
            this.PreencheCabecalhoSomentePrimeiraPagina = parPreencheCabecalhoSomentePrimeiraPagina;
            // Every field is assigned before this call because CriarPadrao reads the name,
            // description and header flag, and mGetNewStiPage reads Largura; calling it first
            // would build the report with null names, height limit 0 and the header on every page.
            this.CriarPadrao(parOrientacao, parRodape);
        }
        #endregion

        #region Definições e Leituras
        /// <summary>
        /// The report being built; CriarPadrao replaces it on each call, and mGetReport hands it
        /// out as is.
        /// </summary>
        private StiReport glfReport;

        private string NomeRelatorio = null;
        private string DescricaoRelatorio = null;
        /// <summary>
        /// Minimum page height: mGetNewStiPage raises the A4 height to this value only when it is
        /// larger, so 0 keeps the A4 height.
        /// </summary>
        private int Largura = 0;

        private string Usuario = null;

        /// <summary>
        /// When true, the page header prints only on the first page and the page footer only on the
        /// last.
        /// </summary>
        private bool PreencheCabecalhoSomentePrimeiraPagina;

        /// <summary>
        /// Nome de todos os estilos de texto padrão.
        /// </summary>
        private Dictionary<enuStiStyles, StiStyle> glfStyles;

        /// <summary>
        /// Keys of glfStyles; mCreateStyles adds one style for each of the eleven members, so
        /// mGetStyleName and mGetStyle find an entry for any member.
        /// </summary>
        public enum enuStiStyles
        {
            ColumnHeader,
            SubItemHeader,
            SubItemHeaderNoBorder,
            PageHeader,
            PageFooter,
            DataItem,
            DataOdd,
            DataEven,
            ReportSummary,
            Title,
            Standart
        }


        /// <summary>
        /// Live pages collection of the current report, so its Count grows as pages are added;
        /// mGetNewStiPage reads it to number new pages.
        /// </summary>
        public StiPagesCollection prtPages
        {
            get
            {
                return this.glfReport.Pages;
            }
        }

        /// <summary>
        /// Set by CriarPadrao before it asks mGetNewStiPage for a page, since each new page takes
        /// its orientation from here.
        /// </summary>
        public StiPageOrientation prtOrientacao { get; internal set; }


        public DataSet prtDataSet
        {
            get
            {
                return this.fldDataSet;
            }
        }


        #endregion

        #region StiGetPrincipal
        /// <summary>
        /// CriarPadrao
        /// </summary>
        /// <param name="parOrientacao"></param>
        public void CriarPadrao(StiPageOrientation parOrientacao, string parRodape)
        {
            //Creates a new StiReport instance. Also adds to the report one blank page by default.
            glfReport = new global::Stimulsoft.Report.StiReport();
            glfReport.ClearAllStates();
            //Remove pages to manualy add
            glfReport.Pages.Clear();
            //Set default measument unit MillimetersUnit
            glfReport.Unit = new StiMillimetersUnit();


            //ReportDataSource
            glfReport.Dictionary.Clear();



            //Creates Title of Report
            glfReport.ReportDescription = this.DescricaoRelatorio;
            //Define report name
            glfReport.ReportName = this.NomeRelatorio;


            // Styles are built only while the dictionary is still null; building them a second
            // time would throw, because Dictionary.Add rejects keys already present.
            if (this.glfStyles == null)
                //Creates Styles of Text
                this.mCreateStyles();



            this.prtOrientacao = parOrientacao;
            //Creates a blank page for the report and adds it on the pages collection
            StiPage StiPage = mGetNewStiPage();
            // Enabled is false, so this default page stays in the collection but is switched off.
            StiPage.Enabled = false;

            //Report pages collection can be accessed by the Pages property
            glfReport.Pages.Add(StiPage);
            //Building report pages colletion is optimal to use the report page constructor
            //You must specify any unique name of the page to add it into the report pages collection
            StiPage.Name = "PaginaPadrao_" + this.glfReport.Pages.Count.ToString() + 1;



            //Header
            StiPageHeaderBand StiHeader = new StiPageHeaderBand();
            //Adds the header to the report page
            StiPage.Components.Add(StiHeader);
            StiHeader.Name = "CabecalhoPagina";
            // ComponentStyle takes a style name, so the style must already be in glfReport.Styles;
            // that is why mCreateStyles runs earlier in this method.
            StiHeader.ComponentStyle = this.mGetStyleName(enuStiStyles.PageHeader);
            if (PreencheCabecalhoSomentePrimeiraPagina) StiHeader.PrintOn = StiPrintOnType.OnlyFirstPage;


            //Painel do cabecalho
            StiPanel StiPanelCabecalho = new StiPanel();
            // A 5-unit strip docked to the top of the header, in the millimetre unit set above; it
            // holds the page counter on the right and the date text on the left.
            StiHeader.Components.Add(StiPanelCabecalho);
            StiPanelCabecalho.Name = "PainelDireito";
            StiPanelCabecalho.ComponentStyle = this.mGetStyleName(enuStiStyles.PageHeader);
            StiPanelCabecalho.UseParentStyles = true;
            StiPanelCabecalho.DockStyle = StiDockStyle.Top;
            StiPanelCabecalho.Height = 5;


            //Page number
            StiText StiTxtPageNumber = new StiText();
            StiPanelCabecalho.Components.Add(StiTxtPageNumber);
            StiTxtPageNumber.Name = "QtdePaginas";
            StiTxtPageNumber.ComponentStyle = this.mGetStyleName(enuStiStyles.PageHeader);
            StiTxtPageNumber.UseParentStyles = true;
            // {PageNumber} and {TotalPageCount} are Stimulsoft expressions filled in when the
            // report renders, not when this text is built.
            StiTxtPageNumber.Text = "Página: {PageNumber} de {TotalPageCount}";
            StiTxtPageNumber.HorAlignment = StiTextHorAlignment.Right;
            StiTxtPageNumber.Height = 3;
            StiTxtPageNumber.Width = 30;
            // Docked right at width 30, while DataHora below docks left at the same width inside
            // the same panel.
            StiTxtPageNumber.DockStyle = StiDockStyle.Right;


            //Date Header
            StiText StiDataHora = new StiText();
            StiPanelCabecalho.Components.Add(StiDataHora);
            StiDataHora.Name = "DataHora";

            // DataHora turns parent styles off and takes its own Arial 7 font in place of the
            // PageHeader style.
            StiDataHora.UseParentStyles = false;
            StiDataHora.Font = new Font("Arial", 7);

            StiDataHora.HorAlignment = StiTextHorAlignment.Left;
            StiDataHora.Height = 3;
            StiDataHora.Width = 30;
            StiDataHora.DockStyle = StiDockStyle.Left;


            //Footer
            StiPageFooterBand StiFooter = new StiPageFooterBand();
            StiPage.Components.Add(StiFooter);
            StiFooter.Name = "RodapePagina";
            StiFooter.ComponentStyle = this.mGetStyleName(enuStiStyles.PageFooter);
            StiFooter.Height = 3;
            if (PreencheCabecalhoSomentePrimeiraPagina) StiFooter.PrintOn = StiPrintOnType.OnlyLastPage;


            StiPanel StiPanelRodape = new StiPanel();
            StiFooter.Components.Add(StiPanelRodape);
            StiPanelRodape.Name = "PainelBordaFooter";
            // A 1-unit panel docked at the top of the footer; its bottom border draws the line
            // above the footer text.
            StiPanelRodape.Border.Side = StiBorderSides.Bottom;
            StiPanelRodape.Border.Color = Color.Black;
            StiPanelRodape.Height = 1;
            StiPanelRodape.DockStyle = StiDockStyle.Top;




            global::Stimulsoft.Report.Components.StiText StiTxtVersao = new global::Stimulsoft.Report.Components.StiText();



            StiFooter.Components.Add(StiTxtVersao);
            StiTxtVersao.Name = "GARMETIX CP - Contabilidade Pública";
            // Reads the style of StiFooter.Parent, so it depends on the footer having been added
            // to the page earlier in this method.
            StiTxtVersao.ComponentStyle = StiFooter.Parent.ComponentStyle;
            StiTxtVersao.UseParentStyles = false;
            StiTxtVersao.CanGrow = true;
            // parRodape is used as is; Fill docking and CanGrow let the text take the footer space
            // left under the border panel and grow when it needs more.
            StiTxtVersao.Text = parRodape;
            StiTxtVersao.DockStyle = StiDockStyle.Fill;
            StiTxtVersao.HorAlignment = StiTextHorAlignment.Left;
            StiTxtVersao.Height = 2;

        }
        #endregion

        #region Metodos de Adição
        private DataSet fldDataSet;
        public void mAddTabela(DataTable parTabela)
        {
            // The table joins the shared data set; ADO.NET rejects a table that already belongs to
            // another DataSet or whose name is already in this one.
            this.fldDataSet.Tables.Add(parTabela);
        }

        public StiPage mGetNewStiPage()
        {
            // The page is bound to glfReport but not added to it; the caller must add it to
            // prtPages, as CriarPadrao does.
            StiPage Page = new StiPage(glfReport);


            Page.PaperSize = System.Drawing.Printing.PaperKind.A4;
            // Largura can only raise the height: for example, a value below the A4 height leaves
            // the page as PaperSize set it.
            if (this.Largura > Page.PageHeight)
                Page.PageHeight = this.Largura;

            Page.Orientation = this.prtOrientacao;

            Page.PrintOnPreviousPage = false;
            // The header and footer bands of the previous page are repeated on this page.
            Page.PrintHeadersFootersFromPreviousPage = true;
            Page.Margins = new StiMargins(10, 10, 10, 10);
            // Named from the page count before the page is added: with no pages the name is
            // "Pagina000", with twelve pages it is "Pagina012".
            Page.Name = "Pagina" + this.prtPages.Count.ToString("000");

            // LargeHeight with factor 4 makes the page's design area four times its normal height.
            Page.LargeHeight = true;
            Page.LargeHeightFactor = 4;
            return Page;
        }
        #endregion

        #region Estilos
        private void mCreateStyles()
        {

            // Order matters: several styles are clones of the one built just before them.
            // ReportSummary comes from Title, PageHeader from SubItemHeader and DataItem from
            // PageFooter, and each then overrides what differs.
            glfStyles = new Dictionary<enuStiStyles, StiStyle>();

            enuStiStyles enu;
            StiStyle Style = new StiStyle();
            Style.AllowUseBorderFormatting = true;
            Style.AllowUseBorderSides = true;
            Style.AllowUseBorderSidesFromLocation = false;
            Style.AllowUseBrush = true;
            Style.AllowUseFont = true;
            Style.AllowUseHorAlignment = true;
            Style.AllowUseImage = true;
            Style.AllowUseTextBrush = true;
            Style.AllowUseTextOptions = true;
            Style.AllowUseVertAlignment = true;


            enu = enuStiStyles.Title;
            Style = new StiStyle();
            Style.Name = enuStiStyles.Title.ToString();
            Style.Border.Color = Color.Transparent;
            Style.Font = new Font("Arial", 8, FontStyle.Bold);
            glfStyles.Add(enu, Style);



            enu = enuStiStyles.ReportSummary;
            // The clone keeps the Title settings, then the lines below replace font, alignment,
            // border and brush; its name is CollectionName and ReportSummary joined by an
            // underscore.
            Style = (StiStyle)Style.Clone();
            Style.Name = Style.CollectionName + "_" + enu.ToString();
            Style.Description = enu.ToString();
            Style.Font = new Font("Arial", 7, FontStyle.Bold);
            Style.VertAlignment = StiVertAlignment.Top;
            Style.Border.Topmost = true;
            Style.Border.Side = StiBorderSides.All;
            Style.Border.Color = Color.Transparent;
            Style.Brush = new StiSolidBrush(Color.Transparent);

            glfStyles.Add(enu, Style);



            enu = enuStiStyles.SubItemHeader;
            Style = new StiStyle();
            Style.Name = enuStiStyles.SubItemHeader.ToString();
            Style.Border.Side = StiBorderSides.Bottom;
            Style.Border.Style = StiPenStyle.Solid;
            Style.Border.Color = Color.Black;
            Style.Font = new Font("Arial", 6, FontStyle.Bold);
            glfStyles.Add(enu, Style);



            enu = enuStiStyles.PageHeader;
            // Cloned from SubItemHeader, so it keeps the solid pen style while the border colour
            // becomes transparent; the header band, its panel and the page counter all use this
            // style.
            Style = (StiStyle)Style.Clone();
            Style.Name = Style.CollectionName + "_" + enu.ToString();
            Style.Description = enu.ToString();
            Style.Font = new Font("Arial", 6, FontStyle.Regular);
            Style.HorAlignment = StiTextHorAlignment.Center;
            Style.Border.Topmost = true;
            Style.Border.Side = StiBorderSides.All;
            Style.Border.Color = Color.Transparent;
            Style.Brush = new StiSolidBrush(Color.Transparent);

            glfStyles.Add(enu, Style);


            enu = enuStiStyles.ColumnHeader;
            Style = new StiStyle();
            Style.Name = Style.CollectionName + "_ColumnHeader";
            Style.Description = enu.ToString();
            Style.AllowUseBorderSides = true;
            Style.Font = new Font("Arial", 6, FontStyle.Bold);
            Style.HorAlignment = StiTextHorAlignment.Center;
            Style.Border.Side = StiBorderSides.Bottom;
            Style.Border.Color = Color.Black;
            Style.Brush = new StiSolidBrush(Color.LightGray);
            glfStyles.Add(enu, Style);



            enu = enuStiStyles.SubItemHeaderNoBorder;
            Style = new StiStyle();
            Style.Name = enuStiStyles.SubItemHeaderNoBorder.ToString();
            Style.Font = new Font("Arial", 6, FontStyle.Bold);
            glfStyles.Add(enu, Style);



            enu = enuStiStyles.Standart;
            Style = new StiStyle();
            Style.Name = enuStiStyles.Standart.ToString();
            Style.Font = new Font("Arial", 6, FontStyle.Regular);
            // Standart draws only the left and right borders, combined as flags.
            Style.Border.Side = (StiBorderSides.Left | StiBorderSides.Right);
            glfStyles.Add(enu, Style);



            enu = enuStiStyles.PageFooter;
            Style = new StiStyle();
            Style.Name = Style.CollectionName + "_" + enu.ToString();
            Style.Description = enu.ToString();
            Style.AllowUseHorAlignment = true;
            Style.Font = new Font("Arial", 5, FontStyle.Bold);
            Style.HorAlignment = StiTextHorAlignment.Right;
            Style.Border.Side = StiBorderSides.None;
            Style.Border.Color = Color.Transparent;
            Style.Brush = new StiSolidBrush(Color.Transparent);
            glfStyles.Add(enu, Style);


            enu = enuStiStyles.DataItem;
            Style = (StiStyle)Style.Clone();
            Style.Name = Style.CollectionName + "_" + enu.ToString();
            Style.Description = enu.ToString();
            // DataItem is cloned from PageFooter and turns AllowUseHorAlignment off, so the style
            // no longer applies an alignment to components that use it.
            Style.AllowUseHorAlignment = false;
            Style.Font = new Font("Arial", 6, FontStyle.Regular);
            Style.HorAlignment = StiTextHorAlignment.Left;
            Style.Border.Topmost = true;
            Style.Border.Side = StiBorderSides.All;
            Style.Border.Color = Color.Transparent;
            Style.Brush = new StiSolidBrush(Color.Transparent);
            glfStyles.Add(enu, Style);



            //Cores Oddeven
            enu = enuStiStyles.DataOdd;
            // DataOdd and DataEven are both cloned from the stored DataItem, not from the last
            // Style value; apart from the name they differ only by brush, transparent for odd rows
            // and Gainsboro for even rows.
            Style = (StiStyle)this.glfStyles[enuStiStyles.DataItem].Clone();
            Style.Name = Style.CollectionName + "_" + enu.ToString() + "_ Style";
            Style.Description = enu.ToString();
            Style.Border.Topmost = true;
            Style.Border.Side = StiBorderSides.All;
            Style.Border.Color = Color.Transparent;
            Style.Brush = new StiSolidBrush(Color.Transparent);
            glfStyles.Add(enu, Style);



            enu = enuStiStyles.DataEven;
            Style = (StiStyle)this.glfStyles[enuStiStyles.DataItem].Clone();
            Style.Name = Style.CollectionName + "_" + enu.ToString() + " Style";
            Style.Description = enu.ToString();
            Style.Border.Topmost = true;
            Style.Border.Side = StiBorderSides.All;
            Style.Border.Color = Color.Transparent;
            Style.Brush = new StiSolidBrush(Color.Gainsboro);
            glfStyles.Add(enu, Style);



            // Each style is copied into glfReport.Styles here, which lets components refer to it
            // by name through ComponentStyle.
            foreach (enuStiStyles Chave in this.glfStyles.Keys)
            {

                this.glfReport.Styles.Add(this.glfStyles[Chave]);


            }

        }
        #endregion



        public StiReport mGetReport()
        {

            // Returns the live report, not a copy, so later changes made through this object still
            // reach it.
            return this.glfReport;

        }

        public string mGetStyleName(enuStiStyles parStyle)
        {

            // The lookup cannot miss after construction, because every enuStiStyles member has an
            // entry; KeyNotFoundException would come only from a missing key.
            return glfStyles[parStyle].Name;

        }

        public StiStyle mGetStyle(enuStiStyles parStyle)
        {

            // Returns the same StiStyle instance that was added to glfReport.Styles, so changing
            // it changes the report's style.
            return glfStyles[parStyle];

        }
    }
}
