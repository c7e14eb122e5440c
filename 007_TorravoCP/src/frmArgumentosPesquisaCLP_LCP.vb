' Search-argument dialog that filters either standardized entry sets (conjuntos, CLP) or
' standardized entries (lançamentos, LCP) and hands the chosen id and vigência back to the caller.
' MostraTela stores the screen type, reference date and an extra WHERE fragment in form fields. It
' then calls subAjustaTela to shape the layout and restore the user's last saved filters, and
' shows the form modally. On the Consulta button the filters become an SQL string that is passed
' to the shared lookup through glb globals. A pick is read back from glbItemSelect, the filters
' are saved per user and screen, and the form closes so MostraTela can copy the result out.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmArgumentosPesquisaCLP_LCP

    Private glfTipoTela As Short 'Indica qual a tela será apresentada na execução: 1 = Conjunto / 2 = Lançamento
    ''' <summary>
    ''' Reference date set by MostraTela. It is the vigência cutoff in every query and lookup. When
    ''' it is not later than 12/30/1899, the description lookups use 31/12 of glbExercicio instead.
    ''' </summary>
    Private glfDtVigencia As Date
    ''' <summary>
    ''' Set only by the Consulta handler. MostraTela reads it after the modal Show returns to decide
    ''' whether the ByRef outputs are written.
    ''' </summary>
    Private glfConsultouRegistro As Boolean
    ''' <summary>
    ''' Receives the id parsed from the lookup return. MostraTela copies it into the caller's
    ''' parValorSelecionado.
    ''' </summary>
    Private glfValorRetorno As Integer
    ''' <summary>
    ''' Receives the vigência of the chosen row. MostraTela copies it into the caller's optional
    ''' date argument.
    ''' </summary>
    Private glfdtVigenciaSelecionada As Date
    ''' <summary>
    ''' Option grid of entry types. It is created only by subMontaGridTipoLancamento on the
    ''' lançamento layout and released in Form_Unload.
    ''' </summary>
    Private glfGridTipoLancamento As clsGridData
    ''' <summary>
    ''' Extra SQL appended verbatim after all built conditions and before ORDER BY, so a non-empty
    ''' value must start with its own AND.
    ''' </summary>
    Private glfRestricaoWhere As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        cboTipoCampo = New VBLibrary.VB6ControlArray(Of SUControls.SUComboBox)(New SUControls.SUComboBox() {cboTipoCampo_000, cboTipoCampo_001})
        mskcdContaContabil = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {mskcdContaContabil_000, mskcdContaContabil_001})
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Propriedades"

    ''' <summary>
    ''' Restores the filters this user last saved for this screen type, from the single row keyed by
    ''' idTela and cdUsuario that funGravaConfiguracoesFiltro writes. It must run after the combos
    ''' are filled and, on the lançamento layout, after the option grid exists, because it positions
    ''' combos and ticks grid rows.
    ''' </summary>
    Private Sub subCarregaConfiguracoesFiltro()
        Dim rsConfiguracoesSelecionadas As New clsContainer

        Call CarregaSQL_PA("SELECT * FROM PPAConfiguracaoCamposFiltroCLP_LCP WHERE idTela = " & Me.glfTipoTela & _
                            " AND cdUsuario = " & glbcdUsuarioAutentica, _
                            rsConfiguracoesSelecionadas, False)

        Dim rsTipoLancamentoSelecionado As New clsContainer

        ' With no saved row, the defaults placed by subAjustaTela stay as they are.
        If rsConfiguracoesSelecionadas.EOF = False Then
            sugPosicionaCombo(Me.cboTipoCadastro, rsConfiguracoesSelecionadas.FieldByName("idTipoCadastro").AsInteger)
            Me.txtIdentificador.Text = Trim(rsConfiguracoesSelecionadas.FieldByName("dsIdentificador").AsString)
            Me.txtDescricao.Text = Trim(rsConfiguracoesSelecionadas.FieldByName("dsDescricao").AsString)
            ' A zero here means the field was blank when saved (Val of empty text is 0), so the
            ' field is left empty instead of showing 0.
            If rsConfiguracoesSelecionadas.FieldByName("idCLP_LCP").AsInteger > 0 Then
                Me.mskLCP_CLP.Text = rsConfiguracoesSelecionadas.FieldByName("idCLP_LCP").AsInteger
            End If
            ' The kind combo is positioned before the code is filled, so subPreencheDescricao
            ' looks the code up under the right kind.
            Call sugPosicionaCombo(Me.cboTipoCampo(0), rsConfiguracoesSelecionadas.FieldByName("idTipoDebito").AsInteger)
            If rsConfiguracoesSelecionadas.FieldByName("cdContaDebito").AsInteger > 0 Then
                Me.mskcdContaContabil(0).Text = rsConfiguracoesSelecionadas.FieldByName("cdContaDebito").AsInteger
                Call subPreencheDescricao(0)
            End If
            Call sugPosicionaCombo(Me.cboTipoCampo(1), rsConfiguracoesSelecionadas.FieldByName("idTipoCredito").AsInteger)
            If rsConfiguracoesSelecionadas.FieldByName("cdContaCredito").AsInteger > 0 Then
                Me.mskcdContaContabil(1).Text = rsConfiguracoesSelecionadas.FieldByName("cdContaCredito").AsInteger
                Call subPreencheDescricao(1)
            End If

            'Configurações TCE/MG
            If Trim(rsConfiguracoesSelecionadas.FieldByName("idTipoLancamentoContabil").AsString) <> "" Then
                ' The saved options are a comma-separated id list such as "0,4,12". SplitS turns
                ' it into one row per id in a temporary container.
                rsTipoLancamentoSelecionado.AddField("idOpcao", enuContainerDataType.datLongInteger)
                rsTipoLancamentoSelecionado.SplitS("idOpcao", ",", rsConfiguracoesSelecionadas.FieldByName("idTipoLancamentoContabil").AsString)

                rsTipoLancamentoSelecionado.MoveFirst()
                Dim posicao As Integer
                Do While rsTipoLancamentoSelecionado.EOF = False
                    ' Locate moves the grid data cursor onto the matching option, so the following
                    ' assignment ticks that row. Saved ids with no matching grid row are skipped.
                    posicao = Me.glfGridTipoLancamento.Dados.Locate("idOpcao", rsTipoLancamentoSelecionado.FieldByName("idOpcao").AsInteger)
                    If posicao Then
                        Me.glfGridTipoLancamento.Dados.FieldByName("idSelecionado").Value = True
                    End If
                    rsTipoLancamentoSelecionado.MoveNext()
                Loop
                ' Redraws the grid so the restored ticks become visible.
                Me.glfGridTipoLancamento.Atualiza()
            End If
        End If
        rsConfiguracoesSelecionadas = Nothing
    End Sub

    ''' <summary>
    ''' Saves the current filter fields as one row per user and screen. The key columns cdUsuario
    ''' and idTela identify the row written by the update-insert service. Returns True only after
    ''' Executar succeeds and the transaction is committed.
    ''' </summary>
    Private Function funGravaConfiguracoesFiltro() As Boolean
        Dim rs As New clsContainerDB

        rs.Inicializar("PPAConfiguracaoCamposFiltroCLP_LCP", enuBancoFinanceira.PPA_Prefeitura, TipoParametro.Insert_Update)
        rs.Servico = enumContainerDBServico.enuUpdateInsert
        rs.CamposChave = "cdUsuario,idTela"

        On Error GoTo Erro
        sugBeginTrans()

        rs.Data.FieldByName("cdUsuario").AsInteger = glbcdUsuarioAutentica
        rs.Data.FieldByName("idTela").AsInteger = Me.glfTipoTela
        rs.Data.FieldByName("idTipoCadastro").AsInteger = fugRetornaValorCombo(Me.cboTipoCadastro)
        rs.Data.FieldByName("dsIdentificador").AsString = Trim(Me.txtIdentificador.Text)
        rs.Data.FieldByName("dsDescricao").AsString = Trim(Me.txtDescricao.Text)
        ' Val turns blank or non-numeric text into 0, which subCarregaConfiguracoesFiltro reads
        ' back as no value.
        rs.Data.FieldByName("idCLP_LCP").AsInteger = Val(Me.mskLCP_CLP.Text)
        rs.Data.FieldByName("idTipoDebito").AsInteger = fugRetornaValorCombo(Me.cboTipoCampo(0))
        rs.Data.FieldByName("cdContaDebito").AsInteger = Val(Me.mskcdContaContabil(0).Text)
        rs.Data.FieldByName("idTipoCredito").AsInteger = fugRetornaValorCombo(Me.cboTipoCampo(1))
        rs.Data.FieldByName("cdContaCredito").AsInteger = Val(Me.mskcdContaContabil(1).Text)
        ' The comma list of ticked option ids, which subCarregaConfiguracoesFiltro splits again on
        ' the next opening.
        rs.Data.FieldByName("idTipoLancamentoContabil").AsString = funRetornaConfiguracoesSelecionadas()
        If rs.Executar() Then
            sugCommitTrans()
            Return True
        End If

' Reached by a raised error or, when Executar returns False, by falling through. Either way the
' transaction is rolled back, the translated error is shown, and the function returns False.
Erro:
        sugRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function

#End Region

    ''' <summary>
    ''' Entry point for callers. They pass the screen type and reference date and receive the
    ''' selected id, and optionally its vigência, by reference. Returns True when the last Consulta
    ''' ended with a pick; otherwise the ByRef values are left untouched.
    ''' </summary>
    Public Function MostraTela(ByVal paridTipoTela As enuTipoTelaArgumentoPesquisa, ByVal parDtVigencia As Date, ByRef parValorSelecionado As Integer, Optional ByRef pardtVigenciaSelecionado As Date = #12/30/1899#, Optional ByVal parRestricaoWhere As String = "") As Boolean

        Me.glfTipoTela = paridTipoTela
        Me.glfDtVigencia = parDtVigencia
        Me.glfConsultouRegistro = False
        Me.glfRestricaoWhere = parRestricaoWhere
        Call subAjustaTela()
        ' Show with 1 is modal, so execution waits here until the form is closed by supFechaForm2
        ' or by the user.
        MyBase.Show(1, Nothing)
        If Me.glfConsultouRegistro Then

            parValorSelecionado = Me.glfValorRetorno

            If Not VBLibrary.VB6VariantMethods.IsMissing6(pardtVigenciaSelecionado) Then
                pardtVigenciaSelecionado = Me.glfdtVigenciaSelecionada
            End If
        End If
        Return Me.glfConsultouRegistro
    End Function

    ''' <summary>
    ''' Fills the combos, switches the layout by screen type, then restores saved filters. The order
    ''' matters because the restore positions combos and ticks grid rows that must already exist.
    ''' </summary>
    Private Sub subAjustaTela()
        Call sugInsereRegistroCombo(Me.cboTipoCadastro, "Criado pela Entidade", enuTipoCadastro.CriadoEntidade)
        Call sugInsereRegistroCombo(Me.cboTipoCadastro, "Padrão", enuTipoCadastro.Padrao)
        Call sugInsereRegistroCombo(Me.cboTipoCadastro, "Todos", enuTipoCadastro.Todos)
        Call sugPosicionaCombo(Me.cboTipoCadastro, enuTipoCadastro.Todos)
        Dim i As Short
        For i = 0 To 1
            ' Clearing first keeps the list at exactly the four kinds.
            Me.cboTipoCampo(i).Clear()
            Call sugInsereRegistroCombo(Me.cboTipoCampo(i), "Conta Contábil", enuTipoLancamentoPadronizado.Conta)
            Call sugInsereRegistroCombo(Me.cboTipoCampo(i), "Elemento Comum", enuTipoLancamentoPadronizado.ElementoComum)
            Call sugInsereRegistroCombo(Me.cboTipoCampo(i), "Grupo de Assunto", enuTipoLancamentoPadronizado.GrupoAssunto)
            Call sugInsereRegistroCombo(Me.cboTipoCampo(i), "Referência", enuTipoLancamentoPadronizado.Referencia)
            Call sugPosicionaCombo(Me.cboTipoCampo(i), enuTipoLancamentoPadronizado.Conta)
        Next
        ' Both CLP screen types get the compact layout. The debit/credit fields and option grid
        ' are hidden, and the code field is labelled LCP because here it filters sets by an entry
        ' they contain.
        If (Me.glfTipoTela = enuTipoTelaArgumentoPesquisa.TelaCLP) Or (Me.glfTipoTela = enuTipoTelaArgumentoPesquisa.TelaCLPFiltroTelaEmendaReduzirCancelar) Then
            Me.Caption = "Argumentos para Pesquisa do CLP"
            Me.mskLCP_CLP.Caption = "LCP"
            Me.fraTipoLancamento.Visible = False
            Me.lblDebito.Visible = False
            Me.cboTipoCampo(0).Visible = False
            Me.mskcdContaContabil(0).Visible = False
            Me.lblCredito.Visible = False
            Me.cboTipoCampo(1).Visible = False
            Me.mskcdContaContabil(1).Visible = False
            Me.Height = 2700
        Else
            Me.Caption = "Argumentos para Pesquisa do LCP"
            Me.mskLCP_CLP.Caption = "CLP"
            ' Only the lançamento layout builds the option grid; subCarregaConfiguracoesFiltro,
            ' which runs next, depends on it there.
            Call subMontaGridTipoLancamento()
        End If
        subCarregaConfiguracoesFiltro()
    End Sub

    ''' <summary>
    ''' A code typed for one kind means nothing under another, so changing the kind clears the code.
    ''' </summary>
    Private Sub cboTipoCampo_Click(ByRef Index As Short)
        Me.mskcdContaContabil(Index).Text = ""
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
    End Sub

    ''' <summary>
    ''' Drops the option grid reference; only subMontaGridTipoLancamento creates it again.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Me.Hide()
        Me.glfGridTipoLancamento = Nothing
    End Sub

    ''' <summary>
    ''' Lookup button of a debit/credit code field. The kind chosen in the combo with the same index
    ''' decides which search opens.
    ''' </summary>
    Private Sub mskcdContaContabil_ButtonClick(ByRef Index As Short)
        Dim Consulta As New clsConsulta
        Dim restricao As String = ""

        Select Case fugRetornaValorCombo(Me.cboTipoCampo(Index))

            Case enuTipoLancamentoPadronizado.Conta
                Consulta.Caption = "Conta Contábil"
                Consulta.Tipo = enuTipoConsulta.PlanoContas
                Consulta.DataVigencia = Me.glfDtVigencia
                Consulta.SelecaoMultipla = False
                Consulta.MostraCodigoReduzido = True
                ' Accounts are limited to the creation unidade gestora held in glbCdUgCriacao.
                restricao = "cdUnidadeGestora = " & Val(glbCdUgCriacao)
                Consulta.Where = restricao
                ' A pick from the plan-of-accounts search is written directly, and the routine
                ' exits before the glbItemSelect read-back below.
                If Consulta.Consultar(0) Then
                    Me.mskcdContaContabil(Index).Text = Consulta.Registros.FieldByName("cdContaContabil").AsString
                    Consulta = Nothing
                    ' Sending TAB moves focus on, which fires mskcdContaContabil_Leave to validate
                    ' the code and fill its description.
                    Call modRotinas.SendKeys("{TAB}", False)
                    Exit Sub
                Else
                    Consulta = Nothing
                End If

            Case enuTipoLancamentoPadronizado.GrupoAssunto
                ' The chosen group code is put in glbItemSelect so it flows through the common
                ' read-back at the end.
                Dim cdTipoGrupoAssunto As Short = fugConsultaTipoGrupo(3)
                If cdTipoGrupoAssunto > 0 Then
                    glbItemSelect = cdTipoGrupoAssunto
                End If

            Case enuTipoLancamentoPadronizado.Referencia
                ' The remaining kinds configure the shared table lookup through glb globals before
                ' calling supConsultaTabela. The pick comes back in glbItemSelect.
                glbConnect = glbDataBasePAODBC.Connect
                glbTituloConsulta = "Contabilização por Referência"
                glbNomeTabela = "PPAContabilizacaoReferencia"
                glbCampo = "idContabilizacaoReferencia @dsReferencia"
                glbRetorno = "idContabilizacaoReferencia"
                ' Lists each reference once, grouped by id and description, with its latest
                ' vigência up to the form's reference date.
                glbSQL = "SELECT idContabilizacaoReferencia, dsReferencia, MAX(dtVigencia) Vigencia FROM PPAContabilizacaoReferencia "
                glbSQL = glbSQL & " WHERE dtVigencia <= " & funSQLAjustaData(Me.glfDtVigencia)
                glbSQL = glbSQL & " GROUP BY idContabilizacaoReferencia , dsReferencia"
                glbSQL = glbSQL & " ORDER BY dsReferencia"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "7 55"
                supConsultaTabela("SOMENTEPADRAO", Nothing)

            Case enuTipoLancamentoPadronizado.ElementoComum
                glbNomeDatabase = ""
                glbConnect = glbDataBasePAODBC.Connect
                glbTituloConsulta = "Elemento Comum"
                glbNomeTabela = "PPAElementoComum"
                glbCampo = "@idElementoComum dsElementoComum"
                glbRetorno = "idElementoComum dsElementoComum"
                glbSQL = "SELECT * FROM PPAElementoComum WHERE idTipo = " & 2
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "7 50"
                supConsultaTabela("SOMENTEPADRAO", Nothing)

            Case Else
                Exit Sub

        End Select
        ' The code is taken through supRetiraRetorno. glbItemSelect is then reset to Null6 so a
        ' later lookup does not reuse this pick.
        If glbItemSelect <> "" Then
            Me.mskcdContaContabil(Index).Text = supRetiraRetorno()
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Looks up the description of a code of the given kind as of the form's date. It returns no
    ''' text when the kind is not one of the four or nothing is found, which subPreencheDescricao
    ''' reports as not registered.
    ''' </summary>
    Private Function funRetornaDescricaoConta(ByVal parCdConta As Integer, ByVal parTipoConta As Short) As String

        Dim rs As New clsContainer

        Select Case parTipoConta

            Case enuTipoLancamentoPadronizado.Conta
                ' Accounts must be active (idSituacao 0) in the creation unit. Without a reference
                ' date, the plan is read as of 31/12 of glbExercicio.
                Call sugCarregaCamposPlano("cdNivelContabil, dsConta", IIf(Me.glfDtVigencia <= #12/30/1899#, "31/12/" & glbExercicio, Me.glfDtVigencia), "PCO.cdContaContabil = " & parCdConta & _
                                           " AND PC.cdUnidadeGestora = " & Val(glbCdUgCriacao) & _
                                           " AND PCO.idSituacao = 0", _
                                           rs, False, False, False)
            Case enuTipoLancamentoPadronizado.GrupoAssunto
                rs = fugRetornaTipoGrupoAssunto(3, parCdConta)

            Case enuTipoLancamentoPadronizado.Referencia
                rs = fugRetornaContabilizacaoReferencia(parCdConta, IIf(Me.glfDtVigencia <= #12/30/1899#, "31/12/" & glbExercicio, Me.glfDtVigencia))

            Case enuTipoLancamentoPadronizado.ElementoComum
                rs = fugRetornaElementoComum(2, parCdConta)

            Case Else
                Exit Function

        End Select

        ' The second Select reads the column each lookup returns. An account is shown as its level
        ' code, " - ", then its name.
        If rs.EOF = False Then
            Select Case parTipoConta

                Case enuTipoLancamentoPadronizado.Conta
                    Return rs.FieldByName("cdNivelContabil").AsString & " - " & rs.FieldByName("dsConta").AsString

                Case enuTipoLancamentoPadronizado.GrupoAssunto
                    Return rs.FieldByName("dsGrupoAssunto").AsString

                Case enuTipoLancamentoPadronizado.Referencia
                    Return rs.FieldByName("dsReferencia").AsString

                Case enuTipoLancamentoPadronizado.ElementoComum
                    Return rs.FieldByName("dsElementoComum").AsString

            End Select

            rs = Nothing

        End If
    End Function

    ''' <summary>
    ''' Shows the description of the code at Index. When none is found, it warns with a message for
    ''' the current kind and sends focus back to the field.
    ''' </summary>
    Private Sub subPreencheDescricao(ByVal Index As Short)
        'Preenche a Descrição da Conta
        Me.mskcdContaContabil(Index).Description = funRetornaDescricaoConta(Me.mskcdContaContabil(Index).Text, fugRetornaValorCombo(Me.cboTipoCampo(Index)))

        If Me.mskcdContaContabil(Index).Description = "" Then

            Select Case fugRetornaValorCombo(Me.cboTipoCampo(Index))

                Case enuTipoLancamentoPadronizado.Conta
                    Call supSMsgBox("Conta não cadastrada ou a mesma encontra-se inativa.", vbExclamation)

                Case enuTipoLancamentoPadronizado.GrupoAssunto
                    Call supSMsgBox("Grupo de Assunto não cadastrado.", vbExclamation)

                Case enuTipoLancamentoPadronizado.Referencia
                    Call supSMsgBox("Referência não cadastrada ou a mesma encontra-se inativa.", vbExclamation)

                Case enuTipoLancamentoPadronizado.ElementoComum
                    Call supSMsgBox("Elemento Comum não cadastrado.", vbExclamation)

            End Select

            Call supVoltaCampo(Me.mskcdContaContabil(Index))

        End If
    End Sub

    ''' <summary>
    ''' Descriptions are looked up only for a valid, nonzero code, so a blank field raises no
    ''' warning.
    ''' </summary>
    Private Sub mskcdContaContabil_Leave(ByRef Index As Short)

        If supValidaCampo(Me.mskcdContaContabil(Index)) Then
            If Val(Me.mskcdContaContabil(Index).Text) <> 0 Then subPreencheDescricao(Index)
        End If

    End Sub

    ''' <summary>
    ''' Opens a second instance of this form in the opposite mode to pick the related code: a CLP
    ''' screen searches LCPs, and an LCP screen searches CLPs.
    ''' </summary>
    Private Sub mskLCP_CLP_ButtonClick() Handles mskLCP_CLP.ButtonClick
        Dim objConsulta As New Torravo.CP.frmArgumentosPesquisaCLP_LCP
        Dim idSelecionado As Integer
        ' The nested call passes no restriction, so this form's glfRestricaoWhere does not apply
        ' to that search.
        If objConsulta.MostraTela(If((Me.glfTipoTela = enuTipoTelaArgumentoPesquisa.TelaCLP) Or (Me.glfTipoTela = enuTipoTelaArgumentoPesquisa.TelaCLPFiltroTelaEmendaReduzirCancelar), enuTipoTelaArgumentoPesquisa.TelaLCP, enuTipoTelaArgumentoPesquisa.TelaCLP), Me.glfDtVigencia, idSelecionado) Then
            Me.mskLCP_CLP.Text = idSelecionado
            Call modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Builds the set search from the filter fields and runs the shared lookup. Returns True, with
    ''' the chosen id and vigência in the ByRef arguments, when the user picks a row.
    ''' </summary>
    Private Function funConsultaConjuntoLancamentoPadronizado(ByVal parvigencia As Date, ByRef parRetorno As Integer, ByRef parVigenciaSelecionada As Date) As Boolean
        Dim Retorno As Boolean = False

        Dim tmp As String = ""

        tmp = "SELECT idConjuntoLancamento, dsConjuntoLancamento, dtVigencia, idCLP, iif(idSituacao = 0,'Ativado','Desativado') as idSituacao, "
        tmp = tmp & "  CASE WHEN inFixa = 1 then 'Padrão' ELSE 'Criado pela Entidade' END dsTipoCadastro"
        tmp = tmp & "  FROM PPAConjuntoLancamentoPadronizado CLP "
        ' The always-true condition lets every filter below be appended the same way, as an AND
        ' clause.
        tmp = tmp & " WHERE 1 = 1 "
        ' For glfTipoTela 1, only active sets in their latest vigência not after the reference
        ' date are listed. For example, a set with vigências A earlier than B and a reference date
        ' between them shows only row A.
        If Me.glfTipoTela = 1 Then
            tmp = tmp & "   AND idSituacao = 0 "
            tmp = tmp & "   AND dtVigencia = "
            tmp = tmp & "   ( SELECT MAX(dtVigencia) FROM PPAConjuntoLancamentoPadronizado Vigencia "
            tmp = tmp & "      WHERE Vigencia.idConjuntoLancamento = CLP.idConjuntoLancamento"
            tmp = tmp & "        AND Vigencia.dtVigencia <= " & funSQLAjustaData(parvigencia)
            tmp = tmp & "    )"
        End If
        ' Combo value 1 keeps entity-created sets (inFixa 0) and value 2 keeps standard ones
        ' (inFixa 1). Any other value adds no condition.
        If fugRetornaValorCombo(Me.cboTipoCadastro) = 1 Then
            tmp = tmp & " AND CLP.inFixa = 0"
        ElseIf fugRetornaValorCombo(Me.cboTipoCadastro) = 2 Then
            tmp = tmp & " AND CLP.inFixa = 1"
        End If
        If Trim(Me.txtIdentificador.Text) <> "" Then
            ' Partial match: the typed text is wrapped in % on both sides and quoted by
            ' funSQLAjustaString.
            tmp = tmp & " AND CLP.idCLP LIKE " & funSQLAjustaString("%" & Me.txtIdentificador.Text & "%")
        End If
        If Trim(Me.txtDescricao.Text) <> "" Then
            tmp = tmp & " AND CLP.dsConjuntoLancamento LIKE " & funSQLAjustaString("%" & Me.txtDescricao.Text & "%")
        End If
        ' A nonzero LCP code keeps only sets whose items at the set's own vigência include that
        ' entry.
        If Val(Me.mskLCP_CLP.Text) <> 0 Then
            tmp = tmp & " AND (SELECT TOP 1 1 FROM PPAItensConjuntoLancamentoPadronizado Itens"
            tmp = tmp & "       WHERE Itens.dtVigenciaConjunto = CLP.dtVigencia"
            tmp = tmp & "         AND Itens.idConjuntoLancamento = CLP.idConjuntoLancamento"
            tmp = tmp & "         AND Itens.idLancamento = " & Val(Me.mskLCP_CLP.Text) & ") = 1 "
        End If
        tmp = tmp & glfRestricaoWhere
        tmp = tmp & " ORDER BY dsConjuntoLancamento"

        glbConnect = glbDataBasePAODBC.Connect
        glbNomeTabela = "PPAConjuntoLancamentoPadronizado"
        ' glbCampo, glbNomeColunas and glbTamanhoColunas must list the same columns in the same
        ' order. The Situação column is added only when glfTipoTela is not 1, since only then can
        ' inactive rows appear.
        glbCampo = "idConjuntoLancamento @dsConjuntoLancamento dtVigencia" & If(Me.glfTipoTela = 1, "", " idSituacao") & " dsTipoCadastro idCLP"
        glbRetorno = "idConjuntoLancamento dtVigencia"

        glbTituloConsulta = "Conjunto de Lançamentos Padronizados"
        glbNomeColunas = "[Código] [Descrição] [Vigência]" & If(Me.glfTipoTela = 1, "", " [Situação]") & " [Tipo de Cadastro] [Identificador]"
        glbTamanhoColunas = "7 35 10" & If(Me.glfTipoTela = 1, "", " 10") & " 20 " & If(Me.glfTipoTela = 1, "20", "10")
        supConsultaTabela2("SOMENTEPADRAO", tmp, 9500, Nothing)

        ' The id is read through supRetiraRetorno, and glbItemSelect is then stored as the
        ' vigência, matching the two fields named in glbRetorno.
        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            parVigenciaSelecionada = glbItemSelect
            Retorno = True
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
        End If
        Return Retorno
    End Function


    ''' <summary>
    ''' Same flow as the set search, applied to entries. It adds filters on debit and credit codes
    ''' and on ticked options, and shows the hourglass cursor while the lookup is built and run.
    ''' </summary>
    Private Function funConsultaLancamentoPadronizado(ByVal parDtVigencia As Date, ByRef paridLancamento As Integer, ByRef parVigenciaSelecionada As Date) As Boolean
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Dim Retorno As Boolean = False
        Dim idOpcoes As String = ""
        Dim CamposSelect As String = ""

        CamposSelect = "SELECT Lancamento.idLancamento, Lancamento.dsLancamento, Lancamento.dtVigencia, Lancamento.idLCP, "
        CamposSelect = CamposSelect & " IIF(idSituacao = 0,'Ativado','Desativado') as idSituacao,"
        CamposSelect = CamposSelect & "  CASE WHEN Lancamento.inFixa = 1 then 'Padrão' ELSE 'Criado pela Entidade' END dsTipoCadastro,"
        ' The nested CASE turns the stored debit kind number into its label for display. A number
        ' outside the four kinds gives NULL.
        CamposSelect = CamposSelect & "       CASE WHEN Lancamento.idTipoDebito = " & enuTipoLancamentoPadronizado.Conta & " THEN 'Conta Contábil'"
        CamposSelect = CamposSelect & "  ELSE CASE WHEN Lancamento.idTipoDebito = " & enuTipoLancamentoPadronizado.GrupoAssunto & "  THEN 'Grupo de Assunto'"
        CamposSelect = CamposSelect & "  ELSE CASE WHEN Lancamento.idTipoDebito = " & enuTipoLancamentoPadronizado.Referencia & "    THEN 'Referência'"
        CamposSelect = CamposSelect & "  ELSE CASE WHEN Lancamento.idTipoDebito = " & enuTipoLancamentoPadronizado.ElementoComum & " THEN 'Elemento Comum'"
        CamposSelect = CamposSelect & "   END END END END idTipoDebito, cdContaDebito, "
        CamposSelect = CamposSelect & "       CASE WHEN Lancamento.idTipoCredito = " & enuTipoLancamentoPadronizado.Conta & " THEN 'Conta Contábil'"
        CamposSelect = CamposSelect & "  ELSE CASE WHEN Lancamento.idTipoCredito = " & enuTipoLancamentoPadronizado.GrupoAssunto & "  THEN 'Grupo de Assunto'"
        CamposSelect = CamposSelect & "  ELSE CASE WHEN Lancamento.idTipoCredito = " & enuTipoLancamentoPadronizado.Referencia & "    THEN 'Referência'"
        CamposSelect = CamposSelect & "  ELSE CASE WHEN Lancamento.idTipoCredito = " & enuTipoLancamentoPadronizado.ElementoComum & " THEN 'Elemento Comum'"
        CamposSelect = CamposSelect & "   END END END END idTipoCredito, cdContaCredito "
        CamposSelect = CamposSelect & "  FROM PPALancamentoPadronizado Lancamento"
        CamposSelect = CamposSelect & " WHERE 1 = 1 "
        ' For glfTipoTela 2, only active entries in their latest vigência up to the reference date
        ' are listed.
        If Me.glfTipoTela = 2 Then
            'Deve ser carregado o lançamento na última vigência
            CamposSelect = CamposSelect & "   AND Lancamento.dtVigencia = (SELECT MAX(Vigencia.dtVigencia) dtVigencia FROM PPALancamentoPadronizado Vigencia "
            CamposSelect = CamposSelect & "                                 WHERE Vigencia.idLancamento = Lancamento.idLancamento "
            CamposSelect = CamposSelect & "                                   AND Vigencia.dtVigencia <= " & funSQLAjustaData(parDtVigencia) & ")"
            CamposSelect = CamposSelect & "   AND Lancamento.idSituacao = 0"
        End If
        ' Combo value 3 adds no condition. Value 1 keeps inFixa 0, and any other value keeps
        ' inFixa 1.
        If Not (fugRetornaValorCombo(Me.cboTipoCadastro) = 3) Then
            CamposSelect = CamposSelect & " AND Lancamento.inFixa = " & If((fugRetornaValorCombo(Me.cboTipoCadastro) = 1), 0, 1)
        End If
        If Trim(Me.txtIdentificador.Text) <> "" Then
            CamposSelect = CamposSelect & " AND Lancamento.idLCP LIKE " & funSQLAjustaString("%" & Me.txtIdentificador.Text & "%")
        End If
        If Trim(Me.txtDescricao.Text) <> "" Then
            CamposSelect = CamposSelect & " AND Lancamento.dsLancamento LIKE " & funSQLAjustaString("%" & Me.txtDescricao.Text & "%")
        End If
        ' A nonzero CLP code keeps only entries that are items of that set at the entry's
        ' vigência.
        If Val(Me.mskLCP_CLP.Text) <> 0 Then
            CamposSelect = CamposSelect & " AND (SELECT TOP 1 1 FROM PPAItensConjuntoLancamentoPadronizado Itens"
            CamposSelect = CamposSelect & "       WHERE Itens.dtVigenciaConjunto = Lancamento.dtVigencia"
            CamposSelect = CamposSelect & "         AND Itens.idLancamento = Lancamento.idLancamento"
            CamposSelect = CamposSelect & "         AND Itens.idConjuntoLancamento = " & Val(Me.mskLCP_CLP.Text) & ") = 1 "
        End If
        ' The code filter also checks the kind, because the same number means different things
        ' under different kinds.
        If Val(Me.mskcdContaContabil(0).Text) <> 0 Then
            CamposSelect = CamposSelect & " AND idTipoDebito = " & fugRetornaValorCombo(Me.cboTipoCampo(0))
            CamposSelect = CamposSelect & " AND cdContaDebito = " & Val(Me.mskcdContaContabil(0).Text)

        End If
        If Val(Me.mskcdContaContabil(1).Text) <> 0 Then
            CamposSelect = CamposSelect & " AND idTipoCredito = " & fugRetornaValorCombo(Me.cboTipoCampo(1))
            CamposSelect = CamposSelect & " AND cdContaCredito = " & Val(Me.mskcdContaContabil(1).Text)

        End If
        'Verifica as configurações selecionadas relacionadas ao tipo de lançamento que será transmitido ao TCE:
        idOpcoes = funRetornaConfiguracoesSelecionadas()
        ' An entry passes when at least one of its configuration rows at the same vigência has a
        ' ticked option. For example, ticking Normal and Implantação de Saldos adds idOpcao IN
        ' (0,4).
        If Trim(idOpcoes) <> "" Then
            CamposSelect = CamposSelect & " AND (SELECT TOP 1 1 FROM PPALancamentoPadronizadoConfiguracoes Configuracoes"
            CamposSelect = CamposSelect & "       WHERE Configuracoes.dtVigencia = Lancamento.dtVigencia"
            CamposSelect = CamposSelect & "         AND Configuracoes.idLancamento = Lancamento.idLancamento"
            CamposSelect = CamposSelect & "         AND Configuracoes.idOpcao IN (" & idOpcoes & ")) = 1 "
        End If

        CamposSelect = CamposSelect & glfRestricaoWhere
        CamposSelect = CamposSelect & " ORDER BY Lancamento.dsLancamento"

        glbNomeDatabase = ""
        glbConnect = glbDataBasePAODBC.Connect

        glbTituloConsulta = "Lançamentos Contábeis Padronizados"
        glbNomeTabela = "PPALancamentoPadronizado"

        glbCampo = "idLancamento @dsLancamento dtVigencia" & If(Me.glfTipoTela = 2, "", " idSituacao") & " dsTipoCadastro idLCP idTipoDebito cdContaDebito idTipoCredito cdContaCredito"
        glbRetorno = "idLancamento dtVigencia"

        glbNomeColunas = "[Código] [Descrição] [Vigência]" & If(Me.glfTipoTela = 2, "", " [Situação]") & " [Tipo de Cadastro] [Identificador] [Tipo] [Débito] [Tipo] [Crédito]"
        ' Widths line up one-to-one with glbCampo. The extra 10 is the Situação column, which
        ' appears only when glfTipoTela is not 2.
        glbTamanhoColunas = "7 35 10" & If(Me.glfTipoTela = 2, "", " 10") & " 17 10 15 8 15 8"
        supConsultaTabela2("SOMENTEPADRAO", CamposSelect, 12500, Nothing)

        If glbItemSelect <> "" Then
            paridLancamento = Val(supRetiraRetorno())
            parVigenciaSelecionada = glbItemSelect
            Retorno = True
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
        End If
        ' Restores the default cursor set at the start, whether or not a row was picked.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Return Retorno
    End Function

    ''' <summary>
    ''' Walks the option grid and joins the ids of ticked rows with commas. For example, ticks on
    ''' Normal and Encerramento de Exercício give "0,12". On either CLP screen type the grid is not
    ''' built, and nothing is returned.
    ''' </summary>
    Private Function funRetornaConfiguracoesSelecionadas() As String
        Dim idOpcoes As String = ""
        If (Not (Me.glfTipoTela = enuTipoTelaArgumentoPesquisa.TelaCLP)) And (Not (Me.glfTipoTela = enuTipoTelaArgumentoPesquisa.TelaCLPFiltroTelaEmendaReduzirCancelar)) Then
            idOpcoes = ""
            Me.glfGridTipoLancamento.Dados.MoveFirst()
            Do While Me.glfGridTipoLancamento.Dados.EOF = False
                If Me.glfGridTipoLancamento.Dados.FieldByName("idSelecionado").Value Then
                    ' A comma is added only between ids, so a single tick gives just that id.
                    If Trim(idOpcoes) <> "" Then
                        idOpcoes = idOpcoes & ","
                    End If
                    idOpcoes = idOpcoes & Me.glfGridTipoLancamento.Dados.FieldByName("idOpcao").AsInteger
                End If
                Me.glfGridTipoLancamento.Dados.MoveNext()
            Loop
            Return idOpcoes
        End If

    End Function

    ''' <summary>
    ''' Creates the option grid with an editable tick column, hidden id and type columns, and a
    ''' read-only description, then fills the fixed option list.
    ''' </summary>
    Private Sub subMontaGridTipoLancamento()
        'A Dados deve ser nula
        Me.glfGridTipoLancamento = fugLiberaCriaGridData(Me.glfGridTipoLancamento)

        'Indica o Grid que será Preenchido
        Me.glfGridTipoLancamento.Grid = Me.trgTipoLancamento

        'Define as propriedades do Grid
        Me.glfGridTipoLancamento.PermiteExcluirRegistros = False
        Me.glfGridTipoLancamento.PermiteInserirRegistros = False
        Me.glfGridTipoLancamento.Editavel = True

        'Definindo as Colunas
        Me.glfGridTipoLancamento.AdicionaColuna("idSelecionado", enuGridColumnType.datBitColumn, "")
        Me.glfGridTipoLancamento.AdicionaColuna("idOpcao", enuGridColumnType.datLongInteger, "idOpcao")
        Me.glfGridTipoLancamento.AdicionaColuna("idTipo", enuGridColumnType.datLongInteger, "idTipo")
        Me.glfGridTipoLancamento.AdicionaColuna("dsDescricao", enuGridColumnType.datVarChar, "Descrição")
        Me.glfGridTipoLancamento.ColunaPorNome("idSelecionado").Tamanho = 5
        Me.glfGridTipoLancamento.ColunaPorNome("idOpcao").Visivel = False
        Me.glfGridTipoLancamento.ColunaPorNome("idTipo").Visivel = False
        Me.glfGridTipoLancamento.ColunaPorNome("dsDescricao").Editavel = False
        Me.glfGridTipoLancamento.ColunaPorNome("idSelecionado").Editavel = True

        With Me.glfGridTipoLancamento

            ' Each Insert appends a row that the following assignments fill. idOpcao is the value
            ' saved in the user's filter and matched against
            ' PPALancamentoPadronizadoConfiguracoes. idTipo 2 marks the options tied to a debit or
            ' credit account, and 1 marks the rest.
            .Dados.Insert()
            .Dados.FieldByName("idOpcao").AsInteger = 1
            .Dados.FieldByName("dsDescricao").AsString = "Conta de Crédito correspondente ao Montagem a Pagar"
            .Dados.FieldByName("idTipo").AsInteger = 2
            .Dados.Insert()
            .Dados.FieldByName("idOpcao").AsInteger = 3
            .Dados.FieldByName("dsDescricao").AsString = "Conta de Crédito correspondente a Classe de Controle"
            .Dados.FieldByName("idTipo").AsInteger = 2
            .Dados.Insert()
            .Dados.FieldByName("idOpcao").AsInteger = 6
            .Dados.FieldByName("dsDescricao").AsString = "Conta de Débito correspondente a Conta de Adiantamento"
            .Dados.FieldByName("idTipo").AsInteger = 2
            .Dados.Insert()
            .Dados.FieldByName("idOpcao").AsInteger = 4
            .Dados.FieldByName("dsDescricao").AsString = "Implantação de Saldos"
            .Dados.FieldByName("idTipo").AsInteger = 1
            .Dados.Insert()
            .Dados.FieldByName("idOpcao").AsInteger = 0
            .Dados.FieldByName("dsDescricao").AsString = "Normal"
            .Dados.FieldByName("idTipo").AsInteger = 1
            .Dados.Insert()
            .Dados.FieldByName("idOpcao").AsInteger = 5
            .Dados.FieldByName("dsDescricao").AsString = "Receita Reconhecida Previamente"
            .Dados.FieldByName("idTipo").AsInteger = 1
            .Dados.Insert()
            .Dados.FieldByName("idOpcao").AsInteger = 9
            .Dados.FieldByName("dsDescricao").AsString = "Ajuste Movimento Conta Corrente TCE"
            .Dados.FieldByName("idTipo").AsInteger = 1
            .Dados.Insert()
            .Dados.FieldByName("idOpcao").AsInteger = 10
            .Dados.FieldByName("dsDescricao").AsString = "Transferência de Saldos Conta Corrente TCE"
            .Dados.FieldByName("idTipo").AsInteger = 1
            .Dados.Insert()
            .Dados.FieldByName("idOpcao").AsInteger = 12
            .Dados.FieldByName("dsDescricao").AsString = "Encerramento de Exercício"
            .Dados.FieldByName("idTipo").AsInteger = 1
            ' Two options are conditional: one appears only when glbUFPrefeitura is RS, the other
            ' only for glbExercicio 2015 or later.
            If glbUFPrefeitura = "RS" Then
                .Dados.Insert()
                .Dados.FieldByName("idOpcao").AsInteger = 13
                .Dados.FieldByName("dsDescricao").AsString = "Transferência entre Fontes de Recurso (TCE/RS)"
                .Dados.FieldByName("idTipo").AsInteger = 1
            End If
            If glbExercicio >= 2015 Then
                .Dados.Insert()
                .Dados.FieldByName("idOpcao").AsInteger = 14
                .Dados.FieldByName("dsDescricao").AsString = "Contabilização automática DDR"
                .Dados.FieldByName("idTipo").AsInteger = 1
            End If

            .MontaGrid()
            ' With AllowTabs off, TAB is not used to move between grid cells.
            Me.trgTipoLancamento.AllowTabs = False
        End With
    End Sub

    ''' <summary>
    ''' Checks the code typed in the shared code field against the opposite kind at the reference
    ''' date and shows its description. When nothing is found, it warns and keeps focus on the
    ''' field.
    ''' </summary>
    Private Sub mskLCP_CLP_Leave() Handles mskLCP_CLP.Leave

        If supValidaCampo(Me.mskLCP_CLP) Then
            If Val(Me.mskLCP_CLP.Text) <> 0 Then
                Dim rs As New clsContainer

                'Adicionado a condição para retornar (de ambas as telas PPF0045 e PPF0075) o LCP_CLP referente ao CLP_LCP.
                If (Me.glfTipoTela = enuTipoTelaArgumentoPesquisa.TelaCLP) Or
                (Me.glfTipoTela = enuTipoTelaArgumentoPesquisa.TelaCLPFiltroTelaEmendaReduzirCancelar) Then
                    ' On the CLP layouts this field holds an entry code, so the entry lookup is
                    ' used. On the other layouts it holds a set code.
                    rs = fugRetornaLancamentoPadronizado(Val(Me.mskLCP_CLP.Text), Me.glfDtVigencia)
                    If rs.EOF Then
                        Call supSMsgBox("LCP não encontrado.", vbInformation)
                        Call supVoltaCampo(Me.mskLCP_CLP)
                        Exit Sub
                    Else
                        Me.mskLCP_CLP.Description = rs.FieldByName("dsLancamento").AsString
                    End If
                Else
                    rs = fugRetornaConjuntoLancamentoPadronizado(Val(Me.mskLCP_CLP.Text), Me.glfDtVigencia)
                    If rs.EOF Then
                        Call supSMsgBox("CLP não encontrado.", vbInformation)
                        Call supVoltaCampo(Me.mskLCP_CLP)
                        Exit Sub
                    Else
                        Me.mskLCP_CLP.Description = rs.FieldByName("dsConjuntoLancamento").AsString
                    End If
                End If

                rs = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Consulta button. glfTipoTela 1 or 3 runs the set search, and any other value runs the entry
    ''' search. After a pick the filters are saved and the form closes, which releases the modal
    ''' Show in MostraTela.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        If Me.glfTipoTela = 1 Or (Me.glfTipoTela = 3) Then
            Me.glfConsultouRegistro = funConsultaConjuntoLancamentoPadronizado(Me.glfDtVigencia, Me.glfValorRetorno, Me.glfdtVigenciaSelecionada)
        Else
            Me.glfConsultouRegistro = funConsultaLancamentoPadronizado(Me.glfDtVigencia, Me.glfValorRetorno, Me.glfdtVigenciaSelecionada)
        End If
        If Me.glfConsultouRegistro Then
            ' If saving fails the form stays open, while glfConsultouRegistro and the returned
            ' values already hold the pick.
            If funGravaConfiguracoesFiltro() Then
                Call supFechaForm2(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets every filter to the defaults placed by subAjustaTela. Option ticks are cleared only
    ''' when glfTipoTela is 2 or 4 and the grid has rows.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call sugPosicionaCombo(Me.cboTipoCadastro, enuTipoCadastro.Todos)
        Me.txtIdentificador.Text = ""
        Me.txtDescricao.Text = ""
        Me.mskLCP_CLP.Text = ""
        Call sugPosicionaCombo(Me.cboTipoCampo(0), enuTipoLancamentoPadronizado.Conta)
        Call sugPosicionaCombo(Me.cboTipoCampo(1), enuTipoLancamentoPadronizado.Conta)
        Me.mskcdContaContabil(0).Text = ""
        Me.mskcdContaContabil(0).Description = ""
        Me.mskcdContaContabil(1).Text = ""
        Me.mskcdContaContabil(1).Description = ""
        If (Me.glfTipoTela = 2 Or Me.glfTipoTela = 4) Then
            If Me.glfGridTipoLancamento.Dados.Count > 0 Then
                Me.glfGridTipoLancamento.Dados.MoveFirst()
                Do While Me.glfGridTipoLancamento.Dados.EOF = False
                    ' Zero unticks the row; Atualiza then redraws the grid.
                    Me.glfGridTipoLancamento.Dados.FieldByName("idSelecionado").AsInteger = 0
                    Me.glfGridTipoLancamento.Dados.MoveNext()
                Loop
                Me.glfGridTipoLancamento.Atualiza()
            End If
        End If
    End Sub

End Class
