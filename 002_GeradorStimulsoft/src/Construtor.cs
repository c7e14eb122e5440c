/*
 * Builds a Stimulsoft report layout step by step and then shows it in a viewer control. The
 * constructor creates a cStiRelatorioMaster from the page settings, links a cStiRelatorio to it
 * and creates a first page. Later band calls (header, group header, data, footer) all attach to
 * whichever page is current in _pagina. Line and column calls attach to panels the caller passes
 * in, and each delegates to cStiRelatorio. Exibir must come last: it registers the DataSet,
 * compiles and renders the master's StiReport, and hands it to the viewer.
 */
using GeradorStimulsoft.Dominio.Entidades;
using GeradorStimulsoft.Estilos;
using GeradorStimulsoft.Estilos.Enuns;
using GeradorStimulsoft.Stimulsoft.Core;
using Stimulsoft.Report;
using Stimulsoft.Report.Components;
using Stimulsoft.Report.Dictionary;
using Stimulsoft.Report.Units;
using Stimulsoft.Report.Viewer;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Data;
using Stimulsoft.Base.Drawing;

namespace GeradorStimulsoft
{
    /// <summary>
    /// Holds the report being built plus the current page and the most recently created bands;
    /// callers use the returned objects to add lines and columns.
    /// </summary>
    public class Construtor : IDisposable
    {
        #region ATRIBUTOS
        /// <summary>
        /// Owns the StiReport that Exibir compiles and renders.
        /// </summary>
        cStiRelatorioMaster _relatorioMestre;
        cStiRelatorio _relatorio;

        StiHeaderBand _locHeaderBand;
        StiGroupHeaderBand _locGroupHeaderBand;
        StiDataBand _locDataBand;
        /// <summary>
        /// Target page for every band-creating method; replaced by AdicionarPagina.
        /// </summary>
        StiPage _pagina;
        StiFooterBand _locFooterBand;
        #endregion

        #region CONSTRUTOR
        /// <summary>
        /// The Orientacao value is cast straight to StiPageOrientation, so its numeric values must
        /// match that enum's values.
        /// </summary>
        public Construtor(Orientacao parOrientacao, string parNomeRelatorio, string parDescricaoRelatorio, int parLargura, string parUsuario, bool parPreencheCabecalhoSomentePrimeiraPagina, string parRodape)
        {
            _relatorioMestre = new cStiRelatorioMaster((StiPageOrientation)parOrientacao, parNomeRelatorio, parDescricaoRelatorio, parLargura, parUsuario, parPreencheCabecalhoSomentePrimeiraPagina, parRodape);

            _relatorio = new cStiRelatorio();
            _relatorio.mSetRelatorioMaster(_relatorioMestre);
            _relatorio.PreencheCabecalhoSomentePrimeiraPagina = parPreencheCabecalhoSomentePrimeiraPagina;

            // A first page is created here so band methods have a target even if AdicionarPagina
            // is never called.
            _pagina = _relatorio.mCriarPaginas();
        }
        #endregion

        /// <summary>
        /// Bands created after this call go on the new page, while bands already created stay on
        /// the earlier page.
        /// </summary>
        public void AdicionarPagina()
        {
            _pagina = _relatorio.mCriarPaginas();
        }

        public StiHeaderBand CriarCabecalho()
        {
            // Each call overwrites _locHeaderBand, so the field only ever holds the latest header
            // band.
            _locHeaderBand = _relatorio.mAddHeaderBand(_pagina);
            return _locHeaderBand;
        }

        public StiGroupHeaderBand CriarCabecalhoGrupo()
        {
            _locGroupHeaderBand = _relatorio.mAddGroupHeaderBand(_pagina);
            return _locGroupHeaderBand;
        }

        public StiDataBand CriarCorpo(DataTable parTabela)
        {
            // The DataTable is handed to mAddDataBand together with the page, so the band is
            // created for that table.
            _locDataBand = _relatorio.mAddDataBand(_pagina, parTabela);
            return _locDataBand;
        }

        public StiFooterBand CriarTotalizacao()
        {
            _locFooterBand = _relatorio.mAddFooterBand(_pagina);
            return _locFooterBand;
        }

