/*
 * Windows Forms screen for browsing the eSocial_fila queue table of eSocial events. The
 * constructor fills the layout, status and group combos and resets the filters, and the Shown
 * handler runs the first load. Each refresh builds a WHERE clause from the filter controls, loads
 * rows with Dapper, recounts the four dashboard counters and binds the grid. Grid clicks open the
 * event XML or its status in the electronic communicator, and Ctrl+Shift+R regenerates the
 * selected event. A link walks all processed events, asks the communicator for their incidents,
 * and marks events whose incident text is in a certificate-error table.
 */
using ExtratorAtualizador;
using Dapper;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.Extrator.BLL;
using GARMETIX.eSocial.Extrator.Properties;
using GARMETIX.eSocial.eSocialFila;
using GARMETIX.eSocial.eSocialFila.Operacoes.Fila;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;


using NLog;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using VBLibrary;

namespace GARMETIX.eSocial.Extrator.Forms
{
    public partial class FrmEventosExtrator : System.Windows.Forms.Form
    {
        /// <summary>
        /// Caminho do Arquivo de Help
        /// </summary>
        private const string HelpFilePath = "Modulo_eSocial.chm";

        /// <summary>
        /// Id do Tópico de Help
        /// </summary>
        private const string HelpContextID = "967000";

        /// <summary>
        /// Shared NLog logger; CarregarDados, TrataErroCertificado and SetaErroCertificado write
        /// caught exceptions to it before handling or rethrowing them.
        /// </summary>
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();
        /// <summary>
        ///     Instância de APIComunicador que representa o comunicador eletrônico
        /// </summary>
        private APIComunicador _apiComunicador { get; set; } = null;

        /// <summary>
        /// Static, so it is shared across instances of this form; linkVerificaErrosCertificado
        /// creates a new validator each time it runs and stores it here before checking the
        /// communicator version.
        /// </summary>
        public static ValidacaoCompatibilidadeVersoes ValidadorCompatibilidadeDeVersoes { get; set; } = null;

        /// <summary>
        /// Lazily created communicator client: the first read calls the factory and caches the
        /// result in _apiComunicador, and later reads reuse it; TrataErroCertificado overwrites the
        /// backing field directly, so after a certificate check this getter returns that newer
        /// instance.
        /// </summary>
        protected APIComunicador apiComunicador
        {
            get
            {
                if (_apiComunicador == null)
                {
                    _apiComunicador = APIComunicacaoEletronicaFactory.Criar();
                }

                return _apiComunicador;
            }
            private set
            {
                _apiComunicador = value;
            }
        }

        /// <summary>
        /// Extractor connection set, assigned once in the constructor and used by CarregarDados and
        /// SetaErroCertificado to open a fresh connection per query.
        /// </summary>
        private readonly GARMETIX.GP.AcessoDados.ConnFactory.IConexoesExtrator ConexaoExtrator;
        /// <summary>
        /// Queue operations object used for event regeneration, status updates by id and the final
        /// certificate-error registration step; operacoesFilaBase is declared alongside it but is
        /// not assigned in this class.
        /// </summary>
        private GARMETIX.eSocial.eSocialFila.Operacoes.Fila.OperacoesFilaGP operacoesFilaGP;
        private GARMETIX.eSocial.eSocialFila.Operacoes.Fila.OperacoesFilaBase operacoesFilaBase;

        /// <summary>
        /// Queue DAO bound to the extractor database when the form is constructed; only the
        /// certificate check uses it, to fetch the processed events to verify.
        /// </summary>
        private DAOFila repoFila = new DAOFila(ConnectionFactory.ConexoesExtrator.BancoExtrator);

        /// <summary>
        /// Order matters: InitializeComponent must create the controls first, and the three combo
        /// builders must give each combo its items before CarregarFiltro sets SelectedIndex to 0,
        /// which would throw on a combo with no items.
        /// </summary>
        public FrmEventosExtrator()
        {
            try
            {
                InitializeComponent();
                ConexaoExtrator = ConnectionFactory.ConexoesExtrator;
                operacoesFilaGP = new OperacoesFilaGP();
                MontaCbGrupoArquivos();
                MontaCbLeiaute();
                MontarCbStatus();
                CarregarFiltro();
            }
            catch (Exception)
            {
                // The catch only rethrows, so a failure in any setup step reaches whoever is
                // creating the form.
                throw;
            }
        }

        /// <summary>
        /// Refresh button: the grid is reloaded only when ValidarFiltros accepts the CPF and both
        /// typed dates; otherwise the user has already seen a message and nothing changes.
        /// </summary>
        public void btAtualizar_Click(System.Object sender, System.EventArgs e)
        {
            if (ValidarFiltros())
            {
                AtualizarGrid();
            }
        }

        /// <summary>
        /// Full refresh path, also called from the Shown handler, the clear button and the
        /// certificate check: filter SQL and its parameters, query, dashboard counters, grid
        /// binding.
        /// </summary>
        public void AtualizarGrid()
        {
            // The same DynamicParameters instance is filled by MontarFiltroSQL and then passed to
            // CarregarDados, so the @names in the filter text and the parameter values stay
            // paired.
            DynamicParameters parametros = new DynamicParameters();
            var lstEventos = CarregarDados(MontarFiltroSQL(parametros), parametros);

            AtualizarDashboard(lstEventos);

            // Both branches bind the list, so an empty result or a null from a failed query also
            // clears the grid; only the message box differs.
            if (lstEventos != null && lstEventos.Count > 0)
            {
                this.gridEventos.AutoGenerateColumns = false;
                this.gridEventos.DataSource = lstEventos;
            }
            else
            {
                this.gridEventos.AutoGenerateColumns = false;
                this.gridEventos.DataSource = lstEventos;
                MessageBox.Show("Não há dados a serem exibidos.");
            }
        }

