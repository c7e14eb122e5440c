/*
 * Builds the layout of a Stimulsoft report. It asks a master object for pages and style names,
 * adds header, group, data and footer bands to those pages, and fills containers with row panels
 * and text cells bound to DataTable columns. prtRelatorioMaster must be set before any call that
 * creates pages or resolves styles, because those calls go through it. The usual order is: create
 * a page, add a band to it, add a row panel to the band, then add columns to the panel. Column
 * cells use expressions of the form {Table.Column}, with null handling and a number format for
 * numeric types, plus an error highlight when the table carries a COLUNASCOMERRO column.
 */
namespace GeradorStimulsoft.Stimulsoft.Core
{
    using System;
    using System.Data;
    using System.Drawing;

    using global::Stimulsoft.Base.Drawing;
    using global::Stimulsoft.Report;
    using global::Stimulsoft.Report.Components;
    using global::Stimulsoft.Report.Components.TextFormats;

    using GeradorStimulsoft.Estilos;

    public class cStiRelatorio
    {
        #region Constructors and Destructors

        public cStiRelatorio()
        {
        }

        #endregion

        #region Constantes

        private const int _tamanhoLinhaPadrao = 4;
        #endregion

        #region Properties and Indexers

        /// <summary>
        /// Supplies new pages, the page collection and the style names. If it is still null,
        /// mCriarPaginas and every method that resolves a style throw NullReferenceException.
        /// </summary>
        public cStiRelatorioMaster prtRelatorioMaster { get; set; }

        /// <summary>
        /// Read only when mAddHeaderBand runs, so changing it later does not affect header bands
        /// that already exist.
        /// </summary>
        public bool PreencheCabecalhoSomentePrimeiraPagina { get; set; }

        #endregion

        #region Methods

        public void mSetRelatorioMaster(cStiRelatorioMaster parRelatorioMaster)
        {
            prtRelatorioMaster = parRelatorioMaster;
        }

        /// <summary>
        /// The master creates the page and it is added to the master's prtPages, so it becomes part
        /// of the report. Callers then attach bands to the returned page. Being virtual, subclasses
        /// can replace how pages are produced.
        /// </summary>
        public virtual StiPage mCriarPaginas()
        {
            StiPage novaPagina = prtRelatorioMaster.mGetNewStiPage();
            prtRelatorioMaster.prtPages.Add(novaPagina);
            return novaPagina;
        }

        internal string mGetStyleName(cStiRelatorioMaster.enuStiStyles parStyle)
        {
            return prtRelatorioMaster.mGetStyleName(parStyle);
        }

        /// <summary>
        /// Starts at height 1 with CanGrow and CanShrink, so the final height follows the content.
        /// The flag selects one of two modes. If it is set, the header appears only on the first
        /// page and is skipped when empty. Otherwise it repeats on every page even when empty.
        /// </summary>
        public StiHeaderBand mAddHeaderBand(StiPage parPagina)
        {
            StiHeaderBand novaHeaderBand = new StiHeaderBand();
            parPagina.Components.Add(novaHeaderBand);
            novaHeaderBand.ComponentStyle = this.mGetStyleName(
                cStiRelatorioMaster.enuStiStyles.PageHeader);
            novaHeaderBand.Height = 1;
            novaHeaderBand.CanGrow = true;
            novaHeaderBand.CanShrink = true;
            if (this.PreencheCabecalhoSomentePrimeiraPagina)
            {
                novaHeaderBand.PrintIfEmpty = false;
                novaHeaderBand.PrintOnAllPages = false;
                novaHeaderBand.PrintOn = StiPrintOnType.OnlyFirstPage;
            }
            else
            {
                novaHeaderBand.PrintIfEmpty = true;
                novaHeaderBand.PrintOnAllPages = true;
            }
            return novaHeaderBand;
        }