        /// <summary>
        /// Makes the same call as CriarTotalizacao: both add a footer band to the current page and
        /// overwrite _locFooterBand.
        /// </summary>
        public StiFooterBand CriarTextoUltimaPagina()
        {
            _locFooterBand = _relatorio.mAddFooterBand(_pagina);
            return _locFooterBand;
        }

        public StiText CriarColuna(StiPanel linha, string parConteudo, IEstiloColuna parEstilo)
        {
            return _relatorio.mAddColuna(linha, parConteudo, parEstilo);
        }

        public StiText CriarColuna(StiPanel parLinha, DataColumn parDataColumn, IEstiloColuna parEstilo)
        {
            // Uses an empty mask, so the column value is passed on without a format string.
            return _relatorio.mAddColuna(parLinha, parDataColumn, parEstilo, "");
        }

        public StiText CriarColuna(StiPanel parLinha, DataColumn parDataColumn, IEstiloColuna parEstilo, string parMascara)
        {
            return _relatorio.mAddColuna(parLinha, parDataColumn, parEstilo, parMascara);
        }

        /// <summary>
        /// Gives the same result as the overload above; only the argument order differs, with the
        /// mask before the style.
        /// </summary>
        public StiText CriarColuna(StiPanel parLinha, DataColumn parDataColumn, string mascara, IEstiloColuna parEstilo)
        {
            return _relatorio.mAddColuna(parLinha, parDataColumn, parEstilo, mascara);
        }

        public StiText CriarColunaCabecalho(StiPanel parLinha, string parConteudo, double parLargura, AlinhamentoHorizontal parAlinhamento)
        {
            // Builds a header column style from the given width and alignment, so callers don't
            // need to build an EstiloColunaCabecalho themselves.
            EstiloColunaCabecalho estilo = new EstiloColunaCabecalho(parLargura, parAlinhamento);
            return _relatorio.mAddColuna(parLinha, parConteudo, estilo);
        }

        /// <summary>
        /// Adds a group block to parLinha: a new child panel holding an optional caption spanning
        /// the group, then one header cell per column in the group.
        /// </summary>
        public void CriarColunaComAgrupamento(StiPanel parLinha, Agrupamento parAgrupamento)
        {
            // The height is read before CriarLinha and written back afterwards, so parLinha keeps
            // its height no matter what adding the child panel does to it.
            double altura = parLinha.Height;
            var newLine = this.CriarLinha(parLinha);
            parLinha.Height = altura;

            // Names the panel after its parent plus the child count, e.g. "Linha1_2" when Linha1
            // holds two components.
            newLine.Name = parLinha.Name + "_" + parLinha.Components.Count.ToString();
            // Left docking lays successive group panels side by side.
            newLine.DockStyle = StiDockStyle.Left;

            // The count includes the panel just added, so this runs only for the second child
            // panel; e.g. a parent of height 5 with a new panel of height 5 becomes 10, and later
            // groups add nothing.
            if (parLinha.Components.OfType<StiPanel>().Count() == 2)
            {
                parLinha.Height = parLinha.Height + newLine.Height;
            }

            // The caption spans the whole group: columns of width 20 and 30 give a caption of
            // width 50, centred and docked to the top above the cells.
            EstiloColunaCabecalho parEstilo = new EstiloColunaCabecalho(parAgrupamento.Colunas.Sum(c => c.Largura), AlinhamentoHorizontal.Centro);
            parEstilo.DockStyle = StiDockStyle.Top;
            // An empty description skips the caption, so only the column cells are added.
            if (parAgrupamento.Descricao != "")
            {
                CriarColuna(newLine, parAgrupamento.Descricao, parEstilo);
            }

            foreach (Coluna coluna in parAgrupamento.Colunas)
            {
                // Writes into the caller's Coluna style object, so every column in the group has
                // all borders set from here on.
                coluna.Estilo.LadosBorda = StiBorderSides.All;
                CriarColuna(newLine, coluna.Descricao, coluna.Estilo);
            }
        }

        public StiText CriarColunaDeDados(StiPanel parLinha, AlinhamentoHorizontal parAlinhamento, int parLargura, DataColumn parColuna, string parMascara = "")
        {
            // Always uses the standard style; the alignment enum is cast to StiTextHorAlignment,
            // so their values must line up.
            return _relatorio.mAddColuna(parLinha, parLargura, parColuna, (StiTextHorAlignment)parAlinhamento, parMascara, cStiRelatorioMaster.enuStiStyles.Standart);
        }