        /// <summary>
        /// Returns false after showing a message for the first invalid field; empty fields are
        /// accepted, so a blank CPF or date adds no condition later.
        /// </summary>
        bool ValidarFiltros()
        {
            // Only a trimmed length from 1 to 10 is rejected; 11 or more characters pass, and no
            // digit check is made.
            if ((tCPF.Text.Trim().Length > 0) && (tCPF.Text.Trim().Length < 11))
            {
                MessageBox.Show("CPF inválido.");
                return false;
            }

            // A typed start date must parse with the current culture and not fall before
            // 1900-01-01; the same two checks are repeated below for the end date.
            if (!string.IsNullOrEmpty(smDtDe.Text.Trim()))
            {
                DateTime data = DateTime.MinValue;
                if (!DateTime.TryParse(smDtDe.Text.Trim(), out data))
                {
                    MessageBox.Show("Data início período inválida.");
                    return false;
                }
                else
                {
                    if (data < new DateTime(1900, 1, 1))
                    {
                        MessageBox.Show("Data início período inválida.");
                        return false;
                    }
                }
            }

            if (!string.IsNullOrEmpty(smDtAte.Text.Trim()))
            {
                DateTime data = DateTime.MinValue;
                if (!DateTime.TryParse(smDtAte.Text.Trim(), out data))
                {
                    MessageBox.Show("Data término período inválida.");
                    return false;
                }
                else
                {
                    if (data < new DateTime(1900, 1, 1))
                    {
                        MessageBox.Show("Data término período inválida.");
                        return false;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Clear button: resets every filter to its default and reloads at once, without running
        /// ValidarFiltros, since the defaults are the current month and blank fields.
        /// </summary>
        private void btLimpar_Click(System.Object sender, System.EventArgs e)
        {
            CarregarFiltro();
            AtualizarGrid();
        }
        /// <summary>
        /// Default filter: from the first day of the current month up to now, all text fields blank
        /// and every combo on its index-0 blank entry, which MontarFiltroSQL treats as no
        /// condition.
        /// </summary>
        private void CarregarFiltro()
        {
            DateTime hj = DateTime.Now;

            // The pickers and the masked fields are both set because they are kept in step by the
            // change handlers below; either one alone would trigger that sync anyway.
            dtDe.Value = new DateTime(hj.Year, hj.Month, 1);
            dtAte.Value = hj;
            smDtDe.Text = (new DateTime(hj.Year, hj.Month, 1)).ToString();
            smDtAte.Text = hj.ToString();
            tEmpregador.Text = "";
            tCPF.Text = "";
            // SelectedIndex 0 needs each combo's data source to be bound already, which the
            // constructor order provides.
            cbLeiaute.SelectedIndex = 0;
            tChave.Text = "";
            tXML.Text = "";
            tIdentificador.Text = "";
            cbStatus.SelectedIndex = 0;
            cbGrupoArquivos.SelectedIndex = 0;
        }

        private string MontarFiltroSQL(DynamicParameters parametros)
        {
            string filtro = "";

            // The start date is sent as the masked field's text and converted in SQL with style
            // 103, which reads dd/mm/yyyy.
            if (smDtDe.Text.Trim() != "")
            {
                filtro = filtro + " dt_inclusao >= convert(datetime, @dtDe, 103) ";
                parametros.Add("dtDe", smDtDe.Text);
            }

            // The end bound uses the picker value plus one day, so for end day D the condition is
            // dt_inclusao <= D+1 at midnight and every event on day D is included.
            if (smDtAte.Text.Trim() != "")
            {
                DateTime data = this.dtAte.Value;
                data = data.AddDays(1);
                // This date is written into the SQL text, not passed as a parameter, so its
                // short-date form under the current culture must be in the dd/mm/yyyy order that
                // style 103 expects.
                filtro = filtro + " AND dt_inclusao <= convert(datetime, '" + data.ToShortDateString() + "', 103) ";
            }

            if (tEmpregador.Text.Trim() != "")
            {
                filtro = filtro + " AND nr_inscricao = @nrInscricao ";
                parametros.Add("nrInscricao", tEmpregador.Text);
            }

            // The CPF is matched inside the stored XML as the full content of a cpfTrab or
            // cpfBenef element, so 12345678901 matches <cpfTrab>12345678901</cpfTrab> but not a
            // longer number containing it.
            if (tCPF.Text.Trim() != "")
            {
                filtro = filtro + " AND (xml_evento  like @cpfTrab OR xml_evento  like @cpfBenef)";
                parametros.Add("cpfTrab", "%<cpfTrab>" + tCPF.Text + "</cpfTrab>%");
                parametros.Add("cpfBenef", "%<cpfBenef>" + tCPF.Text + "</cpfBenef>%");
            }

            // Key and XML text filters are substring matches: the value is wrapped in % wildcards
            // before being bound.
            if (tChave.Text.Trim() != "")
            {
                filtro = filtro + " AND chave_evento  like @chave  ";
                parametros.Add("chave", "%" + tChave.Text + "%");
            }

            if (tXML.Text.Trim() != "")
            {
                filtro = filtro + " AND xml_evento  like @xml  ";
                parametros.Add("xml", "%" + tXML.Text + "%");
            }

            if (tIdentificador.Text.Trim() != "")
            {
                filtro = filtro + " AND id_xml_evento  = @idXml ";
                parametros.Add("idXml", tIdentificador.Text);
            }

            // Index 0 is the blank entry, so only a real layout choice filters; its SelectedValue
            // is the itemBanco code such as S2200, written into the SQL inside quotes.
            if (cbLeiaute.SelectedIndex > 0)
            {
                filtro = filtro + " AND nm_evento  = '" + cbLeiaute.SelectedValue + "'  ";
            }

            // The status value is the numeric itemBanco string from MontarCbStatus, for example
            // "6" for Agendado, appended unquoted.
            if (cbStatus.SelectedIndex > 0)
            {
                filtro = filtro + " AND status  = " + cbStatus.SelectedValue;
            }

            // Index 1 is the table-event group and index 2 the non-periodic group, matching the
            // order of items in MontaCbGrupoArquivos; each maps to a fixed IN list of layout
            // codes.
            if (cbGrupoArquivos.SelectedIndex > 0)
            {
                string str = "";

                if (cbGrupoArquivos.SelectedIndex == 1)
                {
                    str = "('S1000', 'S1005', 'S1010', 'S1020', 'S1030', 'S1035', 'S1040', 'S1050', 'S1060', 'S1070')";
                }

                else if (cbGrupoArquivos.SelectedIndex == 2)
                {
                    str = "('S2200', 'S2205', 'S2206', 'S2230', 'S2231', 'S2250', 'S2298', 'S2299', 'S2300', 'S2306', 'S2399'," +
                                            "'S2400', 'S2405', 'S2406', 'S3000')";
                }

                filtro = filtro + " AND nm_evento in " + str;
            }

            // When the start-date condition is absent, the first appended condition begins with "
            // AND "; removing those five characters leaves a valid clause.
            if (filtro.StartsWith(" AND "))
            {
                filtro = filtro.Substring(5);
            }

            if (filtro != "")
            {
                filtro = " where " + filtro;
            }

            return filtro;
        }

        /// <summary>
        /// Each item carries the database code in itemBanco (used by the SQL filter) and a
        /// hyphenated label in itemDisplay; the leading empty item means no layout filter.
        /// </summary>
        private void MontaCbLeiaute()
        {
            List<CbObjeto> lst = new List<CbObjeto>() {
                new CbObjeto() { itemBanco = "", itemDisplay = "" },
                new CbObjeto() { itemBanco = "S1000", itemDisplay = "S-1000" },
                new CbObjeto() { itemBanco = "S1005", itemDisplay = "S-1005" },
                new CbObjeto() { itemBanco = "S1010", itemDisplay = "S-1010" },
                new CbObjeto() { itemBanco = "S1020", itemDisplay = "S-1020" },
                new CbObjeto() { itemBanco = "S1070", itemDisplay = "S-1070" },
                new CbObjeto() { itemBanco = "S2200", itemDisplay = "S-2200" },
                new CbObjeto() { itemBanco = "S2205", itemDisplay = "S-2205" },
                new CbObjeto() { itemBanco = "S2206", itemDisplay = "S-2206" },
                new CbObjeto() { itemBanco = "S2230", itemDisplay = "S-2230" },
                new CbObjeto() { itemBanco = "S2231", itemDisplay = "S-2231" },
                new CbObjeto() { itemBanco = "S2298", itemDisplay = "S-2298" },
                new CbObjeto() { itemBanco = "S2299", itemDisplay = "S-2299" },
                new CbObjeto() { itemBanco = "S2300", itemDisplay = "S-2300" },
                new CbObjeto() { itemBanco = "S2306", itemDisplay = "S-2306" },
                new CbObjeto() { itemBanco = "S2399", itemDisplay = "S-2399" },
                new CbObjeto() { itemBanco = "S2400", itemDisplay = "S-2400" },
                new CbObjeto() { itemBanco = "S2405", itemDisplay = "S-2405" },
                new CbObjeto() { itemBanco = "S2406", itemDisplay = "S-2406" },
                new CbObjeto() { itemBanco = "S3000", itemDisplay = "S-3000" },
            };

            this.cbLeiaute.DisplayMember = "itemDisplay";
            this.cbLeiaute.ValueMember = "itemBanco";
            this.cbLeiaute.DataSource = lst;
        }

        /// <summary>
        /// itemBanco holds the numeric status code compared with the status column; the codes jump
        /// from 8 to 10, and the empty first item means no status filter.
        /// </summary>
        private void MontarCbStatus()
        {
            List<CbObjeto> lst = new List<CbObjeto>() {
                new CbObjeto() { itemBanco = "", itemDisplay = "" },
                new CbObjeto() { itemDisplay = "Pendente", itemBanco = "0" },
                new CbObjeto() { itemDisplay = "Processando", itemBanco = "1" },
                new CbObjeto() { itemDisplay = "Processado", itemBanco = "2" },
                new CbObjeto() { itemDisplay = "Falha", itemBanco = "3" },
                new CbObjeto() { itemDisplay = "Exclusão Ignorada", itemBanco = "4" },
                new CbObjeto() { itemDisplay = "Regerado", itemBanco = "5" },
                new CbObjeto() { itemDisplay = "Agendado", itemBanco = "6" },
                new CbObjeto() { itemDisplay = "Exclusão Efetivada", itemBanco = "7" },
                new CbObjeto() { itemDisplay = "Obsoleto", itemBanco = "8" },
                new CbObjeto() { itemDisplay = "Erro Certificado", itemBanco = "10" },
            };

            this.cbStatus.DisplayMember = "itemDisplay";
            this.cbStatus.ValueMember = "itemBanco";
            this.cbStatus.DataSource = lst;
        }

        /// <summary>
        /// Only the list position matters to MontarFiltroSQL: item 1 selects the table-event codes
        /// and item 2 the non-periodic codes, whatever their itemBanco values.
        /// </summary>
        private void MontaCbGrupoArquivos()
        {
            List<CbObjeto> lst = new List<CbObjeto>() {
                new CbObjeto() { itemBanco = "", itemDisplay = "" },
                new CbObjeto() { itemDisplay = "Eventos de Tabelas", itemBanco = "0" },
                new CbObjeto() { itemDisplay = "Eventos Não Periódicos", itemBanco = "1" }
            };

            this.cbGrupoArquivos.DisplayMember = "itemDisplay";
            this.cbGrupoArquivos.ValueMember = "itemBanco";
            this.cbGrupoArquivos.DataSource = lst;
        }

        /// <summary>
        /// Reformats the selected row's XML with indentation before showing it in the viewer form,
        /// by loading it into an XmlDocument and saving it back through an indenting writer.
        /// </summary>
        private void gridEventos_CellContentDoubleClick(object sender, System.Windows.Forms.DataGridViewCellEventArgs e)
        {
            var evento = (GARMETIX.eSocial.Model.EventoNaFila)gridEventos.CurrentRow.DataBoundItem;
            var xmlDoc = evento.Xml_Evento;

            XmlDocument doc = new XmlDocument();
            // With no resolver set, the document does not fetch external DTDs or entities while
            // loading the stored XML.
            doc.XmlResolver = null;
            doc.Load(new StringReader(xmlDoc));

            StringBuilder sb = new StringBuilder();

            // Disposing the writer flushes it, so sb holds the complete indented text only after
            // this block ends.
            using (XmlTextWriter xw = new XmlTextWriter(new StringWriter(sb)))
            {
                xw.Formatting = System.Xml.Formatting.Indented;
                doc.Save(xw);
            }

            FrmVisualizadorXml x = new FrmVisualizadorXml(sb.ToString());
            x.Show(0, null);
        }

        /// <summary>
        /// Asks for a file name and, if confirmed, parses the selected row's XML and saves it
        /// there; the XML is parsed only after the dialog returns OK.
        /// </summary>
        private void contextMenuStrip1_ItemClicked(object sender, System.Windows.Forms.ToolStripItemClickedEventArgs e)
        {
            SaveFileDialog savefile = new SaveFileDialog();
            savefile.Filter = "XML files (*.xml)|*.xml";
            var evento = (GARMETIX.eSocial.Model.EventoNaFila)gridEventos.CurrentRow.DataBoundItem;
            string xmlDoc = evento.Xml_Evento;
            if (savefile.ShowDialog() == DialogResult.OK)
            {
                XmlDocument doc = new XmlDocument();
                doc.XmlResolver = null;
                doc.Load(new StringReader(xmlDoc));
                doc.Save(savefile.FileName);
            }
        }

        /// <summary>
        /// Fills the four dashboard counters from the loaded list; a null list (failed query)
        /// resets them to 00.
        /// </summary>
        private void AtualizarDashboard(List<EventoNaFila> lstEventos)
        {
            if (lstEventos != null)
            {
                int qtdProcessando = lstEventos.Where(e => e.Status == GARMETIX.eSocial.Layouts.StatusEventoFilaESocial.Processando).Count();
                int qtdAgendado = lstEventos.Where(e => e.Status == GARMETIX.eSocial.Layouts.StatusEventoFilaESocial.EventoAgendado).Count();
                // The Pendente counter groups three statuses: pending, failed and certificate
                // error.
                int qtdPendente = lstEventos.Where(e => e.Status == GARMETIX.eSocial.Layouts.StatusEventoFilaESocial.ProcessamentoPendente || e.Status == GARMETIX.eSocial.Layouts.StatusEventoFilaESocial.Falha || e.Status == GARMETIX.eSocial.Layouts.StatusEventoFilaESocial.ErroCerrtificado).Count();
                // The Processado counter groups completed sends and effective exclusions; statuses
                // such as ignored exclusion, regenerated or obsolete are not counted in any tile.
                int qtdProcessado = lstEventos.Where(e => e.Status == GARMETIX.eSocial.Layouts.StatusEventoFilaESocial.EnvioConcluido || e.Status == GARMETIX.eSocial.Layouts.StatusEventoFilaESocial.ExclusaoEfetivada).Count();

                // The "00" format pads to at least two digits: 7 shows as 07 and 123 as 123.
                lProcessado.Text = string.Format("{0:00}", qtdProcessado);
                lAgendado.Text = string.Format("{0:00}", qtdAgendado);
                lProcessando.Text = string.Format("{0:00}", qtdProcessando);
                lPendente.Text = string.Format("{0:00}", qtdPendente);
            }
            else
            {
                lProcessado.Text = "00";
                lAgendado.Text = "00";
                lProcessando.Text = "00";
                lPendente.Text = "00";
            }
        }

        /// <summary>
        /// Opens the configured communicator address with "/eSocialMonitor" appended in the default
        /// browser, or shows a message when the parameter is empty.
        /// </summary>
        private void btAcessarComunicador_Click(System.Object sender, System.EventArgs e)
        {
            var urlComunicador = ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.URLEndpointComunicador);
            if (urlComunicador != string.Empty)
            {
                Process.Start(urlComunicador + "/eSocialMonitor");
            }
            else
            {
                MessageBox.Show("Acesso ao Comunicador não configurado.");
            }
        }

        /// <summary>
        /// Runs once the form is first displayed: each picker is moved to the left edge of its
        /// masked field so its dropdown opens under that field, then the grid is loaded with the
        /// default filter.
        /// </summary>
        private void FEventosExtrator_Shown(object sender, System.EventArgs e)
        {
            dtDe.Left = smDtDe.Location.X;
            dtAte.Left = smDtAte.Location.X;

            AtualizarGrid();

        }

        /// <summary>
        /// The masked field's button focuses the matching picker and sends Alt+Down, the keystroke
        /// that opens a DateTimePicker calendar.
        /// </summary>
        private void smDtDe_ButtonClick()
        {
            dtDe.Select();
            SendKeys.Send("%{DOWN}");
        }

        /// <summary>
        /// Copies a typed start date into the picker only when it parses and is after 1900-01-01,
        /// so partial or out-of-range input leaves the picker unchanged.
        /// </summary>
        private void smDtDe_Change()
        {
            if (!string.IsNullOrEmpty(smDtDe.Text.Trim()))
            {
                DateTime data = DateTime.MinValue;
                if (DateTime.TryParse(smDtDe.Text.Trim(), out data))
                {
                    // Setting the picker here raises DtDe_ValueChanged when the value differs,
                    // which writes the picker value back to the masked field; the picker raises
                    // that event only on a real change, so the round trip settles.
                    if (data > new DateTime(1900, 1, 1))
                    {
                        dtDe.Text = smDtDe.Text;
                    }
                }
            }
        }

        /// <summary>
        /// Picker to masked field direction of the sync: the full date-time string of the chosen
        /// value replaces the field text and focus returns to the field.
        /// </summary>
        private void DtDe_ValueChanged(object sender, EventArgs e)
        {
            smDtDe.Text = ((DateTimePicker)sender).Value.ToString();
            smDtDe.Focus();
        }

        /// <summary>
        /// Same as smDtDe_ButtonClick, for the end-date picker.
        /// </summary>
        private void smDtAte_ButtonClick()
        {
            dtAte.Select();
            SendKeys.Send("%{DOWN}");
        }

        /// <summary>
        /// Same rule as smDtDe_Change for the end date: only a parsed date after 1900-01-01 is
        /// pushed to the picker.
        /// </summary>
        private void smDtAte_Change()
        {
            if (!string.IsNullOrEmpty(smDtAte.Text.Trim()))
            {
                DateTime data = DateTime.MinValue;
                if (DateTime.TryParse(smDtAte.Text.Trim(), out data))
                {
                    if (data > new DateTime(1900, 1, 1))
                    {
                        dtAte.Text = smDtAte.Text;
                    }
                }
            }
        }

        /// <summary>
        /// Writes the chosen end date back to its masked field; MontarFiltroSQL, however, reads the
        /// end bound from this picker's Value.
        /// </summary>
        private void DtAte_ValueChanged(object sender, EventArgs e)
        {
            smDtAte.Text = ((DateTimePicker)sender).Value.ToString();
            smDtAte.Focus();
        }

        /// <summary>
        /// Hidden shortcut: Ctrl+Shift+R on the grid regenerates the selected event from its key.
        /// </summary>
        private void gridEventos_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
        {

            if (e.KeyData == (Keys.R | Keys.Shift | Keys.Control))
            {
                var eventoSelecionado = (GARMETIX.eSocial.Model.EventoNaFila)gridEventos.CurrentRow.DataBoundItem;
                GARMETIX.eSocial.eSocialFila.Operacoes.Fila.OperacoesFilaGP oFila = new GARMETIX.eSocial.eSocialFila.Operacoes.Fila.OperacoesFilaGP();
                var eventoFila = oFila.daoFila.ObterPorId(eventoSelecionado.ID);
                // The current status is read from the database copy before it is changed, so it
                // can be put back if regeneration fails.
                var statusOriginal = eventoFila.Status;
                // The event is marked regenerated before the work runs; on success that status
                // stays, on failure the branch below restores the saved one.
                oFila.daoFila.UpdateStatus(eventoFila, GARMETIX.eSocial.Layouts.StatusEventoFilaESocial.EventoRegerado);
                if (RegerarEventoConformeChave(eventoSelecionado))
                {
                    MessageBox.Show("Evento Regerado com sucesso!");
                }
                else
                {
                    oFila.daoFila.UpdateStatus(eventoFila, statusOriginal);
                    MessageBox.Show("Não foi possível regerar o evento, verifique o log");
                }
            }
        }

        /// <summary>
        /// Thin pass-through to the queue operations object; the result decides which message the
        /// shortcut handler shows.
        /// </summary>
        public bool RegerarEventoConformeChave(GARMETIX.eSocial.Model.EventoNaFila eventoSelecionado)
        {
            return operacoesFilaGP.RegerarEventoConformeChave(eventoSelecionado);
        }
        /// <summary>
        /// Opens the tenant page of the electronic communicator, building and storing its address
        /// first when the stored one is blank or does not contain the NomrProdutoEsocial constant.
        /// </summary>
        private void linkLabel1_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
        {
            try
            {
                string endpointTenantAtual = ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.EndpointTenantEntidade);
                if (string.IsNullOrWhiteSpace(endpointTenantAtual) || !endpointTenantAtual.Contains(ParametrosESocialExtrator.ConstantesChavesParametros.NomrProdutoEsocial))
                {
                    // Takes the first GP connection that is not flagged IsGPG; First throws if
                    // none exists, which the catch below turns into the configuration message.
                    var conexaoAtual = ConnectionFactory.ConexoesGP.Conexoes.ToList().Where(cn => !cn.IsGPG).First();

                    EmpresaAgrupadora empresaAgrupadora = new DAOEmpresaAgrupadora(ConnectionFactory.ConexoesGP)
                        .ObterDadosEmpresaAgrupadoraAtravesEmpresaAtual(conexaoAtual.CodigoEmpresa);
                    string cnpj = "";
                    // A grouping company code above zero means the CNPJ comes from that grouping
                    // company; otherwise the current connection's company is used.
                    if (empresaAgrupadora.cdEmpresaAgrupadora > 0)
                    {
                        cnpj = BuscaEmpregadorCNPJ(empresaAgrupadora.cdEmpresaAgrupadora);
                    }
                    else
                    {
                        cnpj = BuscaEmpregadorCNPJ(conexaoAtual.CodigoEmpresa);
                    }
                    // The URL is built from the CNPJ and saved as the tenant parameter, so later
                    // clicks skip this block as long as the stored value passes the check above.
                    var ulrEndpoint = APIComunicacaoEletronicaFactory.Criar().MontaURLComunicacao(cnpj);
                    ParametrosESocialExtrator.AdicionarOuAlterar(ParametrosESocialExtrator.ConstantesChavesParametros.EndpointTenantEntidade, ulrEndpoint);
                }

                // Read again so both paths, stored or just built, end with the same value.
                var endpointTenant = ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.EndpointTenantEntidade);

                if (endpointTenant != string.Empty)
                {
                    Process.Start(endpointTenant);
                }
                else
                {
                    throw new Exception("Não foi possível montar a URL de Endpoint do Tenant.");
                }
            }
            catch (Exception)
            {
                // Any failure in this handler, including the explicit throw for an empty URL, ends
                // here with the same message.
                MessageBox.Show("Acesso ao Comunicador não configurado. \n Salve os parâmetros do eSocial e tente novamente");
            }
        }

        /// <summary>
        /// Returns the CNPJ of the first employer row found in the given company's database, or an
        /// empty string when there are none.
        /// </summary>
        private string BuscaEmpregadorCNPJ(int cdEmpresa)
        {
            var bancoEmpresa = ConnectionFactory.ConexoesGP.ObterConexao(cdEmpresa);

            DAOEsocialEmpregadorExtrator daoEsocialEmpregador = new DAOEsocialEmpregadorExtrator(bancoEmpresa);
            var empregador = daoEsocialEmpregador.BuscaEmpregador().FirstOrDefault();
            if (empregador != null)
                return empregador.CNPJ.ToString();

            return string.Empty;

        }

        /// <summary>
        /// Both F1 and the title-bar help button open the same help topic.
        /// </summary>
        private void FrmEventosExtrator_HelpRequested(object sender, HelpEventArgs hlpevent)
        {
            this.AbrirHelp();
        }

        private void FrmEventosExtrator_HelpButtonClicked(object sender, CancelEventArgs e)
        {
            this.AbrirHelp();
        }

        /// <summary>
        /// Abre o arquivo de help desta Janela
        /// </summary>
        private void AbrirHelp()
        {
            // Passes this form as owner along with the help file name and topic id constants.
            HelpFileHelper.AbrirHelp(this, HelpFilePath, HelpContextID);
        }

        /// <summary>
        /// Column indexes follow the designer's column order: 0 is the XML image column and 9 the
        /// communicator status image column; RowIndex &gt;= 0 ignores clicks on the header row.
        /// </summary>
        private void gridEventos_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // The XML viewer opens modally here, using the stored text as is, unlike the indented
            // copy built by the double-click handler.
            if (e.ColumnIndex == 0 && e.RowIndex >= 0)
            {
                var eventoSelecionado = (GARMETIX.eSocial.Model.EventoNaFila)gridEventos.CurrentRow.DataBoundItem;
                FrmVisualizadorXml f = new FrmVisualizadorXml(eventoSelecionado.Xml_Evento);
                f.ShowDialog();
            }

            // Queries the communicator for the selected event by its XML id and shows the result
            // window.
            if (e.ColumnIndex == 9 && e.RowIndex >= 0)
            {
                var eventoSelecionado = (EventoNaFila)gridEventos.CurrentRow.DataBoundItem;
                GetStatusComunicador(eventoSelecionado.Id_xml_evento, eventoSelecionado.TipoEvento.ToString());
            }
        }

