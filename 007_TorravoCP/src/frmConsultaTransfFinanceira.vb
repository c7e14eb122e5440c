' Runs a query screen for financial transfers between units. The user picks a granted or received
' action, fills a filter grid and an optional date range, and the Consulta button builds a SQL
' query whose rows fill trgConsulta. Load creates the transfer service and the parameter object
' first, because column captions, filter labels and field renaming all depend on whether organs
' are used and which application-code mode is active. Filter text from glfFiltros is renamed by
' funConverteNomeCampos to match the query's column names. When that filter mentions the transfer
' code, the distinct transfer ids in the result are collected and subAtualizaSaldos totals their
' programming, executions, returns and balance.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.Events
Imports VisualBasic6_Support
Imports System.Linq.Enumerable
Imports VBLibrary.VBRUN
Imports System.Windows.Forms
Imports SULibrary
Imports SULibrary.clsContainer
Imports System.Collections.Generic
Imports SULibrary.modSULIB
Imports SULibrary.clsListItem
Imports SUControls.SUForm
Imports SUControls.SUButtonBar
Imports SUControls.SULabel
Imports SUControls.SUGrid
Imports SUControls.SUGridColumn
Imports GARMETIX.Financeira.Dominio
Public Class frmConsultaTransfFinanceira

#Region " Declarações "

    ''' <summary>
    ''' Filter engine bound to trgFiltro and fed with glfCamposFiltro; Limpa clears it and
    ''' initializes it again with the same field list.
    ''' </summary>
    Private glfFiltros As clsFiltro
    Private glfCamposFiltro As SULibrary.clsContainer
    ''' <summary>
    ''' Set at the end of a successful Load and consumed by the first Paint, so the form is cleared
    ''' exactly once after opening.
    ''' </summary>
    Private glfPrimeiraVez As Boolean
    ''' <summary>
    ''' Created and loaded in subConfiguraConsulta; subCarregaFiltro and Consulta read its flags
    ''' afterwards, so it must exist before either runs.
    ''' </summary>
    Private glfParametrosMovimento As clsParametrosPL
    ''' <summary>
    ''' Created in Load; its UtilizaOrgao answer drives grid captions, filter labels and the field
    ''' renaming in funConverteNomeCampos, so these three stay consistent.
    ''' </summary>
    Private glfServicoTransfFinanc As clsServicoTransfFinanc

    ''' <summary>
    ''' Format pattern for the balance labels; for example 1234567.5 formats as 1,234,567.50, with
    ''' the separators following the current locale.
    ''' </summary>
    Private Const FORMATO_VALOR As String = "###,###,##0.00"

    ''' <summary>
    ''' Column indexes in trgConsulta whose caption or visibility changes according to the
    ''' prefecture parameters and the organ/UG setting.
    ''' </summary>
    Friend Enum enuColunaGridTransferencia
        enuColunaGrid_cdOrgaoUGOrigem = 7
        enuColunaGrid_cdOrgaoUGDestino = 8
        enuColunaGrid_CdAplicacao = 10
    End Enum

    ''' <summary>
    ''' ItemData values of the two selectable combo entries; Consulta treats 1 as concession and any
    ''' other positive value as reception.
    ''' </summary>
    Friend Enum enuTiposCombo
        enuTransferencia_Concedida = 1
        enuTransferencia_Recebida = 2
    End Enum

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Case-insensitive substring test. For example, a WHERE text containing "CDTRANSFERENCIA = 12"
    ''' returns True, and so would any field name that contains the word.
    ''' </summary>
    Private Function funFiltrocdTransferenciaInformado(ByVal parWhereFiltro As String) As Boolean

        Return (InStr(1, parWhereFiltro, "cdTransferencia", CompareMethod.Text) > 0)

    End Function

    ''' <summary>
    ''' Builds one aggregate SQL query over the given transfer ids, the same filter and the same
    ''' date bounds as the grid query. It loads the single result row through CarregaSQL_Mvto,
    ''' writes six totals into the labels and copies the balance to the summary label. Because "AND"
    ''' is appended right after parWhereFiltro, that text must already open a WHERE clause. The ids
    ''' are joined by commas, so {5, 9} becomes "5,9".
    ''' </summary>
    Private Sub subAtualizaSaldos(ByVal parListIdTransferenciaFinanceira As List(Of Integer), ByVal parWhereFiltro As String)
        Dim SQL As String = String.Empty
        Dim glfCont As clsContainer
        Dim StrTransferenciasLista As String = String.Join(",", parListIdTransferenciaFinanceira.ToArray())

        Try
            fraSaldos.Visible = True
            SQL = "SELECT "
            ' ListIndex 2 is the "Concedida" entry (0 is the placeholder, 1 the header), so it
            ' selects the concession columns; any other index reads the received columns.
            If (cboAcao.ListIndex = 2) Then
                SQL &= "COALESCE(SUM(VlProgramacaoInicialConcedida), 0) AS VlProgramacaoInicial, "
                SQL &= "COALESCE(SUM(VlProgramacaoAdicoesConcedida), 0) AS vlProgramacaoAdicional, "
                SQL &= "COALESCE(SUM(VlProgramacaoReducoesConcedida), 0) AS vlProgramacaoReduzida, "
                SQL &= "COALESCE(SUM(VlLiquidoTransferenciaConcedida), 0) as vlExecucoes, "
                SQL &= "COALESCE(SUM(VlLiquidoDevolucaoConcessao), 0) AS vlDevolucoes, "
                ' Balance is net programmed minus transferred plus returned; for example 1000 −
                ' 600 + 50 = 450. COALESCE turns an empty match into 0 instead of NULL.
                SQL &= "COALESCE(SUM(VlProgramacaoLiquidoConcedido - VlLiquidoTransferenciaConcedida + VlLiquidoDevolucaoConcessao), 0) AS vlSaldo "
            Else
                SQL &= "COALESCE(SUM(VlProgramacaoInicialRecebida), 0) AS VlProgramacaoInicial, "
                SQL &= "COALESCE(SUM(VlProgramacaoAdicoesRecebida), 0) AS vlProgramacaoAdicional, "
                SQL &= "COALESCE(SUM(VlProgramacaoReducoesRecebida), 0) AS vlProgramacaoReduzida, "
                SQL &= "COALESCE(SUM(VlLiquidoTransferenciaRecebida), 0) as vlExecucoes, "
                SQL &= "COALESCE(SUM(VlLiquidoDevolucaoRecebimento), 0) AS vlDevolucoes, "
                SQL &= "COALESCE(SUM(VlProgramacaoLiquidoRecebido - VlLiquidoTransferenciaRecebida + VlLiquidoDevolucaoRecebimento), 0) AS vlSaldo "
            End If
            ' The join to the FR query lets filter columns coming from
            ' QueryTransferenciaFinanceiraFR be used in the WHERE text.
            SQL &= " FROM QuerySldMovtoTransferenciaFinanceira "
            SQL &= " INNER JOIN QueryTransferenciaFinanceiraFR ON QueryTransferenciaFinanceiraFR.idTransferenciaFinanceiraFR = QuerySldMovtoTransferenciaFinanceira.idTransferenciaFinanceiraFR "
            SQL &= parWhereFiltro
            SQL &= "AND QuerySldMovtoTransferenciaFinanceira.idTransferenciaFinanceira IN (" & StrTransferenciasLista & ") "

            ' Same date bounds as the grid query, so the totals cover the period the user is
            ' looking at; the text goes through funSQLAjustaData to become a SQL date literal.
            If mskDtDe.Text <> "" Then
                SQL &= " AND dtMovimento >= " & funSQLAjustaData(Me.mskDtDe.FormattedText)
            End If

            If mskDtAte.Text <> "" Then
                SQL &= " AND dtMovimento <= " & funSQLAjustaData(Me.mskDtAte.FormattedText)
            End If

            glfCont = New clsContainer
            CarregaSQL_Mvto(SQL, glfCont, False)

            lblVlProgramacaoInicial.Caption = Format(glfCont.FieldByName("VlProgramacaoInicial").AsCurrency, FORMATO_VALOR)
            lblVlProgramacaoInicial.Refresh()

            lblvlProgramacaoAdicional.Caption = Format(glfCont.FieldByName("vlProgramacaoAdicional").AsCurrency, FORMATO_VALOR)
            lblvlProgramacaoAdicional.Refresh()

            lblvlProgramacaoReduzida.Caption = Format(glfCont.FieldByName("vlProgramacaoReduzida").AsCurrency, FORMATO_VALOR)
            lblvlProgramacaoReduzida.Refresh()

            lblvlExecucoes.Caption = Format(glfCont.FieldByName("vlExecucoes").AsCurrency, FORMATO_VALOR)
            lblvlExecucoes.Refresh()

            lblvlDevolucoes.Caption = Format(glfCont.FieldByName("vlDevolucoes").AsCurrency, FORMATO_VALOR)
            lblvlDevolucoes.Refresh()

            lblvlSaldo.Caption = Format(glfCont.FieldByName("vlSaldo").AsCurrency, FORMATO_VALOR)
            lblvlSaldo.Refresh()

            glfCont = Nothing

            ' The summary labels outside the frame show only the balance; Consulta and Limpa hide
            ' them again.
            lblVlSaldoTransferencia.Visible = True
            lbldsVlSaldoTransferencia.Visible = True

            lblVlSaldoTransferencia.Caption = lblvlSaldo.Caption

            lblVlSaldoTransferencia.Refresh()

        Catch Excecao As Exception
            ' On any error the message is shown and the labels keep whatever values were set
            ' before the failure.
            supSMsgBox(supRetornaErroTraduzido(Err), vbExclamation + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when supValidaCampo accepts the combo. The placeholder (0) and the group header
    ''' (-1000) both fail the "&lt;= 0" check, which sends focus back. A valid choice renames the
    ''' execution caption, where index 2 is the concession entry.
    ''' </summary>
    Private Sub cboAcao_Leave() Handles cboAcao.Leave
        If supValidaCampo(cboAcao) Then
            If fugRetornaValorCombo(cboAcao) <= 0 Then
                supSMsgBox("É necessário selecionar uma ação válida.", vbExclamation + vbOKOnly)
                supVoltaCampo(cboAcao)
            Else
                If cboAcao.ListIndex = 2 Then
                    lbldsExecucao.Caption = "Concessões:"
                Else
                    lbldsExecucao.Caption = "Recebimentos:"
                End If
                lbldsExecucao.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The order matters: the service must exist before subConfiguraConsulta and subCarregaFiltro
    ''' call UtilizaOrgao, and subConfiguraConsulta creates the parameter object that
    ''' subCarregaFiltro reads.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Try
            subPoeHelpContexIdObjetos(Me)

            Call supAtribuiPermissaoBotoes(Me)
            Call supCentralizaForm(Me)
            Call supTornaLabelTransparente(Me)

            glfServicoTransfFinanc = New clsServicoTransfFinanc()
            glfServicoTransfFinanc.Inicializa(glbUFPrefeitura, glbUsaAudesp, glbExercicio)

            Call subCarregaAcoes()
            Call subConfiguraConsulta()
            Call subCarregaFiltro()

            ' Set last, so only a Load that reached this point lets the first Paint clear the
            ' form.
            glfPrimeiraVez = True
        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the parameter object with CarregaVigencia("") and adjusts grid captions. Application
    ''' code wins over source detailing when both flags are on. When neither is on, the column is
    ''' emptied and hidden.
    ''' </summary>
    Private Sub subConfiguraConsulta()
        glfParametrosMovimento = New clsParametrosPL()
        Call glfParametrosMovimento.CarregaVigencia("")

        'Trocar o nome da coluna dependendo do parâmetro da prefeitura
        If (glfParametrosMovimento.UtilizaCodigoAplicacao = True) Then
            With trgConsulta
                .ColumnVisible(enuColunaGridTransferencia.enuColunaGrid_CdAplicacao) = True
                .ColumnName(enuColunaGridTransferencia.enuColunaGrid_CdAplicacao) = "Código de Aplicação"
            End With
        ElseIf (glfParametrosMovimento.UtilizaDetalhamentoFR = True) Then
            With trgConsulta
                .ColumnVisible(enuColunaGridTransferencia.enuColunaGrid_CdAplicacao) = True
                .ColumnName(enuColunaGridTransferencia.enuColunaGrid_CdAplicacao) = "Detalhamento"
            End With
        Else
            With trgConsulta
                .ColumnName(enuColunaGridTransferencia.enuColunaGrid_CdAplicacao) = ""
                .ColumnVisible(enuColunaGridTransferencia.enuColunaGrid_CdAplicacao) = False
            End With
        End If

        ' Organ mode and UG mode only rename the origin/destination columns; the underlying
        ' columns are the same.
        If (glfServicoTransfFinanc.UtilizaOrgao() = True) Then
            With trgConsulta
                .ColumnName(enuColunaGridTransferencia.enuColunaGrid_cdOrgaoUGOrigem) = "Órgão Concessor"
                .ColumnName(enuColunaGridTransferencia.enuColunaGrid_cdOrgaoUGDestino) = "Órgão Recebedor"
            End With
        Else
            With trgConsulta
                .ColumnName(enuColunaGridTransferencia.enuColunaGrid_cdOrgaoUGOrigem) = "UG Concessora"
                .ColumnName(enuColunaGridTransferencia.enuColunaGrid_cdOrgaoUGDestino) = "UG Recebedora"
            End With
        End If
    End Sub

    ''' <summary>
    ''' Builds the list of fields offered in the filter grid, in display order: transfer code,
    ''' concessor, receiver, resource source, an optional application or detailing entry, then
    ''' managing unit. The optional entry is left out when neither parameter flag is on, which
    ''' shifts the later rows by one.
    ''' </summary>
    Private Sub subCarregaFiltro()

        glfCamposFiltro = New clsContainer
        Call glfCamposFiltro.AddField("dsCampo", enuContainerDataType.econtString)
        Call glfCamposFiltro.Insert
        glfCamposFiltro.FieldByName("dscampo").AsString = "Código da Transferência"

        If (glfServicoTransfFinanc.UtilizaOrgao() = True) Then
            Call glfCamposFiltro.Insert
            glfCamposFiltro.FieldByName("dscampo").AsString = "Órgao Concessor"

            Call glfCamposFiltro.Insert
            glfCamposFiltro.FieldByName("dscampo").AsString = "Órgão Recebedor"
        Else
            Call glfCamposFiltro.Insert
            glfCamposFiltro.FieldByName("dscampo").AsString = "UG Concessora"

            Call glfCamposFiltro.Insert
            glfCamposFiltro.FieldByName("dscampo").AsString = "UG Recebedora"
        End If

        Call glfCamposFiltro.Insert
        glfCamposFiltro.FieldByName("dscampo").AsString = "Fonte de Recursos"

        If (glfParametrosMovimento.UtilizaCodigoAplicacao = True) Then
            Call glfCamposFiltro.Insert
            glfCamposFiltro.FieldByName("dscampo").AsString = "Código de Aplicação"
        ElseIf (glfParametrosMovimento.UtilizaDetalhamentoFR = True) Then
            Call glfCamposFiltro.Insert
            glfCamposFiltro.FieldByName("dscampo").AsString = "Detalhamento da Fonte"
        End If

        Call glfCamposFiltro.Insert
        glfCamposFiltro.FieldByName("dscampo").AsString = "Unidade Gestora"

        ' Rewinds the container so clsFiltro starts reading from the first field.
        Call glfCamposFiltro.MoveFirst

        glfFiltros = New clsFiltro
        Call glfFiltros.sub_Inicializa_LOA(trgFiltro, 0, (enuCamposDoFiltro.nenhum), Me, True, enuPosicaoDados.enuPosicaoEspecifica, , , glfCamposFiltro)

    End Sub

    ''' <summary>
    ''' Fills the action combo with a placeholder, a group header and the two selectable actions;
    ''' only the last two have positive ItemData.
    ''' </summary>
    Private Sub subCarregaAcoes()

        Try
            cboAcao.clear
            cboAcao.AddItem("Selecione um ação")
            cboAcao.ItemData(cboAcao.NewIndex) = 0

            cboAcao.AddItem("1. Transferência Financeira")
            ' The header row gets a negative ItemData so the "<= 0" checks reject it just like the
            ' placeholder.
            cboAcao.ItemData(cboAcao.NewIndex) = -1000

            cboAcao.AddItem("     Concedida")
            cboAcao.ItemData(cboAcao.NewIndex) = enuTiposCombo.enuTransferencia_Concedida

            cboAcao.AddItem("     Recebida")
            cboAcao.ItemData(cboAcao.NewIndex) = enuTiposCombo.enuTransferencia_Recebida

        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbExclamation + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form on the first paint after Load and never again, because the flag is reset
    ''' here.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint
        If glfPrimeiraVez Then
            glfPrimeiraVez = False
            supLimpaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Closes the data connection held by the result grid when the form unloads.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        sugDataGridFechaConexao(trgConsulta)
    End Sub


    ''' <summary>
    ''' Positions the calendar from the control's and form's coordinates plus fixed offsets. The
    ''' calendar is shown modally, so glbDtCalendario is read only after it closes, and the box
    ''' changes only when that value is a date.
    ''' </summary>
    Private Sub mskDtAte_ButtonClick() Handles mskDtAte.ButtonClick
        glbTopCalendario = mskDtAte.Top + Me.Top + 1260
        glbLeftCalendario = mskDtAte.Left + mskDtAte.Width + Me.Left + 270

        If glbLeftCalendario > Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        Call CPGeral.frmCalendario.Show(vbModal)

        If IsDate6(glbDtCalendario) Then
            mskDtAte.Text = glbDtCalendario
        End If
    End Sub

    Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick
        glbTopCalendario = mskDtDe.Top + Me.Top + 1260
        glbLeftCalendario = mskDtDe.Left + mskDtDe.Width + Me.Left + 270

        If glbLeftCalendario > Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        Call CPGeral.frmCalendario.Show(vbModal)

        If IsDate6(glbDtCalendario) Then
            mskDtDe.Text = glbDtCalendario
        End If
    End Sub

    ''' <summary>
    ''' A filled start date must parse, must fall in the same year as glbDtMovimento, and must not
    ''' exceed a filled end date; any failure shows a message and sends focus back to this box.
    ''' </summary>
    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        If supValidaCampo(mskDtDe) Then
            If mskDtDe.Text <> "" Then
                If supValidaData(mskDtDe, mskDtDe) Then
                    If Year(CDate(mskDtDe.Text)) <> Year(VariaveisGlobais.glbDtMovimento) Then
                        supSMsgBox("Ano do filtro diferente do exercício!", vbExclamation)
                        supVoltaCampo(mskDtDe)

                    ElseIf mskDtDe.Text <> "" Then
                        If mskDtAte.Text <> "" Then
                            If CDate(mskDtDe.FormattedText) > CDate(mskDtAte.FormattedText) Then
                                Call supSMsgBox("Data Até (" & mskDtAte.FormattedText & ") não pode ser menor que Data De (" & mskDtDe.FormattedText & ").", vbExclamation + vbOKOnly)
                                Call supVoltaCampo(mskDtDe)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the start-date check: same year rule, and the end date must not be before a filled
    ''' start date; on failure focus returns to the end box.
    ''' </summary>
    Private Sub mskDtAte_Leave() Handles mskDtAte.Leave
        If supValidaCampo(mskDtAte) Then
            If mskDtAte.Text <> "" Then
                If supValidaData(mskDtAte, mskDtAte) Then
                    If Year(CDate(mskDtAte.Text)) <> Year(VariaveisGlobais.glbDtMovimento) Then
                        supSMsgBox("Ano do filtro diferente do exercício!", vbExclamation)
                        supVoltaCampo(mskDtAte)

                    ElseIf mskDtDe.Text <> "" Then
                        If mskDtAte.Text <> "" Then
                            If CDate(mskDtDe.FormattedText) > CDate(mskDtAte.FormattedText) Then
                                Call supSMsgBox("Data Até (" & mskDtAte.FormattedText & ") não pode ser menor que Data De (" & mskDtDe.FormattedText & ").", vbExclamation + vbOKOnly)
                                Call supVoltaCampo(mskDtAte)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the action, builds the grid query from the filter, the movement-type set and the
    ''' dates, and fills trgConsulta. When the filter includes the transfer code, it then computes
    ''' the balances for the transfers returned.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        Dim glfCodigoAplicacaoSRV As CodigoAplicacaoSRV = New CodigoAplicacaoSRV()
        Dim StrSql As String
        Dim StrWhere1, StrWhere2 As String
        Dim enuTipoAcao As Short
        Dim idTransferenciaFinanceira As New List(Of Integer)

        ' Hides the balance panels first, so totals from a previous query are not shown next to
        ' new rows.
        Screen6.MousePointer = vbHourglass
        lblVlSaldoTransferencia.Visible = False
        lbldsVlSaldoTransferencia.Visible = False
        fraSaldos.Visible = False

        If glfParametrosMovimento.UtilizaCodigoAplicacao Then
            Replace(glfParametrosMovimento.MascaraCodigoAplicacao, "0", "#")
        ElseIf glfParametrosMovimento.UtilizaDetalhamentoFR Then
            Replace(glfParametrosMovimento.MascaraCodigoAplicacao, "0", "#")
        End If

        'Obter a ação selecionada pelo Usuário
        enuTipoAcao = fugRetornaValorCombo(cboAcao)
        ' An invalid action stops here and restores the mouse pointer before leaving.
        If enuTipoAcao <= 0 Then
            supSMsgBox("É necessário selecionar uma ação válida.", vbExclamation)
            supVoltaCampo(cboAcao)
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If
        StrSql = Nothing
        ' The outer SELECT * over the Consulta subquery lets the filter, type and date conditions
        ' refer to the subquery's column aliases.
        StrSql &= " SELECT * FROM ( SELECT MovimentoTransferenciaAgrupado.cdUnidadeGestora"
        StrSql &= "                       ,MovimentoTransferenciaAgrupado.dtMovimento as dtMovimento"
        StrSql &= "                       ,MovimentoTransferenciaAgrupado.nrSequencia as nrSequencia"
        StrSql &= "                       ,MovimentoTransferenciaAgrupado.dtMesTransferencia as dtMesTransferencia"
        ' The user name is looked up only for unit 0. The first digit of cdusuario picks the
        ' Usuario table of one of three databases, and the remaining digits are the user code; for
        ' example 2015 reads user 15 from the cpc database. Every other case yields a single
        ' space.
        StrSql &= "                       ,CASE"
        StrSql &= "                          WHEN MovimentoTransferenciaAgrupado.cdunidadegestora = 0 THEN"
        StrSql &= "                            CASE"
        StrSql &= "                              WHEN Substring(CONVERT(VARCHAR(4), movimento.cdusuario), 1, 1) = 1 THEN COALESCE ((SELECT nmUsuario"
        StrSql &= "                                                                                                                 FROM   " & glbPrefixoSql & "cpo.dbo.Usuario AS Usuario"
        StrSql &= "                                                                                                                 WHERE  Usuario.cdUsuario = CONVERT(INT, Substring(CONVERT(VARCHAR(4), movimento.cdusuario), 2, 3))), Space (1))"
        StrSql &= "                              WHEN Substring(CONVERT(VARCHAR(4), movimento.cdusuario), 1, 1) = 2 THEN COALESCE ((SELECT nmUsuario"
        StrSql &= "                                                                                                                 FROM  " & glbPrefixoSql & "cpc.dbo.Usuario AS Usuario"
        StrSql &= "                                                                                                                 WHERE  Usuario.cdUsuario = CONVERT(INT, Substring(CONVERT(VARCHAR(4), movimento.cdusuario), 2, 3))), Space (1))"
        StrSql &= "                              WHEN Substring(CONVERT(VARCHAR(4), movimento.cdusuario), 1, 1) = 3 THEN COALESCE ((SELECT nmUsuario"
        StrSql &= "                                                                                                                 FROM   " & glbPrefixoSql & "cpt.dbo.Usuario AS Usuario"
        StrSql &= "                                                                                                                 WHERE  Usuario.cdUsuario = CONVERT(INT, Substring(CONVERT(VARCHAR(4), movimento.cdusuario), 2, 3))), Space (1))"
        StrSql &= "                              ELSE Space (1)"
        StrSql &= "                            END"
        StrSql &= "                          ELSE Space (1)"
        StrSql &= "                        END                                        AS nmUsuario"
        StrSql &= "                       ,QueryTransferenciaFinanceira.cdTransferenciaFinanceira"
        StrSql &= "                       ,QueryTransferenciaFinanceira.idTransferenciaFinanceira"
        StrSql &= "                       ,QueryTransferenciaFinanceira.cdOrgaoUGOrigem"
        StrSql &= "                       ,QueryTransferenciaFinanceira.cdOrgaoUGDestino"
        StrSql &= "                       ,QueryTransferenciaFinanceiraFR.cdFonteRecurso"
        StrSql &= " , " & glfCodigoAplicacaoSRV.AplicarMascaraCodigoAplicacaoSQL("COALESCE(CodigoAplicacao.cdAplicacao,0)") & " AS cdAplicacaoTela"
        StrSql &= " , COALESCE(CodigoAplicacao.cdAplicacao,0) AS cdAplicacao, "
        StrSql &= "      MovimentoTransferenciaAgrupado.cdTipoMovimentoTransferencia, MovimentoTransferenciaAgrupado.vlMovimentoTransferencia, "
        ' Turns each movement type code into a readable label; the programming, addition and
        ' reduction labels repeat for the concession and reception code ranges.
        StrSql &= "      CASE MovimentoTransferenciaAgrupado.cdTipoMovimentoTransferencia "
        StrSql &= "       WHEN 663 THEN 'Concessão'"
        StrSql &= "       WHEN 668 THEN 'Devolução Concessão'"
        StrSql &= "       WHEN 667 THEN 'Estorno Concessão'"
        StrSql &= "       WHEN 669 THEN 'Estorno Devolução Concessão'"
        StrSql &= "       WHEN 653 THEN 'Recebimento'"
        StrSql &= "       WHEN 654 THEN 'Devolução Recebimento'"
        StrSql &= "       WHEN 658 THEN 'Estorno Recebimento'"
        StrSql &= "       WHEN 659 THEN 'Estorno Devolução Recebimento'"
        StrSql &= "       WHEN 660 THEN 'Programação Inicial'"
        StrSql &= "       WHEN 664 THEN 'Estorno Prog. Inicial'"
        StrSql &= "       WHEN 661 THEN 'Adição'"
        StrSql &= "       WHEN 665 THEN 'Estorno Adição'"
        StrSql &= "       WHEN 662 THEN 'Redução'"
        StrSql &= "       WHEN 666 THEN 'Estorno Redução'"
        StrSql &= "       WHEN 650 THEN 'Programação Inicial'"
        StrSql &= "       WHEN 655 THEN 'Estorno Prog. Inicial'"
        StrSql &= "       WHEN 651 THEN 'Adição'"
        StrSql &= "       WHEN 656 THEN 'Estorno Adição'"
        StrSql &= "       WHEN 652 THEN 'Redução'"
        StrSql &= "       WHEN 657 THEN 'Estorno Redução'"
        StrSql &= "      END AS tpMovimentoTransferencia, "
        ' Reports the movement's account when it belongs to subject groups 4, 5, 42 or 43.
        ' Otherwise it reports the counterpart if that belongs to those groups, or 0. A
        ' non-positive account also gives 0.
        StrSql &= "      CASE "
        StrSql &= "        WHEN Movimento.cdContaContabil > 0 THEN "
        StrSql &= "        CASE"
        StrSql &= "            WHEN EXISTS (SELECT TOP 1"
        StrSql &= "                           DATAVIEW_GRUPO_ASSUNTO.cdContaContabil"
        StrSql &= "                         FROM"
        StrSql &= "                           DATAVIEW_GRUPO_ASSUNTO"
        StrSql &= "                         WHERE  DATAVIEW_GRUPO_ASSUNTO.cdContaContabil = Movimento.cdContaContabil"
        StrSql &= "                            AND DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN (4, 5, 42, 43)) THEN Movimento.cdContaContabil"
        StrSql &= "            ELSE CASE"
        StrSql &= "                   WHEN EXISTS (SELECT TOP 1"
        StrSql &= "                                  DATAVIEW_GRUPO_ASSUNTO.cdContaContabil"
        StrSql &= "                                FROM"
        StrSql &= "                                  DATAVIEW_GRUPO_ASSUNTO"
        StrSql &= "                                WHERE  DATAVIEW_GRUPO_ASSUNTO.cdContaContabil = Movimento.cdContrapartida"
        StrSql &= "                                   AND DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN (4, 5, 42, 43)) THEN Movimento.cdContrapartida"
        StrSql &= "                   ELSE 0"
        StrSql &= "                 END"
        StrSql &= "          END"
        StrSql &= "        ELSE 0"
        StrSql &= "      END                                                                                                                 AS cdContaContabilTransferencia "
        ' The inner grouping sums the values of rows that share unit, date, sequence, month, type
        ' and FR id, so a movement split across rows appears as one line.
        StrSql &= "      FROM (SELECT cdUnidadeGestora, dtMovimento, NrSequencia, dtMesTransferencia, cdTipoMovimentoTransferencia, idTransferenciaFinanceiraFR,"
        StrSql &= "            SUM(vlMovimentoTransferencia) As vlMovimentoTransferencia FROM MovimentoTransferencia"
        StrSql &= "            GROUP BY cdUnidadeGestora, dtMovimento, NrSequencia, dtMesTransferencia, cdTipoMovimentoTransferencia, idTransferenciaFinanceiraFR) AS MovimentoTransferenciaAgrupado"
        StrSql &= "            INNER JOIN Movimento ON Movimento.cdUnidadeGestora = MovimentoTransferenciaAgrupado.cdUnidadeGestora"
        StrSql &= "              AND Movimento.nrSequencia = MovimentoTransferenciaAgrupado.NrSequencia"
        StrSql &= "            INNER JOIN QueryTransferenciaFinanceiraFR "
        StrSql &= "              ON QueryTransferenciaFinanceiraFR.idTransferenciaFinanceiraFR = MovimentoTransferenciaAgrupado.idTransferenciaFinanceiraFR"
        StrSql &= "            INNER JOIN QueryTransferenciaFinanceira"
        StrSql &= "              ON QueryTransferenciaFinanceira.idTransferenciaFinanceira = QueryTransferenciaFinanceiraFR.idTransferenciaFinanceira"
        ' The LEFT JOIN keeps transfers without an application code; COALESCE then shows them as
        ' 0.
        StrSql &= "             LEFT JOIN CodigoAplicacao ON (CodigoAplicacao.idCodigoAplicacao = QueryTransferenciaFinanceiraFR.cdAplicacao)"
        StrSql &= " ) AS Consulta "
        ' Kept in StrWhere1 because it is tested later for the transfer code and passed on to
        ' subAtualizaSaldos.
        StrWhere1 = Me.funConverteNomeCampos(Me.glfFiltros.funGeraWhere())
        StrSql &= StrWhere1
        ' The concession codes are the 66x set, and the reception codes are 650–659.
        If enuTipoAcao = 1 Then
            StrWhere2 = StrWhere2 & " AND cdTipoMovimentoTransferencia IN (663, 667, 668, 669, 660, 664, 661, 665, 662, 666)"
        Else
            StrWhere2 = StrWhere2 & " AND cdTipoMovimentoTransferencia IN (653, 654, 658, 659, 650, 655, 651, 656, 652, 657)"
        End If
        StrSql = StrSql & StrWhere2

        If mskDtDe.Text <> "" Then
            StrSql = StrSql & " AND dtMovimento >= " & funSQLAjustaData(Me.mskDtDe.FormattedText)
        End If

        If mskDtAte.Text <> "" Then
            StrSql = StrSql & " AND dtMovimento <= " & funSQLAjustaData(Me.mskDtAte.FormattedText)
        End If


        StrSql = StrSql & " ORDER BY dtMovimento, nrSequencia "
        ' When the grid refresh reports failure, the routine ends without filling balances.
        If Not fugDataGridRefresh(StrSql, 0, glbDatabaseMvtoODBC, trgConsulta) Then
            Exit Sub
        End If

        ' An empty result clears the grid, informs the user and sends focus back to the action
        ' combo.
        If trgConsulta.Recordset.EOF Then
            trgConsulta.Rows = 0
            trgConsulta.Refresh(0)
            Call supSMsgBox("Não há dados a serem consultados!", vbInformation + vbOKOnly)

            Call supVoltaCampo(cboAcao)
        Else

            trgConsulta.Refresh(0)
            trgConsulta.RowIndex = 1

            ' Walks the whole recordset and collects each distinct transfer id once; after the
            ' loop the recordset sits at EOF.
            If funFiltrocdTransferenciaInformado(StrWhere1) Then
                While Not trgConsulta.Recordset.EOF
                    If Not idTransferenciaFinanceira.Contains(trgConsulta.Recordset.Fields("idTransferenciaFinanceira").Value) Then
                        idTransferenciaFinanceira.Add(trgConsulta.Recordset.Fields("idTransferenciaFinanceira").Value)
                    End If
                    trgConsulta.Recordset.MoveNext()
                End While
                subAtualizaSaldos(idTransferenciaFinanceira, StrWhere1)
            End If
        End If

        Screen6.MousePointer = vbDefault
    End Sub

    ''' <summary>
    ''' Restores the screen to its initial state: placeholder action, hidden balance panels, zeroed
    ''' labels, a filter grid set up again with the same field list, an empty result grid and blank
    ''' dates.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            cboAcao.ListIndex = 0

            lblVlSaldoTransferencia.Visible = False
            lbldsVlSaldoTransferencia.Visible = False
            fraSaldos.Visible = False

            Me.lbldsExecucao.Caption = "Concessão/Recebimento:"
            Me.lblVlProgramacaoInicial.Caption = "0,00"
            Me.lblVlProgramacaoInicial.Refresh()
            Me.lblvlProgramacaoAdicional.Caption = "0,00"
            Me.lblvlProgramacaoAdicional.Refresh()
            Me.lblvlProgramacaoReduzida.Caption = "0,00"
            Me.lblvlProgramacaoReduzida.Refresh()
            Me.lblvlExecucoes.Caption = "0,00"
            Me.lblvlExecucoes.Refresh()
            Me.lblvlDevolucoes.Caption = "0,00"
            Me.lblvlDevolucoes.Refresh()
            Me.lblvlSaldo.Caption = "0,00"
            Me.lblvlSaldo.Refresh()

            trgFiltro.Rows = 0

            ' Reuses the existing filter object when there is one and creates it only when
            ' missing, then initializes it with the same arguments Load used.
            If glfFiltros Is Nothing Then
                glfFiltros = New clsFiltro
            Else
                glfFiltros.subClear()
            End If

            Call glfFiltros.sub_Inicializa_LOA(trgFiltro, 0, (enuCamposDoFiltro.nenhum), Me, True, enuPosicaoDados.enuPosicaoEspecifica, , , glfCamposFiltro)
            trgConsulta.Rows = 0
            trgConsulta.Refresh(0)

            supVoltaCampo(cboAcao)

            mskDtDe.Text = ""
            mskDtAte.Text = ""
            Screen6.MousePointer = vbDefault

        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Renames filter field names to the query's columns. The leading space in each pattern keeps
    ''' the match from hitting the middle of a longer name. In UG mode the pattern includes " =", so
    ''' " cdUGConcessora = 3" becomes " cdOrgaoUGOrigem= 3". On an exception, a message is shown and
    ''' the function returns Nothing.
    ''' </summary>
    Private Function funConverteNomeCampos(ByVal parWhere As String) As String
        Try
            If (glfServicoTransfFinanc.UtilizaOrgao() = True) Then
                parWhere = Replace(parWhere, " cdOrgaoConcessor", " cdOrgaoUGOrigem", , , CompareMethod.Text)
                parWhere = Replace(parWhere, " cdOrgaoRecebedor", " cdOrgaoUGDestino", , , CompareMethod.Text)
            Else
                parWhere = Replace(parWhere, " cdUGConcessora =", " cdOrgaoUGOrigem=", , , CompareMethod.Text)
                parWhere = Replace(parWhere, " cdUGRecebedora =", " cdOrgaoUGDestino=", , , CompareMethod.Text)
            End If

            funConverteNomeCampos = parWhere
        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

End Class
