' Edits one physical-goal evaluation of a budget action. The caller first pushes the context
' through the Set methods, and subLimpaTudo shows that context read-only, loading the stored
' values when the id is positive. In normal mode, Grava saves inside a transaction: it rejects a
' duplicate key and date, adds or updates, then writes the audit log. When _ehLiquidacaoSubEmpenho
' is set, Grava only marks that the user saved, and MostraTela rebuilds the view model from the
' screen into the caller's reference. Exclui removes the record and logs it in one transaction.
' The underscore fields are the state shared by all these handlers.
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.PL.Aplicacao
Imports VBLibrary

Public Class frmPPAAvaliacaoAcao
    ''' <summary>
    ''' Zero means a new evaluation. A positive value means an existing record: subLimpaTudo loads
    ''' it, saving updates it instead of adding, and Exclui is enabled.
    ''' </summary>
    Private _idAvaliacaoMetaFisica As Integer
    Private _exercicio As Short
    Private _programa As Integer
    Private _acao As String
    Private _dsAcao As String
    Private _funcional As String
    Private _dsFuncional As String
    Private _produto As String
    Private _dsProduto As String
    Private _unidade As String
    Private _destino As Integer
    Private _projetoAtividade As Integer
    Private _subprojetoAtividade As Integer
    Private _orgao As Integer
    Private _departamento As Integer
    Private _funcao As Integer
    Private _subfuncao As Integer
    ''' <summary>
    ''' Goes into the view model's unidade field, whereas _unidade is only the display text shown in
    ''' mskUnidade.
    ''' </summary>
    Private _unidadeprojetoAtividade As Integer
    ''' <summary>
    ''' When true, the Limpa handler warns, disables Grava and Exclui, and closes the form.
    ''' </summary>
    Private _exercicioEncerrado As Boolean
    ''' <summary>
    ''' Shown read-only together with _vlLiquidado only in sub-commitment mode; neither is copied
    ''' into the view model.
    ''' </summary>
    Private _quantidadeEstimada As Double
    Private _vlLiquidado As Double
    Private _dataAvaliacao As Date
    ''' <summary>
    ''' Set only on the sub-commitment save path; MostraTela reads it after the modal form closes to
    ''' decide whether to replace the caller's view model.
    ''' </summary>
    Private glfClicouGrava As Boolean
    ''' <summary>
    ''' Switches Grava from persisting through the service to handing the data back through
    ''' MostraTela, and makes the estimated and liquidated fields visible.
    ''' </summary>
    Private _ehLiquidacaoSubEmpenho As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    Public Sub SetIdAvaliacaoMetaFisica(ByVal value As Integer)
        _idAvaliacaoMetaFisica = value
    End Sub

    Public Sub SetExercicio(ByVal value As Short)
        _exercicio = value
    End Sub

    Public Sub SetehLiquidacaoSubEmpenho(ByVal value As Boolean)
        _ehLiquidacaoSubEmpenho = value
    End Sub

    Public Sub SetPrograma(ByVal value As Integer)
        _programa = value
    End Sub

    Public Sub SetUnidadeProjetoAtividade(ByVal value As Integer)
        _unidadeprojetoAtividade = value
    End Sub

    Public Sub SetAcao(ByVal value As String)
        _acao = value
    End Sub

    Public Sub SetDsAcao(ByVal value As String)
        _dsAcao = value
    End Sub

    Public Sub SetFuncional(ByVal value As String)
        _funcional = value
    End Sub

    Public Sub SetDsFuncional(ByVal value As String)
        _dsFuncional = value
    End Sub

    Public Sub SetProduto(ByVal value As String)
        _produto = value
    End Sub

    Public Sub SetDsProduto(ByVal value As String)
        _dsProduto = value
    End Sub

    Public Sub SetUnidade(ByVal value As String)
        _unidade = value
    End Sub

    Public Sub SetDestino(ByVal value As Integer)
        _destino = value
    End Sub

    Public Sub SetProjetoAtividade(ByVal value As Integer)
        _projetoAtividade = value
    End Sub

    Public Sub SetSubProjetoAtividade(ByVal value As Integer)
        _subprojetoAtividade = value
    End Sub

    Public Sub SetOrgao(ByVal value As Integer)
        _orgao = value
    End Sub

    Public Sub SetDepartamento(ByVal value As Integer)
        _departamento = value
    End Sub

    Public Sub SetFuncao(ByVal value As Integer)
        _funcao = value
    End Sub

    Public Sub SetSubFuncao(ByVal value As Integer)
        _subfuncao = value
    End Sub

    Public Sub SetExercicioEncerrado(ByVal value As Boolean)
        _exercicioEncerrado = value
    End Sub

    Public Sub SetQuantidadeEstimada(ByVal value As Double)
        _quantidadeEstimada = value
    End Sub

    Public Sub SetValorLiquidado(ByVal value As Double)
        _vlLiquidado = value
    End Sub

    Public Sub SetDataAvaliacao(ByVal value As Date)
        _dataAvaliacao = value
    End Sub

    Private Sub frmPPAAvaliacaoAcao_Paint()

        supLimpaForm(Me)

    End Sub

    Private Sub mskDtAvaliacao_ButtonClick() Handles mskDtAvaliacao.ButtonClick

        ' The calendar form reads and writes these globals, so the current evaluation date seeds
        ' it and the chosen date comes back in glbDtCalendario.
        glbDtCalendario = _dataAvaliacao
        glbTopCalendario = CInt(mskDtAvaliacao.Top + Me.Top) + 1350
        glbLeftCalendario = CInt(mskDtAvaliacao.Left + mskDtAvaliacao.Width + Me.Left) + 100
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        ' Shown modally, so the check below runs only after the user closes the calendar.
        Call CPGeral.frmCalendario.Show(1, Nothing)
        ' A Date that is not later than 30/12/1899, the zero date, is treated as no selection, so
        ' the field keeps its text.
        If VB6Methods.IsDate6(glbDtCalendario) AndAlso CDate(glbDtCalendario) > #12/30/1899# Then
            Me.mskDtAvaliacao.Text = glbDtCalendario.ToString
        End If

    End Sub

    Private Sub mskDtAvaliacao_Leave() Handles mskDtAvaliacao.Leave

        If supValidaCampo(mskDtAvaliacao) Then
            If supCampoPreenchido(mskDtAvaliacao) Then
                ' The date must fall in the PPA year given by _exercicio; otherwise focus goes
                ' back to the field.
                If Not fugDataPPAAvaliadoEhValido(_exercicio, CDate(Me.mskDtAvaliacao.Text)) Then
                    Call supSMsgBox("Data informada não corresponde ao ano do PPA que está sendo avaliado.", 64)
                    Call supVoltaCampo(mskDtAvaliacao)
                End If
            End If
        End If

    End Sub

    Private Sub mskQtdRealizada_Leave() Handles mskQtdRealizada.Leave

        If supValidaCampo(mskQtdRealizada) Then
            Call supCampoPreenchido(mskQtdRealizada)
        End If

    End Sub

    Private Sub mskJustificativa_Leave() Handles mskJustificativa.Leave

        If supValidaCampo(mskJustificativa) Then
            ' Justification is mandatory only for SP and SC, matching the Required flag set in
            ' Form_Load.
            If glbUFPrefeitura = "SP" OrElse glbUFPrefeitura = "SC" Then
                Call supCampoPreenchido(mskJustificativa)
            End If
        End If

    End Sub

    Private Sub mskProvidencia_Leave() Handles mskProvidencia.Leave

        Call supValidaCampo(mskProvidencia)

    End Sub

    Private Sub mskRestricoes_Leave() Handles mskRestricoes.Leave

        Call supValidaCampo(mskRestricoes)

    End Sub

    Private Sub Form_Load()

        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        mskJustificativa.Required = glbUFPrefeitura = "SP" OrElse glbUFPrefeitura = "SC"

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        ' The delete, the general log and the TCE log share one transaction and commit only if all
        ' three return True. For example, if Remover succeeds but funIncluiLog returns False, the
        ' removal is rolled back.
        Dim lSrv As IAvaliacaoMetaFisicaServico = New AvaliacaoMetaFisicaServico(False)
        On Error GoTo ErrorHandler

        Call sugBeginTrans()
        Call SugBloqueiaAcessoMultiUsuario()
        If lSrv.Remover(_idAvaliacaoMetaFisica, glbDataBasePAODBC) Then
            glbFuncao = Me.Caption
            glbServico = $"Exclusão: Avaliacao/Programa {_exercicio}.{mskCdAcao.Text}.{mskFuncional.Text}.{mskDtAvaliacao.Text}"
            If funIncluiLog(_dataAvaliacao, glbFuncao, glbServico, "A") Then
                ' The TCE key joins the numeric values of the action and functional codes, each
                ' followed by "/&".
                If funIncluiLogTCE(_dataAvaliacao, glbServico, "AvaliacaoMetaFisica", Val(mskCdAcao.Text) & "/&" & Val(mskFuncional.Text) & "/&") Then
                    Call sugCommitTrans()
                    Call Me.Hide()
                    Exit Sub
                End If
            End If
        End If

' Reached both on a runtime error and by falling through when any step returns False, so every
' failure rolls back and clears the form.
ErrorHandler:
        Call sugRollback()
        Call sugTrataMensagensSistema()

        Call supLimpaForm(Me)

    End Sub


    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' Date and realized quantity are both required; if either is empty, nothing is saved and
        ' the form stays open.
        If supCampoPreenchido(mskDtAvaliacao) AndAlso supCampoPreenchido(mskQtdRealizada) Then

            If Not _ehLiquidacaoSubEmpenho Then

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                Call sugBeginTrans()
                Call SugBloqueiaAcessoMultiUsuario()
                ' A False result covers both a duplicate evaluation and a failed TCE log; in
                ' either case the transaction is rolled back and a message is shown.
                If IncluiAlteraAvaliacaoMetaFisica() Then
                    Call sugCommitTrans()
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Call Me.Hide()
                Else
                    Call sugRollback()
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Call sugTrataMensagensSistema()
                    Exit Sub
                End If


            Else
                ' Nothing is written to the database here. Building the model first makes a bad
                ' date or quantity raise before the flag is set, and MostraTela rebuilds the model
                ' after the form hides.
                CriaAvaliacaoMetaFisicaViewModel()
                glfClicouGrava = True
                Call Me.Hide()
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End If

    End Sub
    Private Function IncluiAlteraAvaliacaoMetaFisica() As Boolean

        Dim lSrv As IAvaliacaoMetaFisicaServico = New AvaliacaoMetaFisicaServico(False)
        Dim xVM As AvaliacaoMetaFisicaViewModel
        Dim vChk As AvaliacaoMetaFisicaViewModel

        xVM = CriaAvaliacaoMetaFisicaViewModel()
        ' Looks up an evaluation with the same budget key on the same date.
        vChk = lSrv.Obter(xVM.exercicio, xVM.programa, xVM.destino, xVM.projeto_atividade, xVM.subprojeto_subatividade, xVM.orgao, xVM.unidade, xVM.departamento, xVM.funcao, xVM.subfuncao, xVM.dataAvaliacao, glbDataBasePAODBC)

        If Not vChk Is Nothing Then

            ' A match with the same id is the record being edited. A different id is a duplicate:
            ' a new form (id 0) facing a stored id 15 on the same day is rejected.
            If vChk.id <> xVM.id Then
                sugTrataMensagensSistema($"Já existe uma avaliação cadastrada para Ação {mskCdAcao.Text} - Destino {xVM.destino} - Projeto Atividade {xVM.projeto_atividade} no dia {xVM.dataAvaliacao.ToString("dd/MM/yyyy")}.")
                Return False
            End If

        End If

        ' The id decides between update and insert and gives the log text its first word.
        If xVM.id > 0 Then
            lSrv.Atualizar(xVM, glbDataBasePAODBC)
            glbServico = "Alteração"
        Else
            lSrv.Adicionar(xVM, glbDataBasePAODBC)
            glbServico = "Inclusão"
        End If

        glbFuncao = Me.Caption
        glbServico = glbServico & " Exercicio " & xVM.exercicio
        glbServico = glbServico & " Programa " & xVM.programa
        glbServico = glbServico & " Destino " & xVM.destino
        glbServico = glbServico & " ProjAtividade " & xVM.projeto_atividade
        glbServico = glbServico & " Data Avaliação " & xVM.dataAvaliacao.ToString("dd/MM/yyyy")

        ' The log text built above goes to the TCE log; if that fails, it rolls back and returns
        ' False so Grava takes its failure path.
        If Not funIncluiLogTCE(_dataAvaliacao, glbServico, "AvaliacaoMetaFisica", Val(mskCdAcao.Text) & "/&" & Val(mskFuncional.Text) & "/&") Then
            Call sugRollback()
            Return False
        End If

        Return True

    End Function


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Call subLimpaTudo()

            ' Deleting is offered only for a stored record.
            If _idAvaliacaoMetaFisica > 0 Then
                Call sbbButtonBar.set_ButtonEnabled("Exclui", True)
            End If

            If _exercicioEncerrado = True Then
                Call supSMsgBox("Exercício já encerrado, não é permitido criar ou alterar Avaliação de Ações.", 64)
                Call sbbButtonBar.set_ButtonEnabled("Grava", False)
                Call sbbButtonBar.set_ButtonEnabled("Exclui", False)
                Call supFechaForm(Me)
            End If

            ' Resets the cursor and puts focus on the date field.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call supVoltaCampo(mskDtAvaliacao)

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    Private Sub subLimpaTudo()

        ' Context fields received through the setters are displayed but locked, so the user edits
        ' only the date, quantity and texts.
        mskCdAcao.Text = _acao
        mskCdAcao.Description = _dsAcao
        mskCdAcao.Enabled = False

        mskFuncional.Text = _funcional
        mskFuncional.Description = _dsFuncional
        mskFuncional.Enabled = False

        mskUnidade.Text = _unidade
        mskUnidade.Enabled = False

        mskProduto.Text = _produto
        mskProduto.Description = _dsProduto
        mskProduto.Enabled = False

        If _ehLiquidacaoSubEmpenho Then
            mskqdtEstimada.Visible = True
            ' Format with digit grouping and two decimals, e.g. 1234.5 shows with two decimals as
            ' 1,234.50 under the group and decimal separators of the current culture.
            mskqdtEstimada.Text = VB6Methods.Format6(_quantidadeEstimada, "###,###,###,##0.00", 0, 0).ToString
            mskqdtEstimada.Enabled = False

            mskvlLiquidado.Visible = True
            mskvlLiquidado.Text = VB6Methods.Format6(_vlLiquidado, "###,###,###,##0.00", 0, 0).ToString
            mskvlLiquidado.Enabled = False
        End If

        ' Existing records take their editable values from the database; a new one gets blank
        ' texts and today's date.
        If _idAvaliacaoMetaFisica > 0 Then
            Dim lSrv As IAvaliacaoMetaFisicaServico = New AvaliacaoMetaFisicaServico(False)
            Dim xTM As AvaliacaoMetaFisicaViewModel = lSrv.ObterporID(_idAvaliacaoMetaFisica, glbDataBasePAODBC)
            mskQtdRealizada.Text = xTM.quantidadeRealizada.ToString
            mskJustificativa.Text = xTM.justificativa
            mskProvidencia.Text = xTM.providencia
            mskRestricoes.Text = xTM.restricao
            mskDtAvaliacao.Text = xTM.dataAvaliacao.ToString
        Else
            mskQtdRealizada.Text = ""
            mskJustificativa.Text = ""
            mskProvidencia.Text = ""
            mskRestricoes.Text = ""
            mskDtAvaliacao.Text = Now.Date.ToString
        End If

    End Sub

    Private Function CriaAvaliacaoMetaFisicaViewModel() As AvaliacaoMetaFisicaViewModel

        Dim xVM As AvaliacaoMetaFisicaViewModel

        ' Merges the setter context with the current screen text; CDate and CDbl raise if the date
        ' or quantity text cannot be converted.
        xVM = New AvaliacaoMetaFisicaViewModel With {
            .dataAvaliacao = CDate(Me.mskDtAvaliacao.Text),
            .exercicio = _exercicio,
            .programa = _programa,
            .destino = _destino,
            .projeto_atividade = _projetoAtividade,
            .subprojeto_subatividade = _subprojetoAtividade,
            .orgao = _orgao,
            .unidade = _unidadeprojetoAtividade,
            .departamento = _departamento,
            .funcao = _funcao,
            .subfuncao = _subfuncao,
            .justificativa = Me.mskJustificativa.Text,
            .providencia = Me.mskProvidencia.Text,
            .quantidadeRealizada = CDbl(Me.mskQtdRealizada.Text),
            .restricao = Me.mskRestricoes.Text,
            .id = _idAvaliacaoMetaFisica
        }

        Return xVM

    End Function

    ''' <summary>
    ''' Clears part of the context so a reused instance starts without the previous id and exercise.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        _idAvaliacaoMetaFisica = 0

        _exercicio = 0
        _programa = 0
        _dsAcao = ""
        _funcional = ""
        _dsFuncional = ""
        _unidade = ""

        Call Me.Hide()

    End Sub
    ''' <summary>
    ''' Opens modally and always returns True. The ByRef argument is replaced only when the
    ''' sub-commitment save path set glfClicouGrava; otherwise the caller's object is left as
    ''' passed.
    ''' </summary>
    Public Function MostraTela(ByRef parAvaliacaoMetaFisicaVM As AvaliacaoMetaFisicaViewModel) As Boolean

        Call Me.Show(1, Nothing)

        If glfClicouGrava Then
            parAvaliacaoMetaFisicaVM = CriaAvaliacaoMetaFisicaViewModel()
        End If

        Return True

    End Function

End Class