        public StiText CriarColunaDeDados(StiPanel parLinha, AlinhamentoHorizontal parAlinhamento, int parLargura, DataColumn parColuna, string parCondicao, string parMascara = "")
        {
            // Passes mAddColuna the same arguments as the overload above: standard style and the
            // given mask.
            return _relatorio.mAddColuna(parLinha, parLargura, parColuna, (StiTextHorAlignment)parAlinhamento, parMascara, cStiRelatorioMaster.enuStiStyles.Standart);
        }

        public StiPanel CriarLinha(StiContainer parContainer)
        {
            return _relatorio.mAddLinha(parContainer);
        }

        public StiPanel CriarLinha(StiContainer parLinha, IEstiloLinha parEstilo)
        {
            return _relatorio.mAddLinha(parLinha, parEstilo);
        }

        public StiPanel CriarLinhaCabecalho(StiContainer parContainer)
        {
            EstiloLinhaCabecalho parEstilo = new EstiloLinhaCabecalho();
            return _relatorio.mAddLinha(parContainer, parEstilo);
        }

        public StiText CriarTitulo(StiPanel parLinha, string parConteudo, EstiloColunaTitulo parEstiloColuna)
        {
            // Overrides any width the caller put on the style: 190 for portrait pages and 277 for
            // any other orientation.
            if (_relatorio.prtRelatorioMaster.prtOrientacao == StiPageOrientation.Portrait)
            {
                parEstiloColuna.Largura = 190;
            }
            else
            {
                parEstiloColuna.Largura = 277;
            }
            // Lets the title line shrink when its content needs less height.
            parLinha.CanShrink = true;
            return _relatorio.mAddColuna(parLinha, parConteudo, parEstiloColuna);
        }

        /// <summary>
        /// Maps a Mascara value to a .NET custom format string; unknown values give an empty
        /// string.
        /// </summary>
        private string MontaMascara(Dominio.Enums.Mascara parFormato)
        {
            switch (parFormato)
            {
                case Dominio.Enums.Mascara.Data:
                    return "dd/MM/yyyy";
                case Dominio.Enums.Mascara.Moeda:
                    // Formats 1234.5 as "1,234.50", with group and decimal separators taken from
                    // the current culture.
                    return "#,##0.00";
                case Dominio.Enums.Mascara.ContaContabil:
                    // The escaped dots are literal, so 123456789 becomes "1.2.3.4.5.67.89".
                    return @"0\.0\.0\.0\.0\.00\.00";
                default:
                    return "";
            }
        }

        /// <summary>
        /// Binds the DataSet to the finished layout, renders it and shows it in parControle, which
        /// must be a StiViewerControl or the cast throws InvalidCastException.
        /// </summary>
        public void Exibir(DataSet parDados, object parControle)
        {
            StiReport sReport = _relatorioMestre.mGetReport();
            // Clears the dictionary first so data registered on an earlier call does not remain;
            // Synchronize then builds the data sources from parDados.
            sReport.Dictionary.Clear();
            sReport.RegData(parDados);
            sReport.Dictionary.Synchronize();

            foreach (StiPage pag in sReport.Pages)
            {
                // Lets each page correct its components after the dictionary has been rebuilt and
                // before compiling.
                pag.Correct();
            }

            StiViewerControl cnt = (StiViewerControl)parControle;

            // Detaches whatever report the viewer is showing before the new one is compiled and
            // rendered.
            cnt.Report = null;

            sReport.Compile();
            sReport.Render(true);
            sReport.InvokeRefreshViewer();
            sReport.RecalculateRenderedPagesSegments();

            MemoryStream stream = new MemoryStream();
            sReport.Save(stream);

            stream.Flush();
            stream.Position = 0;

            cnt.Report = sReport;
            // Shows the rendered pages in continuous, multi-page mode.
            cnt.ShowViewModeContinuous = true;
            cnt.PageViewMode = StiPageViewMode.MultiplePages;
            cnt.Refresh();
        }

        /// <summary>
        /// Only drops references; nothing here releases the StiReport or the bands themselves.
        /// </summary>
        public void Dispose()
        {
            _relatorioMestre = null;
            _relatorio = null;
            _locHeaderBand = null;
            _locDataBand = null;
            _pagina = null;
        }
    }
}