        /// <summary>
        /// Uses the PageHeader style rather than a group style, and its own settings instead of the
        /// parent's. Groups are sorted in descending order and the header repeats on each page.
        /// </summary>
        public StiGroupHeaderBand mAddGroupHeaderBand(StiPage parPagina)
        {
            StiGroupHeaderBand novaGroupHeaderBand = new StiGroupHeaderBand();
            parPagina.Components.Add(novaGroupHeaderBand);
            novaGroupHeaderBand.ComponentStyle = this.mGetStyleName(
                cStiRelatorioMaster.enuStiStyles.PageHeader);
            novaGroupHeaderBand.UseParentStyles = false;
            novaGroupHeaderBand.PrintOnAllPages = true;
            novaGroupHeaderBand.SortDirection = StiGroupSortDirection.Descending;

            novaGroupHeaderBand.Condition = new StiGroupConditionExpression("Teste locGroupHeaderBand.Condition Teste");

            return novaGroupHeaderBand;
        }

        /// <summary>
        /// Binding is by name only. DataSourceName takes the table's TableName, and the DataTable
        /// object itself is not attached here. Rows alternate between the DataOdd and DataEven
        /// styles.
        /// </summary>
        public StiDataBand mAddDataBand(StiPage parPagina, DataTable parTabela)
        {
            StiDataBand novaDataBand = new StiDataBand();
            parPagina.Components.Add(novaDataBand);

            novaDataBand.OddStyle = mGetStyleName(cStiRelatorioMaster.enuStiStyles.DataOdd);
            novaDataBand.EvenStyle = mGetStyleName(cStiRelatorioMaster.enuStiStyles.DataEven);

            novaDataBand.DataSourceName = parTabela.TableName;
            return novaDataBand;
        }

        public StiGroupFooterBand mAddGroupFooterBand(StiPage parPagina)
        {
            StiGroupFooterBand novaFooterBand = new StiGroupFooterBand();
            parPagina.Components.Add(novaFooterBand);
            novaFooterBand.ComponentStyle = this.mGetStyleName(
                cStiRelatorioMaster.enuStiStyles.PageFooter);
            return novaFooterBand;
        }

        /// <summary>
        /// A thin footer, 0.2 high, that is neither repeated on every page nor printed when empty.
        /// </summary>
        public StiFooterBand mAddFooterBand(StiPage parPagina)
        {
            StiFooterBand novoFooterBand = new StiFooterBand();
            parPagina.Components.Add(novoFooterBand);
            novoFooterBand.ComponentStyle = this.mGetStyleName(
                cStiRelatorioMaster.enuStiStyles.PageFooter);
            novoFooterBand.Height = 0.2;
            novoFooterBand.PrintOnAllPages = false;
            novoFooterBand.PrintIfEmpty = false;
            return novoFooterBand;
        }

        
       private StiSolidBrush _corDeFundoPadrao=new StiSolidBrush(Color.Transparent);
        /// <summary>
        /// Convenience overload that formats the row with a fresh EstiloLinhaPadrao.
        /// </summary>
        public StiPanel mAddLinha(StiContainer parParent)
        {
           var estiloLinhaPadrao= new EstiloLinhaPadrao();

           return mAddLinha(parParent, estiloLinhaPadrao);
        }

        /// <summary>
        /// Copies alignment, height, font, borders, brush and docking from the style onto a new
        /// panel inside the given container. CanGrow lets the row expand to fit its cells, and
        /// CanShrink is off so it never goes below the style's height.
        /// </summary>
        public StiPanel mAddLinha(StiContainer parent, IEstiloLinha estilo)
        {
            var filho = new StiPanel();
            parent.Components.Add(filho);
            filho.UseParentStyles = true;
            filho.SetVertAlign(estilo.AlinhamentoVertical);
            filho.SetHorAlign(estilo.AlinhamentoHorizontal);
            filho.Height = estilo.Altura;
            filho.SetFont(estilo.Fonte);
            filho.Border.Side = estilo.LadosBorda;
            filho.Border.Color = estilo.CorBordas;
            filho.Brush = estilo.Brush;
            filho.DockStyle = estilo.DockStyle;
            filho.CanGrow = true;
            filho.CanShrink = false;
            parent.Height += parent.Height;
            return filho;
        }