        /// <summary>
        /// Replaces raw bound values with display text per column, matched by column name.
        /// </summary>
        private void gridEventos_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {

            var row = gridEventos.Rows[e.RowIndex].DataBoundItem as GARMETIX.eSocial.Model.EventoNaFila;

            // Rows with ID 0 or less keep their raw values.
            if (row.ID > 0)
            {
                if (gridEventos.Columns[e.ColumnIndex].Name == "Dt_Inclusao")
                {
                    e.Value = row.Dt_Inclusao.ToString("dd-MM-yyyy HH:mm:ss");
                }

                if (gridEventos.Columns[e.ColumnIndex].Name == "TipoEvento")
                {
                    e.Value = EventoUtils.FormatarNomeEventoEsocial(row.TipoEvento);
                }

                if (gridEventos.Columns[e.ColumnIndex].Name == "Status")
                {
                    e.Value = row.Status.GetDescription();
                }

                if (gridEventos.Columns[e.ColumnIndex].Name == "Chave_Evento")
                {
                    e.Value = row.Chave_Evento;
                }

                // A null schedule date shows as an empty cell instead of a formatted date.
                if (gridEventos.Columns[e.ColumnIndex].Name == "Dt_Agendamento")
                {
                    if (row.Dt_Agendamento != null)
                    {
                        e.Value = row.Dt_Agendamento.Value.ToString("dd-MM-yyyy HH:mm:ss");
                    }
                    else
                    {
                        e.Value = string.Empty;
                    }
                }

                if (gridEventos.Columns[e.ColumnIndex].Name == "Id_xml_evento")
                {
                    e.Value = row.Id_xml_evento;
                }

                if (gridEventos.Columns[e.ColumnIndex].Name == "Nr_Inscricao")
                {
                    e.Value = row.Nr_Inscricao;
                }
            }
        }

