' Lists the system's access and operation log, filtered by system, user, functionality and two
' date ranges, then shows it in a grid or exports it as a report. Each filter control feeds
' funRetorna_SQL_Consulta, which builds the query that subCarregaGrid loads into glfGridData. The
' Consulta and Imprime buttons both check the required fields first and then load the same query.
' The sentinel 99 (all systems or all functionalities) and user code 999 (all users) turn filters
' off. The setting glbIdUtilizaLog "G" shows an extra report-type option, filters tasks by that
' option, and clears the form after printing.
Imports System.ComponentModel
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Class frmLog

    ''' <summary>
    ''' Marks the first paint after load so Form_Paint clears the form only once. True is stored in
    ''' this Short as -1.
    ''' </summary>
    Private locPrimeiraVez As Short

    ''' <summary>
    ''' Declared WithEvents so glfGridData_FetchToolTip can handle its tooltip event.
    ''' </summary>
    Private WithEvents glfGridData As SULibrary.clsGridData

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optRelatorio = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optRelatorio_001, optRelatorio_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Builds the log query from the current filter controls. The date masks must hold valid dates,
    ''' because CDate is applied to their text directly; the callers check that they are filled
    ''' before calling.
    ''' </summary>
    Private Function funRetorna_SQL_Consulta() As String

        Dim Consulta As String = ""

        ' A user name comes from DATAVIEW_USUARIO only when the join below matches both the user
        ' code and the system prefix, so log rows without a matching user are dropped.
        Consulta = "SELECT LOG_SISTEMA.DtAtual, DATAVIEW_USUARIO.NmUsuario NmUsuario, LOG_SISTEMA.cdUsuario, LOG_SISTEMA.dtMovimento,"
        Consulta = Consulta + "      LOG_SISTEMA.dsFuncao, LOG_SISTEMA.dsTarefa, LOG_SISTEMA.LOGIN_COMPUTADOR Login"
        ' A blank release becomes '0', which the grid's Release mask shows as 000.00.00.000.
        Consulta = Consulta + "    , CASE WHEN LOG_SISTEMA.VERSAO_RELEASE = '' THEN '0' ELSE VERSAO_RELEASE END Release"
        Consulta = Consulta + "    ,       CASE WHEN Log_SISTEMA.idSistemaEntrada = 1 THEN 'GARMETIX CP'"
        Consulta = Consulta + "       ELSE CASE WHEN Log_SISTEMA.idSistemaEntrada = 2 THEN 'GARMETIX ST'"
        Consulta = Consulta + "       ELSE CASE WHEN Log_SISTEMA.idSistemaEntrada = 3 THEN 'GARMETIX PL'"
        Consulta = Consulta + "       ELSE CASE WHEN Log_SISTEMA.idSistemaEntrada = 4 THEN 'GARMETIX IA'"
        Consulta = Consulta + "           END END END END sgSistema"
        Consulta = Consulta + " FROM LOG_SISTEMA"
        Consulta = Consulta + " INNER JOIN DATAVIEW_USUARIO"
        Consulta = Consulta + "    ON (    DATAVIEW_USUARIO.CdUsuario = LOG_SISTEMA.CdUsuario"
        ' Maps the log's system id to the first character of CdUsuarioSistema: 3→1, 1→2, 2→3, 4→9.
        ' funRetornaSistemaUsuario uses the same mapping for user lookups, so the two must change
        ' together.
        Consulta = Consulta + "        AND LEFT(DATAVIEW_USUARIO.CdUsuarioSistema,1) = "
        Consulta = Consulta + "             CASE WHEN LOG_SISTEMA.idSistemaEntrada = 3 THEN 1"
        Consulta = Consulta + "        ELSE CASE WHEN LOG_SISTEMA.idSistemaEntrada = 1 THEN 2"
        Consulta = Consulta + "        ELSE CASE WHEN LOG_SISTEMA.idSistemaEntrada = 2 THEN 3"
        Consulta = Consulta + "        ELSE CASE WHEN LOG_SISTEMA.idSistemaEntrada = 4 THEN 9"
        Consulta = Consulta + "             END END END END"
        Consulta = Consulta + "       )"
        Consulta = Consulta + " WHERE ("

        If (modFuncoes.fugRetornaValorCombo(cboSistema) <> 99) Then
            Consulta = Consulta + "     LOG_SISTEMA.idSistemaEntrada = " & modFuncoes.fugRetornaValorCombo(cboSistema)
        Else
            Consulta = Consulta + "     1 = 1"
        End If

        ' Keeps '[IA] Bloqueio de movimento' rows from the system code returned for "IACETIL" even
        ' when another system is selected.
        Consulta = Consulta + "         OR"
        Consulta = Consulta + "        (LOG_SISTEMA.idSistemaEntrada = " & modFuncoesGerais.fugRetornaCodigoSistemaEntrada("IACETIL") & " AND LOG_SISTEMA.dsFuncao = '[IA] Bloqueio de movimento')"
        Consulta = Consulta + "       )"
        Consulta = Consulta + $"   AND LOG_SISTEMA.dtMovimento >= {CDate(mskdtMovimentoInicial.Text).ToSqlComData()}"
        Consulta = Consulta + $"   AND LOG_SISTEMA.dtMovimento <= {CDate(mskdtMovimentoFinal.Text).ToSqlComData()}"
        Consulta = Consulta + $"   AND LOG_SISTEMA.dtAtual >= {CDate(mskdtSistemaInicial.Text).ToSqlComData()}"
        ' The upper bound is the day after the final date with a strict <, so the whole final day
        ' is included. For example, a final date of 31/01 gives dtAtual < 01/02, which keeps a row
        ' recorded at 31/01 23:59.
        Consulta = Consulta + $"   AND LOG_SISTEMA.dtAtual <  {CDate(mskdtSistemaFinal.Text).AddDays(1).ToSqlComData()}"
        Consulta = Consulta + "   AND LOG_SISTEMA.dsFuncao <> ''"

        ' "999" is the all-users value set by subInicializaUsuario. This is a text comparison, so
        ' the user filter is skipped only for that exact text.
        If (mskcdUsuario.Text <> "999") Then
            Consulta = Consulta + " AND LOG_SISTEMA.cdUsuario = " & Val(mskcdUsuario.Text)
        End If

        If (modFuncoes.fugRetornaValorCombo(cboFuncionalidade) <> 99) Then
            Consulta = Consulta + " AND LOG_SISTEMA.cdFuncionalidade = " & modFuncoes.fugRetornaValorCombo(cboFuncionalidade)
        End If

        If (glbIdUtilizaLog.Value = "G") Then
            ' The outer check already holds, so this adds the filter only when optRelatorio(1) is
            ' not selected. It hides tasks starting with "Consulta", "Relatório", "Entrada no" or
            ' "Saída do"; each SUBSTRING length matches its prefix.
            If (glbIdUtilizaLog.Value = "G" And optRelatorio(1).Value) = False Then
                Consulta = Consulta + " AND (SUBSTRING(LOG_SISTEMA.dsTarefa,1,8) <> 'Consulta'"
                Consulta = Consulta + " AND SUBSTRING(LOG_SISTEMA.dsTarefa,1,9) <> 'Relatório'"
                Consulta = Consulta + " AND SUBSTRING(LOG_SISTEMA.dsTarefa,1,10) <> 'Entrada no'"
                Consulta = Consulta + " AND SUBSTRING(LOG_SISTEMA.dsTarefa,1,8) <> 'Saída do')"
            End If
        End If

        Consulta = Consulta + " ORDER BY DtAtual"

        Return Consulta

    End Function

    ''' <summary>
    ''' Prints what the grid holds. If the grid is empty, it loads once with parConsulta False so
    ''' the no-data message below is the only one shown.
    ''' </summary>
    Private Sub subImprimeGrid()

        If glfGridData.Dados.Count = 0 Then
            subCarregaGrid(False)
        End If

        If glfGridData.Dados.Count = 0 Then
            SULibrary.modSULIB.supSMsgBox("Não possui registros a serem impressos!", CInt(VBRUN.VbMsgBoxStyle.vbInformation))
            Exit Sub
        End If

        subExportaContainerGrid()

        ' In "G" mode the filters and the grid are reset after every export.
        If glbIdUtilizaLog.Value = "G" Then
            limpa_form()
        End If

    End Sub

    ''' <summary>
    ''' The first report page repeats the selected filters (system, user, movement period,
    ''' functionality); the system-date range is not included.
    ''' </summary>
    Private Sub subExportaContainerGrid()

        Dim exportaGridData As New ExportaGridDataStimulsoft
        exportaGridData.TituloRelatorio = Me.Caption

        exportaGridData.AdicionaLinhasPrimeiraPagina("Sistema: " & cboSistema.Text)
        exportaGridData.AdicionaLinhasPrimeiraPagina("Usuário: " & mskcdUsuario.Text & " - " & mskcdUsuario.Description)
        exportaGridData.AdicionaLinhasPrimeiraPagina("Período: " & mskdtMovimentoInicial.Text & " a " & mskdtMovimentoFinal.Text)
        exportaGridData.AdicionaLinhasPrimeiraPagina("Funcionalidade: " & cboFuncionalidade.Text)

        exportaGridData.ExportaGridData(glfGridData, glbUFPrefeitura, modImpressaoRelatorios.ObterInformacoesRodape())

    End Sub
    ''' <summary>
    ''' Sets up the grid before PreencheCombo. The actual clearing of fields happens on the first
    ''' paint, flagged by locPrimeiraVez.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        modFuncoesGerais.subPoeHelpContexIdObjetos(Me)
        SULibrary.modSULIB.supAtribuiPermissaoBotoes(Me)

        SULibrary.modSULIB.supCentralizaForm(Me)

        SULibrary.modSULIB.supTornaLabelTransparente(Me)

        subCriaGrid()

        PreencheCombo()

        ' The report-type frame exists only in "G" log mode, the same mode that enables the task
        ' filter in the query.
        FraListar.Visible = glbIdUtilizaLog.Value = "G"

        locPrimeiraVez = True

    End Sub
    Private Sub Form_Paint() Handles MyBase.Paint

        If locPrimeiraVez Then
            locPrimeiraVez = False

            SULibrary.modSULIB.supLimpaForm(Me)
        End If

    End Sub

    ''' <summary>
    ''' Binds glfGridData to trgLog as a read-only grid. Column names must match the aliases in
    ''' funRetorna_SQL_Consulta (sgSistema, Login, Release), or the data will not fill them.
    ''' </summary>
    Private Sub subCriaGrid()

        glfGridData = modFuncoesGerais.fugLiberaCriaGridData(glfGridData)

        glfGridData.PermiteExcluirRegistros = False
        glfGridData.PermiteInserirRegistros = False

        glfGridData.Editavel = False

        glfGridData.Grid = trgLog

        glfGridData.AdicionaColuna("sgSistema", SULibrary.enuGridColumnType.Alfanumerico, "Sistema")
        glfGridData.AdicionaColuna("NmUsuario", SULibrary.enuGridColumnType.Alfanumerico, "Usuário")
        glfGridData.AdicionaColuna("dtMovimento", SULibrary.enuGridColumnType.Data, "Data Movimento")
        glfGridData.AdicionaColuna("dtAtual", SULibrary.enuGridColumnType.Data, "Data Gravação")
        glfGridData.AdicionaColuna("dsFuncao", SULibrary.enuGridColumnType.Alfanumerico, "Opção")
        glfGridData.AdicionaColuna("dsTarefa", SULibrary.enuGridColumnType.Alfanumerico, "Operação")
        glfGridData.AdicionaColuna("Login", SULibrary.enuGridColumnType.Alfanumerico, "Login Computador")
        glfGridData.AdicionaColuna("Release", SULibrary.enuGridColumnType.Inteiro, "Versão")

        glfGridData.ColunaPorNome("sgSistema").Tamanho = 10
        glfGridData.ColunaPorNome("sgSistema").AlinhamentoConteudo = SUControls.SUGridAlignment.Center
        glfGridData.ColunaPorNome("nmUsuario").Tamanho = 11
        glfGridData.ColunaPorNome("nmUsuario").AlinhamentoConteudo = SUControls.SUGridAlignment.Right
        glfGridData.ColunaPorNome("dtAtual").Tamanho = 12
        glfGridData.ColunaPorNome("dtAtual").Tamanho = 16
        glfGridData.ColunaPorNome("dtAtual").Mascara = "dd/mm/yyyy hh:nn"
        glfGridData.ColunaPorNome("dsFuncao").Tamanho = 30
        glfGridData.ColunaPorNome("dsTarefa").Tamanho = 40
        glfGridData.ColunaPorNome("Login").Tamanho = 25
        glfGridData.ColunaPorNome("Release").Tamanho = 13
        glfGridData.ColunaPorNome("Release").AlinhamentoConteudo = SUControls.SUGridAlignment.Left
        ' Shows the release digits grouped as 000.00.00.000.
        glfGridData.ColunaPorNome("Release").Mascara = "000\.00\.00\.000"

        glfGridData.MontaGrid()

    End Sub

    ''' <summary>
    ''' Movement dates cover the first day of the month of glbDtMovimento through glbDtMovimento.
    ''' System dates cover 1 January of the current year through now.
    ''' </summary>
    Private Sub SubInicializarDatas()

        mskdtMovimentoInicial.Text = modCalendario.fugRetornaPrimeiroDiadoMes(CShort(VariaveisGlobais.glbDtMovimento.Month))
        mskdtMovimentoFinal.Text = VariaveisGlobais.glbDtMovimento
        mskdtSistemaInicial.Text = modCalendario.fugRetornaPrimeiroDiadoMes(CShort(1), CShort(Now.Year))
        mskdtSistemaFinal.Text = Now

    End Sub

    ''' <summary>
    ''' Restores every filter to its default, leaves the user field disabled at 999, and empties the
    ''' grid.
    ''' </summary>
    Private Sub limpa_form()

        subInicializaUsuario()

        SubInicializarDatas()

        sbbButtonBar.ButtonEnabled("Imprime") = True

        mskcdUsuario.Enabled = False

        cboSistema.ListIndex = 0
        cboFuncionalidade.ListIndex = 0

        If glbIdUtilizaLog.Value = "G" Then
            ' Selecting index 1 drops the task-prefix filter, so the next query returns all tasks.
            optRelatorio(1).Value = True
        End If

        glfGridData.Dados.DeleteAll()
        glfGridData.Atualiza()

    End Sub


    ''' <summary>
    ''' Detaches the grid control before releasing glfGridData, so the grid wrapper no longer
    ''' references trgLog.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Me.Hide()

        If Not glfGridData Is Nothing Then

            glfGridData.Grid = Nothing
            glfGridData = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Supplies full text as tooltips for the name, function, task, login and release columns.
    ''' Other columns leave Value unchanged.
    ''' </summary>
    Private Sub glfGridData_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal ColumnText As String, ByRef Value As String) Handles glfGridData.FetchToolTip

        ' Ignores rows beyond the loaded record count.
        If glfGridData.Dados.Count < Row Then
            Exit Sub
        End If

        ' Saves the current record position and restores it at the end, so moving Index for the
        ' tooltip does not change the grid's selected record.
        glfGridData.Dados.SaveIndex()

        glfGridData.Dados.Index = Row

        Select Case ColumnName
            Case "NmUsuario"

                Value = glfGridData.Dados.FieldByName("NmUsuario").AsString

            Case "dsFuncao"

                Value = glfGridData.Dados.FieldByName("dsFuncao").AsString

            Case "dsTarefa"

                Value = glfGridData.Dados.FieldByName("dsTarefa").AsString

            Case "Login"

                Value = glfGridData.Dados.FieldByName("Login").AsString

            Case "Release"

                Value = glfGridData.Dados.FieldByName("Release").AsString

        End Select

        glfGridData.Dados.LoadIndex()

    End Sub

    ''' <summary>
    ''' Opens the shared lookup dialog. SULibrary takes its parameters from the globals set here, so
    ''' all of them must be assigned before sugConsultaTabela runs.
    ''' </summary>
    Private Sub mskcdUsuario_ButtonClick() Handles mskcdUsuario.ButtonClick

        SULibrary.modSUSQL.glbConnect = modConstantesGerais.glbDatabaseMvtoODBC.Connect

        SULibrary.modSULIB.glbNomeDatabase = ""
        SULibrary.modSULIB.glbTituloConsulta = "Usuários"
        SULibrary.modSULIB.glbNomeTabela = "DATAVIEW_USUARIO"
        SULibrary.modSULIB.glbCampo = "cdUsuario NmUsuario"
        SULibrary.modSULIB.glbRetorno = "cdUsuario"

        Dim consulta As String

        consulta = " SELECT cdUsuario, NmUsuario"
        consulta = consulta & "  FROM DATAVIEW_USUARIO"
        consulta = consulta & " WHERE LEFT(DATAVIEW_USUARIO.cdUsuarioSistema,1) = " & funRetornaSistemaUsuario()

        SULibrary.modSULIB.glbNomeColunas = "[Código] [Nome]"
        SULibrary.modSULIB.glbTamanhoColunas = "7 55"

        modFuncoesGerais.sugConsultaTabela(consulta)

        If SULibrary.modSULIB.glbItemSelect <> "" Then
            mskcdUsuario.Text = SULibrary.modSULIB.glbItemSelect
            ' Moving focus away fires mskcdUsuario_Leave, which validates the chosen code and
            ' fills its description.
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Checks the typed user against the selected system and shows the user's name. On success the
    ''' field is locked until cboSistema_Leave or a failed query unlocks it.
    ''' </summary>
    Private Sub mskcdUsuario_Leave() Handles mskcdUsuario.Leave

        If SULibrary.modSULIB.supValidaCampo(mskcdUsuario) = False Then Exit Sub

        If SULibrary.modSULIB.supCampoPreenchido(mskcdUsuario) = False Then Exit Sub

        Dim dbConsulta As VBLibrary.DAORecordset

        ' 999 stands for all users and needs no lookup.
        If Val(mskcdUsuario.Text) = 999 Then
            mskcdUsuario.Description = "Todos"
        End If

        If Val(mskcdUsuario.Text) <> 999 Then
            If Not SULibrary.modSUSQL.supConsultaSQL(" SELECT nmUsuario" & "  FROM DATAVIEW_USUARIO" & " WHERE cdUsuario = " & Val(mskcdUsuario.Text) & "   AND LEFT(DATAVIEW_USUARIO.CdUsuarioSistema,1) = " & funRetornaSistemaUsuario(), 0, modConstantesGerais.glbDatabaseMvtoODBC, dbConsulta) Then
                Exit Sub
            End If

            If dbConsulta.EOF = False Then
                mskcdUsuario.Description = dbConsulta("nmUsuario").Value

                sbbButtonBar.ButtonEnabled("Consulta") = True
            Else
                dbConsulta.Close()
                SULibrary.modSULIB.supSMsgBox("Usuário não cadastrado para o sistema selecionado!", 48)
                SULibrary.modSULIB.supVoltaCampo(mskcdUsuario)
                Exit Sub
            End If

            dbConsulta.Close()
        End If

        mskcdUsuario.Enabled = False

    End Sub

    ''' <summary>
    ''' Reloads glfGridData from the database with the current filters. parConsulta True is for the
    ''' Consulta button: it reports an empty result and moves focus. The print path passes False and
    ''' handles the empty case itself.
    ''' </summary>
    Private Sub subCarregaGrid(ByVal parConsulta As Boolean)

        ' Processes pending window messages so the form repaints before the hourglass and the
        ' load.
        VBLibrary.VB6Methods.DoEvents6()

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Clears old rows first, so a failed or empty load leaves an empty grid instead of stale
        ' data.
        glfGridData.Dados.DeleteAll()

        modContainer.CarregaSQL_Mvto(funRetorna_SQL_Consulta(), glfGridData.Dados, False)

        glfGridData.Atualiza()

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If parConsulta Then
            If glfGridData.Dados.Count = 0 Then
                SULibrary.modSULIB.supSMsgBox("Nenhum Histórico de Acesso encontrado neste período.", CInt(VBRUN.VbMsgBoxStyle.vbInformation))

                ' Unlocks the user field so the user can change the filter after an empty result.
                mskcdUsuario.Enabled = True

                SULibrary.modSULIB.supVoltaCampo(cboSistema)
            Else
                SULibrary.modSULIB.supVoltaCampo(trgLog)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stops at the first empty field, in this order: user, movement dates, system dates. Date
    ''' validity is checked only by the Leave handlers.
    ''' </summary>
    Private Function FunVerificaCamposPreenchidos() As Boolean

        If Not SULibrary.modSULIB.supCampoPreenchido(mskcdUsuario) Then Return False

        If Not SULibrary.modSULIB.supCampoPreenchido(mskdtMovimentoInicial) Then Return False
        If Not SULibrary.modSULIB.supCampoPreenchido(mskdtMovimentoFinal) Then Return False

        If Not SULibrary.modSULIB.supCampoPreenchido(mskdtSistemaInicial) Then Return False
        If Not SULibrary.modSULIB.supCampoPreenchido(mskdtSistemaFinal) Then Return False

        Return True

    End Function

    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        If FunVerificaCamposPreenchidos() Then

            subCarregaGrid(True)

        End If

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        'ATENÇÃO: Em hipótese alguma retire as chamadas do método DoEvents
        'esses métodos impossibilitam que o usuário faça um clique duplo e cause erros
        'inesperados. Ver FDS 6647 dos erros "Animation há instance" e problemas em usar impressora
        VBLibrary.VB6Methods.DoEvents6()
        ' The button stays disabled while printing. The Finally block turns it back on on every
        ' path, including the early exit for missing fields.
        Try
            sbbButtonBar.ButtonEnabled("Imprime") = False

            If Not FunVerificaCamposPreenchidos() Then
                Exit Sub
            End If

            sbbButtonBar.ButtonEnabled("Imprime") = False

            subImprimeGrid()

            SULibrary.modSULIB.supVoltaCampo(cboSistema)
        Finally
            sbbButtonBar.ButtonEnabled("Imprime") = True
        End Try

    End Sub

    ''' <summary>
    ''' The 99 entries are the "all" sentinels checked in funRetorna_SQL_Consulta and
    ''' cboSistema_Leave. System values 1–4 match the idSistemaEntrada values in the query's CASE.
    ''' </summary>
    Private Sub PreencheCombo()

        modFuncoesGerais.sugInsereRegistroCombo(CType(cboSistema, VBLibrary.VB6ComboBox), "Todos", 99)
        modFuncoesGerais.sugInsereRegistroCombo(CType(cboSistema, VBLibrary.VB6ComboBox), "GARMETIX CP", 1)
        modFuncoesGerais.sugInsereRegistroCombo(CType(cboSistema, VBLibrary.VB6ComboBox), "GARMETIX ST", 2)
        modFuncoesGerais.sugInsereRegistroCombo(CType(cboSistema, VBLibrary.VB6ComboBox), "GARMETIX PL", 3)
        modFuncoesGerais.sugInsereRegistroCombo(CType(cboSistema, VBLibrary.VB6ComboBox), "GARMETIX IA", 4)

        modFuncoesGerais.sugInsereRegistroCombo(CType(cboFuncionalidade, VBLibrary.VB6ComboBox), "Todas", 99)

        ' Functionalities are listed by description. Each enum key becomes the combo value that
        ' filters cdFuncionalidade.
        For Each lista In FunRetornaListaFiltro().OrderBy(Function(x) x.Value)
            modFuncoesGerais.sugInsereRegistroCombo(CType(cboFuncionalidade, VBLibrary.VB6ComboBox), lista.Value, lista.Key)
        Next
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        limpa_form()

        SULibrary.modSULIB.supVoltaCampo(cboSistema)

    End Sub

    Private Sub trgLog_Leave() Handles trgLog.Leave

        SULibrary.modSULIB.supValidaCampo(trgLog)

    End Sub

    Private Sub cboSistema_Leave(sender As Object, e As EventArgs) Handles cboSistema.Leave

        If Not SULibrary.modSULIB.supValidaCampo(cboSistema) Then Exit Sub

        ' If focus went to the button bar, the leave is ignored so the button's action runs
        ' without focus being moved.
        If Me.ActiveControl6 Is sbbButtonBar Then Exit Sub

        If modFuncoes.fugRetornaValorCombo(cboSistema) = 99 Then

            subInicializaUsuario()
            mskcdUsuario.Enabled = False
            SULibrary.modSULIB.supVoltaCampo(cboFuncionalidade)

        Else

            mskcdUsuario.Enabled = True
            SULibrary.modSULIB.supVoltaCampo(mskcdUsuario)

        End If

    End Sub

    Private Sub subInicializaUsuario()

        mskcdUsuario.Text = "999"
        mskcdUsuario.Description = "Todos"

    End Sub

    Private Function funRetornaSistemaUsuario() As Integer

        Select Case modFuncoes.fugRetornaValorCombo(cboSistema)
            Case 3
                funRetornaSistemaUsuario = 1
            Case 1
                funRetornaSistemaUsuario = 2
            Case 2
                funRetornaSistemaUsuario = 3
            Case 4
                funRetornaSistemaUsuario = 9
            Case Else
                funRetornaSistemaUsuario = 0
        End Select

    End Function

    ''' <summary>
    ''' Builds the functionality filter from a fixed base set plus entries that depend on the
    ''' exercise year, the system with its module licence, and the state. Dictionary.Add throws on a
    ''' repeated key, so each added entry must be distinct from the base set.
    ''' </summary>
    Private Function FunRetornaListaFiltro() As Dictionary(Of enuFormulario, String)

        Dim formularios As Dictionary(Of enuFormulario, String)

        formularios = New Dictionary(Of enuFormulario, String) From {
                    {enuFormulario.ARQUIVOS_ATOS_CADASTRO, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.ARQUIVOS_ATOS_CADASTRO)},
                    {enuFormulario.ARQUIVOS_ATOS_LISTAGEM, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.ARQUIVOS_ATOS_LISTAGEM)},
                    {enuFormulario.ARQUIVOS_ATOS_UNIFICACAO, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.ARQUIVOS_ATOS_UNIFICACAO)},
                    {enuFormulario.ARQUIVOS_MOVIMENTO_LIQUIDACAO, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.ARQUIVOS_MOVIMENTO_LIQUIDACAO)},
                    {enuFormulario.ARQUIVOS_MOVIMENTO_ORDEMPAGAMENTO, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.ARQUIVOS_MOVIMENTO_ORDEMPAGAMENTO)},
                    {enuFormulario.CONSULTA_CONSULTAVALORES, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.CONSULTA_CONSULTAVALORES)},
                    {enuFormulario.BAIXAPAGO_EXTRAORCAMENTARIA, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.BAIXAPAGO_EXTRAORCAMENTARIA)},
                    {enuFormulario.BAIXAPAGO_PAGAMENTO, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.BAIXAPAGO_PAGAMENTO)},
                    {enuFormulario.BAIXAPAGO_RESTOSAPAGARGERAL, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.BAIXAPAGO_RESTOSAPAGARGERAL)},
                    {enuFormulario.BAIXAPAGO_RESTOSAPAGAR_CANCELAMENTO, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.BAIXAPAGO_RESTOSAPAGAR_CANCELAMENTO)},
                    {enuFormulario.BAIXAPAGO_RESTOSAPAGAR_ANULACAO, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.BAIXAPAGO_RESTOSAPAGAR_ANULACAO)},
                    {enuFormulario.ORCAMENTO_IMPORTACAO_CENTRALIZADO, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.ORCAMENTO_IMPORTACAO_CENTRALIZADO)},
                    {enuFormulario.CONSULTA_CONCILIACAO_SAFI, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.CONSULTA_CONCILIACAO_SAFI)},
                    {enuFormulario.DESCENTRALIZACAO_RESSARCIMENTO, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.DESCENTRALIZACAO_RESSARCIMENTO)},
                    {enuFormulario.DESCENTRALIZACAO_RESSARCIMENTO_NOTA_ORCAMENTARIA, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.DESCENTRALIZACAO_RESSARCIMENTO_NOTA_ORCAMENTARIA)}
                    }

        ' The entry is added only for exercises from 2020 onward.
        If (modConstantesGerais.glbExercicio >= 2020) Then
            formularios.Add(enuFormulario.ARQUIVOS_EMPENHO_ORDINARIO, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.ARQUIVOS_EMPENHO_ORDINARIO))
        End If

        ' Both entries require the TORRAVO_ST system and module 1 reported as licensed.
        If (modConstantesGerais.glbSistema = enumSistema.TORRAVO_ST) AndAlso (SULibrary.modSULIB.supLeLicencaModulos(1, False)) Then
            formularios.Add(enuFormulario.MOVIMENTO_TERMO_DE_TRANSFERENCIA_EMISSAO_BELO_HORIZONTE, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.MOVIMENTO_TERMO_DE_TRANSFERENCIA_EMISSAO_BELO_HORIZONTE))
            formularios.Add(enuFormulario.MOVIMENTO_TERMO_DE_TRANSFERENCIA_RECEBIMENTO_BELO_HORIZONTE, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.MOVIMENTO_TERMO_DE_TRANSFERENCIA_RECEBIMENTO_BELO_HORIZONTE))
        End If

        If modConstantesGerais.glbUFPrefeitura = "RS" Then
            formularios.Add(enuFormulario.ARQUIVO_DE_RETORNO_DE_DEPENDENCIAS, GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.ARQUIVO_DE_RETORNO_DE_DEPENDENCIAS))
        End If

        Return formularios

    End Function

    ''' <summary>
    ''' Passes the key to sugAbreCombobox so the functionality list can be opened from the keyboard.
    ''' </summary>
    Private Sub cboFuncionalidade_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles cboFuncionalidade.KeyDown

        modFuncoesGerais.sugAbreCombobox(cboFuncionalidade, keyCode, True)

    End Sub
    ''' <summary>
    ''' If the calendar returns False, focus goes back to the field.
    ''' </summary>
    Private Sub mskdtMovimentoInicial_ButtonClick() Handles mskdtMovimentoInicial.ButtonClick

        If Not modCalendario.fugMostraTelaCalendario(Me, mskdtMovimentoInicial) Then
            SULibrary.modSULIB.supVoltaCampo(mskdtMovimentoInicial)
        End If

    End Sub
    ''' <summary>
    ''' After validation, the initial movement date must also fall in the year of glbExercicio.
    ''' Otherwise a warning is shown and focus returns.
    ''' </summary>
    Private Sub mskdtMovimentoInicial_Leave(sender As Object, e As EventArgs) Handles mskdtMovimentoInicial.Leave

        Dim parMsg As String = ""

        If SULibrary.modSULIB.supValidaCampo(mskdtMovimentoInicial) = False Then
            Exit Sub
        End If

        If SULibrary.modSULIB.supCampoPreenchido(mskdtMovimentoInicial) = False Then
            Exit Sub
        End If

        If SULibrary.modSULIB.supValidaData(mskdtMovimentoInicial, parMsg) Then

            If Year(mskdtMovimentoInicial.Text) <> modConstantesGerais.glbExercicio Then
                SULibrary.modSULIB.supSMsgBox("O ano da Data de Movimentação Inicial deve ser igual ao Exercício Atual (" & modConstantesGerais.glbExercicio & ").", CInt(VBRUN.VbMsgBoxStyle.vbExclamation))
                SULibrary.modSULIB.supVoltaCampo(mskdtMovimentoInicial)
            End If

        End If

    End Sub
    Private Sub mskdtMovimentoFinal_ButtonClick() Handles mskdtMovimentoFinal.ButtonClick

        If Not modCalendario.fugMostraTelaCalendario(Me, mskdtMovimentoFinal) Then
            SULibrary.modSULIB.supVoltaCampo(mskdtMovimentoFinal)
        End If

    End Sub

    ''' <summary>
    ''' Applies the same exercise-year rule as the initial movement date, so both bounds stay in the
    ''' current exercise.
    ''' </summary>
    Private Sub mskdtMovimentoFinal_Leave(sender As Object, e As EventArgs) Handles mskdtMovimentoFinal.Leave

        Dim parMsg As String = ""

        If SULibrary.modSULIB.supValidaCampo(mskdtMovimentoFinal) = False Then
            Exit Sub
        End If

        If SULibrary.modSULIB.supCampoPreenchido(mskdtMovimentoFinal) = False Then
            Exit Sub
        End If

        If SULibrary.modSULIB.supValidaData(mskdtMovimentoFinal, parMsg) Then

            If Year(mskdtMovimentoFinal.Text) <> modConstantesGerais.glbExercicio Then
                SULibrary.modSULIB.supSMsgBox("O ano da Data de Movimentação Final deve ser igual ao Exercício Atual (" & modConstantesGerais.glbExercicio & ").", CInt(VBRUN.VbMsgBoxStyle.vbExclamation))
                SULibrary.modSULIB.supVoltaCampo(mskdtMovimentoFinal)
            End If

        End If

    End Sub

    Private Sub mskdtSistemaFinal_ButtonClick() Handles mskdtSistemaFinal.ButtonClick

        If Not modCalendario.fugMostraTelaCalendario(Me, mskdtSistemaFinal) Then
            SULibrary.modSULIB.supVoltaCampo(mskdtSistemaFinal)
        End If

    End Sub

    ''' <summary>
    ''' System dates are only checked as valid dates, with no exercise-year limit, since they filter
    ''' the recording timestamp.
    ''' </summary>
    Private Sub mskdtSistemaFinal_Leave(sender As Object, e As EventArgs) Handles mskdtSistemaFinal.Leave

        Dim parMsg As String = ""

        If SULibrary.modSULIB.supValidaCampo(mskdtSistemaFinal) = False Then
            Exit Sub
        End If

        If SULibrary.modSULIB.supCampoPreenchido(mskdtSistemaFinal) = False Then
            Exit Sub
        End If

        SULibrary.modSULIB.supValidaData(mskdtSistemaFinal, parMsg)

    End Sub

    ''' <summary>
    ''' Like the final system date, this is only checked for a valid date.
    ''' </summary>
    Private Sub mskdtSistemaInicial_Leave(sender As Object, e As EventArgs) Handles mskdtSistemaInicial.Leave

        Dim parMsg As String = ""

        If SULibrary.modSULIB.supValidaCampo(mskdtSistemaInicial) = False Then
            Exit Sub
        End If

        If SULibrary.modSULIB.supCampoPreenchido(mskdtSistemaInicial) = False Then
            Exit Sub
        End If

        SULibrary.modSULIB.supValidaData(mskdtSistemaInicial, parMsg)

    End Sub

    ''' <summary>
    ''' Opens the calendar for the initial system date. If it returns False, focus returns to the
    ''' field.
    ''' </summary>
    Private Sub mskdtSistemaInicial_ButtonClick() Handles mskdtSistemaInicial.ButtonClick

        If Not modCalendario.fugMostraTelaCalendario(Me, mskdtSistemaInicial) Then
            SULibrary.modSULIB.supVoltaCampo(mskdtSistemaInicial)
        End If

    End Sub

End Class