        /// <summary>
        /// Base cell builder that the overloads taking an IEstiloColuna rely on. UseParentStyles is
        /// off so the style's font, brush and borders take effect. WordWrap together with CanGrow
        /// lets long text wrap onto more lines, up to the style's maximum line count.
        /// </summary>
        public StiText mAddColuna(StiPanel parLinha, IEstiloColuna parEstilo)
        {
            StiText novaCelula = new StiText();
            parLinha.Components.Add(novaCelula);

            novaCelula.UseParentStyles = false;
            novaCelula.Height = parEstilo.Altura;
            novaCelula.Width = parEstilo.Largura;

            novaCelula.DockStyle = parEstilo.DockStyle;
            novaCelula.MaxNumberOfLines = parEstilo.NumeroMaxLinhas;
            novaCelula.VertAlignment = parEstilo.AlinhamentoVertical;
            novaCelula.HorAlignment = parEstilo.AlinhamentoHorizontal;
            novaCelula.Border.Side = parEstilo.LadosBorda;
            novaCelula.Border.Color = parEstilo.CorBordas;
            novaCelula.CanGrow = true;
            novaCelula.WordWrap = true;
            novaCelula.Font = parEstilo.Fonte;
            novaCelula.Brush = parEstilo.Brush;
            novaCelula.PrintOn = parEstilo.ImprimirEm;
            return novaCelula;
        }
        /// <summary>
        /// The mask is applied first, but decimal, double, int and short columns replace it with
        /// their own number format, so parMascara only takes effect for other types. Passing null
        /// for parMascara throws on Trim.
        /// </summary>
        public StiText mAddColuna(StiPanel parLinha, DataColumn parDataColumn, IEstiloColuna parEstilo, string parMascara = "")
        {
            StiText novaCelula = mAddColuna(parLinha, parEstilo);
            DataTable locTabela = parDataColumn.Table;
            string locNomeColuna = string.Format("{0}.{1}", locTabela.TableName, parDataColumn.ColumnName.Trim());

            if (parMascara.Trim().Length > 0)
            {
                novaCelula.TextFormat = new StiCustomFormatService(parMascara);
            }
            
            // Worked example: a decimal column "Valor " in table "Pedidos" gets the text
            // {IIF(IsNull(Pedidos,"Valor"),String.Empty,Pedidos.Valor)}, which prints nothing for
            // null. Otherwise the value prints with two decimals, a comma as the decimal separator
            // and dots between groups of three.
            if (parDataColumn.DataType == typeof(decimal) || parDataColumn.DataType == typeof(double))
            {
                novaCelula.Text = string.Format("{{IIF(IsNull({0},\"{1}\"),String.Empty,{0}.{1})}}", locTabela.TableName,
                    parDataColumn.ColumnName.Trim());
                novaCelula.TextFormat = new StiNumberFormatService(1, ",", 2, ".", 3, true, false, "0,00");
            }
            else if (parDataColumn.DataType == typeof(int) || parDataColumn.DataType == typeof(short))
            {
                novaCelula.Text = string.Format("{{IIF(IsNull({0},\"{1}\"),String.Empty,{0}.{1})}}", locTabela.TableName,
                    parDataColumn.ColumnName.Trim());
                novaCelula.TextFormat = new StiNumberFormatService(1, "", 0, "", 0, false, false, "0");
            }
            else
            {
               // Other types, such as strings and dates, are bound directly as {Table.Column},
               // using the trimmed column name.
               novaCelula.Text = string.Format("{{{0}}}", locNomeColuna);
            }
            // Adds a highlight condition when the table has a COLUNASCOMERRO column. The cell
            // matches when that column's value contains the marker ###NAME###. For a column
            // "Valor" the marker is ###VALOR###.
            if (locTabela.Columns.Contains("COLUNASCOMERRO"))
            {
                var condicao = new StiCondition();
                condicao.Permissions = StiConditionPermissions.TextColor;
                condicao.BackColor = Color.Salmon;
                condicao.TextColor = Color.Black;
                condicao.Column = string.Format("{0}.{1}", locTabela.TableName,
                    "COLUNASCOMERRO".Trim());
                condicao.Condition = StiFilterCondition.Containing;
                condicao.Value1 = String.Format("###{0}###", parDataColumn.ColumnName.Trim().ToUpper());
                novaCelula.Conditions.Add(condicao);
            }
            return novaCelula;
        }
        /// <summary>
        /// Puts the given text or expression into a new cell as is, with no column binding and no
        /// format.
        /// </summary>
        public StiText mAddColuna(StiPanel parLinha, string parConteudo, IEstiloColuna parEstilo)
        {
            StiText novaCelula = mAddColuna(parLinha, parEstilo);
            novaCelula.Text = parConteudo;
            return novaCelula;
        }
        /// <summary>
        /// Delegates to the seven-argument overload with empty text and vertical centering, then
        /// sets the expression. For decimal and double columns, a non-empty parFormat set there is
        /// kept, and the default two-decimal format applies only when parFormat is empty. Int and
        /// short columns always get the integer format.
        /// </summary>
        public StiText mAddColuna(StiPanel parLinha, int parLargura, DataColumn parColuna, StiTextHorAlignment parHorAlign, string parFormat, cStiRelatorioMaster.enuStiStyles parEstilo)
        {
            DataTable locTabela = parColuna.Table;
            StiText novaCelula = mAddColuna(
                parLinha,
                parLargura,
                "",
                parHorAlign,
                StiVertAlignment.Center,
                parFormat,
                parEstilo);

            string locNomeColuna = string.Format("{0}.{1}", locTabela.TableName, parColuna.ColumnName.Trim());

            if (parColuna.DataType == typeof(decimal) || parColuna.DataType == typeof(double))
            {
                novaCelula.Text = string.Format("{{IIF(IsNull({0},\"{1}\"),String.Empty,{0}.{1})}}", locTabela.TableName, parColuna.ColumnName.Trim());
                if (parFormat.Length == 0)
                {
                    novaCelula.TextFormat = new StiNumberFormatService(1, ",", 2, ".", 3, true, false, "0,00");
                }
            }
            else if (parColuna.DataType == typeof(int) || parColuna.DataType == typeof(short))
            {
                novaCelula.Text = string.Format("{{IIF(IsNull({0},\"{1}\"),String.Empty,{0}.{1})}}", locTabela.TableName, parColuna.ColumnName.Trim());
                novaCelula.TextFormat = new StiNumberFormatService(1, "", 0, "", 0, false, false, "0");
            }
            else
            {
                 novaCelula.Text = string.Format("{{{0}}}", locNomeColuna);
            }
            // Unlike the IEstiloColuna overload, this marker keeps the column name's original
            // casing. For "Valor" the marker is ###Valor###.
            if (locTabela.Columns.Contains("COLUNASCOMERRO"))
            {
                var condicao = new StiCondition();
                condicao.Permissions = StiConditionPermissions.TextColor;
                condicao.BackColor = Color.Salmon;
                condicao.TextColor = Color.Black;
                condicao.Column = string.Format("{0}.{1}", locTabela.TableName,
                    "COLUNASCOMERRO".Trim().ToUpper());
                condicao.Condition = StiFilterCondition.Containing;
                condicao.Value1 = String.Format("###{0}###", parColuna.ColumnName.Trim());
                novaCelula.Conditions.Add(condicao);
            }
            return novaCelula;
        }
        /// <summary>
        /// Cells dock left, so each new cell sits to the right of the previous one by its width.
        /// Height starts at 0.1 and grows with the content, up to five lines. The appearance comes
        /// from the master's named style, and parFormat is wrapped in a custom format even when it
        /// is empty.
        /// </summary>
        public StiText mAddColuna(StiPanel parLinha, int parLargura, string parText, StiTextHorAlignment parHorAlign, StiVertAlignment parVertAlign, string parFormat, cStiRelatorioMaster.enuStiStyles parEstilo)
        {
            StiText novaCelula = new StiText();
            parLinha.Components.Add(novaCelula);

            novaCelula.UseParentStyles = false;
            novaCelula.Text = parText;
            novaCelula.Height = 0.1;
            novaCelula.Width = parLargura;
           
            novaCelula.DockStyle = StiDockStyle.Left;
            novaCelula.MaxNumberOfLines = 5;
            novaCelula.TextFormat = new StiCustomFormatService(parFormat);
            novaCelula.HorAlignment = parHorAlign;
            novaCelula.VertAlignment = parVertAlign;
            novaCelula.CanGrow = true;
            novaCelula.WordWrap = true;
            novaCelula.ComponentStyle = this.mGetStyleName(parEstilo);
            return novaCelula;
        }

        #endregion
    }
}