        /// <summary>
        /// Runs the SELECT with the given WHERE text and its parameters and returns the rows as a
        /// list; on any error it logs, shows the message and returns null, which callers treat as
        /// no data.
        /// </summary>
        private List<GARMETIX.eSocial.Model.EventoNaFila> CarregarDados(string filtro, object parametros)
        {
            try
            {
                // The using block disposes the connection after the query.
                using (IDbConnection db = ConexaoExtrator.BancoExtrator.Connection)
                {
                    string sql = "";
                    // The filter text from MontarFiltroSQL, starting with " where " or empty, is
                    // appended directly after the table name.
                    sql = "SELECT ID," +
                    "     dt_inclusao," +
                    "     nm_evento ," +
                    "     nr_inscricao," +
                    "     chave_evento," +
                    "     xml_evento," +
                    "     id_xml_evento," +
                    "     dt_agendamento," +
                    "     status" +
                    " FROM eSocial_fila " + filtro;
                    return db.Query<GARMETIX.eSocial.Model.EventoNaFila>(sql, parametros).ToList();
                }
            }
            catch (Exception ex)
            {
                // Errors are logged and shown here rather than rethrown, so a refresh never
                // crashes the form.
                logger.Error(ex);
                MessageBox.Show("Erro ao carregar dados: " + ex.Message, "",
                MessageBoxButtons.OK,
                MessageBoxIcon.Error);
                return null;
            }
        }

        /// <summary>
        /// Builds the communicator status window for one event: a found event gets the status icon
        /// and color and a text report, a missing one only a single line of text.
        /// </summary>
        private void GetStatusComunicador(string IdXml, string tipoEvento)
        {
            var frm = new FrmSituacaoEventoComunicador();
            var eventoComunicador = apiComunicador.ConsultarStatusEvento(IdXml);
            // The window is shown in both branches, but for a missing event the message is
            // appended after Show.
            if (eventoComunicador.Existe)
            {
                GetIconStatus(eventoComunicador, frm);
                BuildReportComunicador(eventoComunicador, frm, tipoEvento);
                frm.Show();
            }
            else
            {
                // Nothing sets the icon or report for a missing event, so the window keeps its
                // default appearance.
                frm.Show();
                frm.richTextBox1.Text += "Evento não enviado ao comunicador ID - " + IdXml;
            }
        }

        /// <summary>
        /// Appends the report to whatever text the window already holds and passes the eSocial id
        /// and event type to the window for its own actions.
        /// </summary>
        private static void BuildReportComunicador(EventoNoComunicador eventoComunicador, FrmSituacaoEventoComunicador frm, string tipoEvento)
        {
            frm.richTextBox1.Text += "======DADOS DO EVENTO NO COMUNICADOR======" + Environment.NewLine;
            frm.richTextBox1.Text += "Id no eSocial: " + eventoComunicador.idEsocial + Environment.NewLine;
            frm.richTextBox1.Text += "Data de Envio: " + eventoComunicador.dataEnvio + Environment.NewLine;
            frm.richTextBox1.Text += "Operação: " + eventoComunicador.EnumOperacao.GetDescription() + Environment.NewLine;
            frm.richTextBox1.Text += "Evento: " + eventoComunicador.leiaute + Environment.NewLine;
            frm.richTextBox1.Text += "Tipo do Evento: " + tipoEvento + Environment.NewLine;
            frm.richTextBox1.Text += "Protocolo: " + eventoComunicador.protocolo + Environment.NewLine;
            frm.richTextBox1.Text += "Recibo: " + eventoComunicador.receipt + Environment.NewLine;
            frm.richTextBox1.Text += $"Status no Comunicador: {eventoComunicador.Status}" + Environment.NewLine + Environment.NewLine;
            frm.richTextBox1.Text += "======OCORRÊNCIAS NO ESOCIAL======" + Environment.NewLine;
            // These two values are set only for events found in the communicator, since only that
            // path calls this method.
            frm.idEventoXml = eventoComunicador.idEsocial;
            frm.evento = tipoEvento;
            // With no incidents, only the section header is written under the occurrences title.
            if (eventoComunicador.incidents.Count > 0)
            {
                foreach (string item in eventoComunicador.incidents)
                {
                    frm.richTextBox1.Text += "->" + item + Environment.NewLine;
                }
            }
        }

        /// <summary>
        /// Maps the communicator status to the window icon, background color and delete button;
        /// only an incorrect event gets a visible, enabled delete button, and an unlisted status
        /// hides the icon.
        /// </summary>
        private static void GetIconStatus(EventoNoComunicador eventoComunicador, FrmSituacaoEventoComunicador frm)
        {
            System.Drawing.Bitmap bmpVermelho = new Bitmap(Resources.iconRed);
            System.Drawing.Bitmap bmpVerde = new Bitmap(Resources.iconGreen);
            System.Drawing.Bitmap bmpAmarelo = new Bitmap(Resources.iconYellom);
            System.Drawing.Bitmap bmpAzul = new Bitmap(Resources.iconBlue);
            // All four bitmaps are created up front, though each status uses at most one.
            switch (eventoComunicador.Status)
            {
                case StatusEventoComunicador.INCORRETO:
                    frm.ShowIcon = true;
                    frm.Icon = Icon.FromHandle(bmpVermelho.GetHicon());
                    frm.BackColor = Color.LightCoral;
                    frm.btnExcluievento.Visible = true;
                    frm.btnExcluievento.Enabled = true;
                    break;
                case StatusEventoComunicador.CORRETO:
                    frm.ShowIcon = true;
                    frm.Icon = Icon.FromHandle(bmpVerde.GetHicon());
                    frm.BackColor = Color.LightGreen;
                    frm.btnExcluievento.Visible = false;
                    frm.btnExcluievento.Enabled = false;
                    break;
                case StatusEventoComunicador.ABERTO:
                    frm.ShowIcon = true;
                    frm.Icon = Icon.FromHandle(bmpAmarelo.GetHicon());
                    frm.BackColor = Color.LightYellow;
                    frm.btnExcluievento.Visible = false;
                    frm.btnExcluievento.Enabled = false;
                    break;
                case StatusEventoComunicador.PROCESSAMENTO:
                    frm.ShowIcon = true;
                    frm.Icon = Icon.FromHandle(bmpAzul.GetHicon());
                    frm.BackColor = Color.LightBlue;
                    frm.btnExcluievento.Visible = false;
                    frm.btnExcluievento.Enabled = false;
                    break;
                default:
                    frm.ShowIcon = false;
                    frm.btnExcluievento.Visible = false;
                    frm.btnExcluievento.Enabled = false;
                    break;
            }
        }

        /// <summary>
        /// Closes every open communicator status window when this form closes.
        /// </summary>
        private void FrmEventosExtrator_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            List<Form> childFormList = new List<Form>();

            // Identifica formularios abertos.
            if (Application.OpenForms.OfType<FrmSituacaoEventoComunicador>().Any())
            {
                // The open forms are copied into a list first because closing a form removes it
                // from Application.OpenForms, and changing that collection while looping over it
                // would throw.
                childFormList.AddRange(Application.OpenForms.OfType<FrmSituacaoEventoComunicador>());
                foreach (Form childForm in childFormList)
                {
                    childForm.Close();
                }
            }
        }

        /// <summary>
        /// Certificate check: loads processed events, asks for confirmation, checks that the
        /// communicator version can be read, then runs TrataErroCertificado for each event while
        /// advancing the progress bar, finally calls RegistraErroCertificado and refreshes the
        /// grid.
        /// </summary>
        private void linkVerificaErrosCertificado_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            List<EventoNaFila> LstEventoNaFila = new List<EventoNaFila>();

            // When there are no processed events, no confirmation is asked and the else branch
            // shows the "nothing to verify" message.
            LstEventoNaFila = repoFila.ObterEventosProcessados();

            if (LstEventoNaFila.Count > 0)
            {
                ValidadorCompatibilidadeDeVersoes = new ValidacaoCompatibilidadeVersoes();
                DialogResult result = MessageBox.Show(
                    "A execução de verificação dos erros de certificado pode ser demorada dependendo da quantidade de eventos processados no Extrator, deseja continuar?",
                   "ATENÇÃO",
                    MessageBoxButtons.OKCancel,
                    MessageBoxIcon.Warning);
                if (result == DialogResult.OK)
                {
                    // A version of zero or less means the communicator could not be reached, so
                    // the check stops before any event is queried.
                    if (ValidadorCompatibilidadeDeVersoes.ObtemVersaoComunicadorInstalada() <= 0)
                    {
                        TopMostMessageBox.Show("Não foi possível identificar a versão do Comunicador. Verifique se ele esta acessível.", "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return;
                    }
                    // The progress panel starts hidden in the designer; it is shown here and
                    // hidden again once the loop finishes.
                    this.pnlProcessamento.Show();
                    this.pnlProcessamento.BringToFront();
                    this.lblExecucao.Show();
                    this.lblExecucao.BringToFront();

                    int contador = 0;
                    pbExecucao.Minimum = 0;
                    // The maximum equals the event count, so each event adds one and the bar is
                    // full after the last one; with 250 events Value goes from 0 to 250.
                    pbExecucao.Maximum = LstEventoNaFila.Count;
                    pbExecucao.Visible = true;
                    foreach (GARMETIX.eSocial.Model.EventoNaFila item in LstEventoNaFila)
                    {
                        contador += 1;
                        // An exception from TrataErroCertificado propagates out of this loop, so
                        // the remaining events are not checked and the steps after the loop do not
                        // run.
                        pbExecucao.Value += 1;
                        TrataErroCertificado(item);
                    }

                    // Runs once after all events, after any per-event status changes made by
                    // SetaErroCertificado.
                    operacoesFilaGP.daoFila.RegistraErroCertificado();

                    TopMostMessageBox.Show(string.Format("Execução finalizada com sucesso! {0} eventos verificados.", LstEventoNaFila.Count), "Verificação concluída", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    this.pbExecucao.Value = 0;
                    this.pnlProcessamento.Visible = false;

                    // The grid reload uses the current filters and only happens if they are still
                    // valid.
                    if (ValidarFiltros())
                    {
                        AtualizarGrid();
                    }
                }
            }
            else
            {
                TopMostMessageBox.Show("Nenhum evento encontrado para verificação.", "Verificação concluída", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// Queries the communicator for one event and passes each incident text to
        /// SetaErroCertificado; a null incident list is skipped, and errors are logged and rethrown
        /// to the caller's loop.
        /// </summary>
        public void TrataErroCertificado(EventoNaFila evento)
        {
            try
            {
                // A new client is created for every event and replaces the cached instance that
                // the apiComunicador property returns.
                _apiComunicador = APIComunicacaoEletronicaFactory.Criar();
                var eventoComunicador = _apiComunicador.ConsultarStatusEvento(evento.Id_xml_evento);

                // Each matching incident triggers its own status update, so an event with several
                // matching incidents is updated more than once.
                if (eventoComunicador.incidents != null)
                {
                    foreach (var erro in eventoComunicador.incidents)
                    {
                        SetaErroCertificado(erro, evento);
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Marks an event as a certificate error when the incident text, with accents removed,
        /// exactly equals a DsErro row of eSocial_ERROS_CERTIFICADO.
        /// </summary>
        private void SetaErroCertificado(string erro, EventoNaFila evento)
        {
            // An exact equality match in SQL, so a message that differs from the table text in any
            // character beyond accents and quotes is not matched.
            string query = "SELECT DsErro FROM eSocial_ERROS_CERTIFICADO WHERE DsErro = @DsErro";

            try
            {
                using (IDbConnection db = ConexaoExtrator.BancoExtrator.Connection)
                {
                    db.Open();
                    // The text is normalized with RemoverAcentos before comparison, so the table
                    // rows are expected to hold the unaccented form.
                    var result = db.Query<string>(query, new { DsErro = RemoverAcentos(erro) }).ToList();


                    // The event is reloaded by id before the update so the status change is
                    // applied to the current database copy rather than to the grid row.
                    if (result.Count > 0)
                    {
                        var eventoReporbado = operacoesFilaGP.daoFila.ObterPorId(evento.ID);
                        operacoesFilaGP.daoFila.UpdateStatus(eventoReporbado, StatusEventoFilaESocial.ErroCerrtificado);
                    }
                    db.Close();
                }
            }
            catch (Exception ex)
            {
                logger.Error("Erro na execução da query: " + query);
                logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Replaces each accented character in the first string with the character at the same
        /// index in the second (both are 46 characters long), then drops single quotes and
        /// backticks; for example "Certificação d'erro" becomes "Certificacao derro".
        /// </summary>
        public string RemoverAcentos(string texto)
        {
            string comAcentos = "ÄÅÁÂÀÃäáâàãÉÊËÈéêëèÍÎÏÌíîïìÖÓÔÒÕöóôòõÜÚÛüúûùÇç";
            string semAcentos = "AAAAAAaaaaaEEEEeeeeIIIIiiiiOOOOOoooooUUUuuuuCc";
            // One Replace per mapped character, so the text is scanned 46 times plus the two quote
            // removals.
            for (int i = 0; i < comAcentos.Length; i++)
            {
                texto = texto.Replace(comAcentos[i].ToString(), semAcentos[i].ToString());
            }
            // Removing these quotes happens after the accent mapping, so the result never contains
            // a single quote or a backtick.
            return texto.Replace("'", "").Replace("`", "");
        }
    }
}
