' Lets the user assign debit and credit ledger accounts to each posting row of a standardized
' posting set, in a modal form. ChamaTela loads the caller's account container into glfGridData
' and fills the header labels from the posting record. It then shows the form modally and, only
' when saving succeeded, copies the chosen codes back into the same container row by row.
' glfGridData.Dados is the shared state: the grid event handlers set its Index to the grid row
' before reading or writing, and some of them save and restore the previous position. Rows that
' arrive with an account already filled are locked through the idNaoAlteraDebito and
' idNaoAlteraCredito flags, which the key, button, colour and validation code all consult. Saving
' goes through funPodeGravar, and only a passing check sets glfStatus to vbOK.
Partial Public Class frmSelecionaContaLancamento
    ''' <summary>
    ''' Declared WithEvents so its FetchToolTip, ClickButton and ValidateCell events reach the
    ''' handlers below; its Dados container holds one record per posting row, including hidden
    ''' filter, lock and date columns.
    ''' </summary>
    Private WithEvents glfGridData As clsGridData

    ''' <summary>
    ''' Reset to 0 by ChamaTela before the modal Show and set to vbOK only by the Grava handler
    ''' after validation passes, so closing the form any other way leaves the caller's account codes
    ''' untouched.
    ''' </summary>
    Private glfStatus As Short

    ''' <summary>
    ''' The constructor runs InitializeComponents, which wraps the individual labels into the
    ''' control arrays that subPreencheDadosLancamento indexes, such as lblDespesa(0) to
    ''' lblDespesa(3), and sets ObjectIsInitializing around that work.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lblCodigoAplicacao = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblCodigoAplicacao_001, lblCodigoAplicacao_000})
        lblFonteRecurso = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblFonteRecurso_001, lblFonteRecurso_000})
        lblCategoriaEmpenho = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblCategoriaEmpenho_000, lblCategoriaEmpenho_001})
        lblDataMovimento = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblDataMovimento_000, lblDataMovimento_001})
        lblDespesa = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblDespesa_003, lblDespesa_002, lblDespesa_001, lblDespesa_000})
        lblCredor = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblCredor_002, lblCredor_000, lblCredor_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Entry point: parDadosContas is both input and output, with one record per posting, and must
    ''' carry every field that subMontaGrid and the copy-back loop read; parDadosLancamento only
    ''' feeds the header labels.
    ''' </summary>
    Public Sub ChamaTela(ByVal parDadosContas As clsContainer, ByVal parDadosLancamento As clsContainer)

        ' Must run before subMontaGrid, which clears the records and fields of glfGridData.Dados
        ' and rebuilds its columns.
        glfGridData = fugLiberaCriaGridData(glfGridData)

        ' Also re-sorts parDadosContas by debit, credit and idLancamento. If the set-description
        ' query fails there, it returns before any column or row is added.
        Call subMontaGrid(parDadosContas)

        ' Cleared before showing, so a previous vbOK cannot trigger the copy-back.
        glfStatus = 0
        Call subPreencheDadosLancamento(parDadosLancamento)

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' Starts on row 1. RowIndex and Dados.Index share one numbering, because the handlers
        ' assign one directly to the other.
        trgDetalhamento.RowIndex = 1

        ' Blocks until the form unloads, either through Grava or by the user closing it.
        Call Me.Show(vbModal, Nothing)

        ' Only a successful save writes back; on any other close, the container keeps the order
        ' that subMontaGrid gave it.
        If glfStatus = vbOK Then
            glfGridData.Dados.MoveFirst()
            Do Until glfGridData.Dados.EOF
                ' Pairs records by position. This works because the grid was filled in the
                ' container's sorted order and row insertion and deletion are disabled, so each
                ' grid Index names the same posting.
                parDadosContas.Index = glfGridData.Dados.Index
                ' Only the account codes and their idSistemaConta values are copied back; the
                ' level and description columns stay in the grid.
                parDadosContas.FieldByName("cdContaDebito").AsInteger = glfGridData.Dados.FieldByName("cdContaDebito").AsInteger
                parDadosContas.FieldByName("cdContaCredito").AsInteger = glfGridData.Dados.FieldByName("cdContaCredito").AsInteger
                parDadosContas.FieldByName("idSistemaContaDebito").AsInteger = glfGridData.Dados.FieldByName("idSistemaContaDebito").AsInteger
                parDadosContas.FieldByName("idSistemaContaCredito").AsInteger = glfGridData.Dados.FieldByName("idSistemaContaCredito").AsInteger
                glfGridData.Dados.MoveNext()
            Loop
            ' Puts the caller's container back into idLancamento order after the debit, credit and
            ' idLancamento sort applied in subMontaGrid.
            parDadosContas.OrderBy("idLancamento")
        End If
        
    End Sub

    ''' <summary>
    ''' Each optional header section is hidden first and shown only when its key code in the posting
    ''' is greater than zero, so a zero code means the section is absent. The code-of-application
    ''' section is the exception: it depends on the global glbidUtilizaAplicacao.
    ''' </summary>
    Private Sub subPreencheDadosLancamento(ByVal parDadosLancamento As clsContainer)

        Dim dispDados As New clsContainer

        ' The container created on the declaration line is replaced by the object that the lookup
        ' returns.
        dispDados = fugRetornaUnidadeGestora(parDadosLancamento.FieldByName("cdUnidadeGestora").AsInteger)
        lblUnidadeGestora.Caption = dispDados.FieldByName("UGFormatada").AsString & " - " & dispDados.FieldByName("dsUnidadeGestora").AsString

        ' Shows the movement date as day/month/four-digit year.
        lblDataMovimento(1).Caption = VBLibrary.VB6Methods.Format6(parDadosLancamento.FieldByName("dtMovimento").AsDate, "dd/mm/yyyy", 0, 0)

        lblDocumento.Visible = FALSO
        lblNumeroDocumento.Visible = FALSO
        ' The document line appears only when dtAnoEmissao is positive. For example, a value of 12
        ' with nrEmpenho "345" shows "12/345".
        If parDadosLancamento.FieldByName("dtAnoEmissao").AsInteger > 0 Then
            lblDocumento.Visible = VERDADEIRO
            lblNumeroDocumento.Visible = VERDADEIRO
            lblNumeroDocumento.Caption = CStr(parDadosLancamento.FieldByName("dtAnoEmissao").AsInteger) & "/" & parDadosLancamento.FieldByName("nrEmpenho").AsString
        End If

        ' Both labels follow one test. The caption below is set even when the labels stay hidden,
        ' so a zero sequence yields an invisible "0".
        lblSubEmp.Visible = parDadosLancamento.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0
        lblSubEmpenho.Visible = parDadosLancamento.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0

        lblSubEmpenho.Caption = CStr(parDadosLancamento.FieldByName("nrSequenciaSubEmpenho").AsInteger)

        lblDespesa(0).Visible = FALSO
        lblDespesa(1).Visible = FALSO
        lblDespesa(2).Visible = FALSO
        lblDespesa(3).Visible = FALSO

        ' Labels 0 and 1 serve both cases. When both codes are positive, the expense branch wins
        ' and the revenue is not shown.
        If parDadosLancamento.FieldByName("cdDespesa").AsInteger > 0 Or parDadosLancamento.FieldByName("cdReceita").AsInteger > 0 Then
            lblDespesa(0).Visible = VERDADEIRO
            lblDespesa(1).Visible = VERDADEIRO

            If parDadosLancamento.FieldByName("cdDespesa").AsInteger > 0 Then
                lblDespesa(0).Caption = "Despesa:"
                ' Labels 2 and 3 (program of work) exist only for expenses and stay hidden for
                ' revenue.
                lblDespesa(2).Visible = VERDADEIRO
                lblDespesa(3).Visible = VERDADEIRO
                ' The management unit is passed as text to this lookup, unlike the numeric code
                ' passed to the others.
                dispDados = fugRetornaDespesa(parDadosLancamento.FieldByName("cdDespesa").AsInteger, parDadosLancamento.FieldByName("cdDespesasecundaria").AsInteger, CStr(parDadosLancamento.FieldByName("cdUnidadeGestora").AsInteger), FALSO)
                lblDespesa(1).Caption = dispDados.FieldByName("cdDespesa").AsString & " - " & dispDados.FieldByName("dsNaturezaDespesa").AsString
                lblDespesa(3).Caption = dispDados.FieldByName("cdProgramaTrabalho").AsString
                dispDados = Nothing
            Else
                lblDespesa(0).Caption = "Receita:"
                dispDados = fugRetornaReceita(parDadosLancamento.FieldByName("cdReceita").AsInteger)
                lblDespesa(1).Caption = dispDados.FieldByName("cdReceita").AsString & " - " & dispDados.FieldByName("dsNaturezaReceita").AsString
                dispDados = Nothing
            End If
        End If

        lblCredor(0).Visible = FALSO
        lblCredor(1).Visible = FALSO
        lblCredor(2).Visible = FALSO
        ' Shows the creditor code and name when cdFornecedor is positive.
        If parDadosLancamento.FieldByName("cdFornecedor").AsInteger > 0 Then
            lblCredor(0).Visible = VERDADEIRO
            lblCredor(1).Visible = VERDADEIRO
            lblCredor(2).Visible = VERDADEIRO
            dispDados = fugRetornaCredor(parDadosLancamento.FieldByName("cdFornecedor").AsInteger)
            lblCredor(1).Caption = CStr(dispDados.FieldByName("cdFornecedor").AsInteger)
            lblCredor(2).Caption = dispDados.FieldByName("nmFornecedor").AsString
            dispDados = Nothing
        End If

        lblFonteRecurso(0).Visible = FALSO
        lblFonteRecurso(1).Visible = FALSO
        If parDadosLancamento.FieldByName("cdFonteRecurso").AsInteger > 0 Then
            lblFonteRecurso(0).Visible = VERDADEIRO
            lblFonteRecurso(1).Visible = VERDADEIRO
            dispDados = fugRetornaFonteRecurso(parDadosLancamento.FieldByName("cdFonteRecurso").AsInteger)
            lblFonteRecurso(1).Caption = dispDados.FieldByName("cdFonteRecurso").AsString & " - " & dispDados.FieldByName("dsFonteRecurso").AsString
            dispDados = Nothing
        End If

        lblCategoriaEmpenho(0).Visible = FALSO
        lblCategoriaEmpenho(1).Visible = FALSO
        If parDadosLancamento.FieldByName("cdCategoriaEmpenho").AsInteger > 0 Then
            lblCategoriaEmpenho(0).Visible = VERDADEIRO
            lblCategoriaEmpenho(1).Visible = VERDADEIRO
            dispDados = fugRetornaCategoriaEmpenho(parDadosLancamento.FieldByName("cdCategoriaEmpenho").AsInteger, FALSO)
            lblCategoriaEmpenho(1).Caption = dispDados.FieldByName("Descricao").AsString
            dispDados = Nothing
        End If

        lblCodigoAplicacao(0).Visible = FALSO
        lblCodigoAplicacao(1).Visible = FALSO
        ' Shown for either of the two mandatory modes. Only the FontePoder mode replaces the first
        ' caption; the other mode keeps the designer caption.
        If glbidUtilizaAplicacao = enuidAplicacao.IdentificadorObrigatorio Or glbidUtilizaAplicacao = enuidAplicacao.IdentificadorObrigatorioFontePoder Then
            lblCodigoAplicacao(0).Visible = VERDADEIRO
            lblCodigoAplicacao(1).Visible = VERDADEIRO
            If glbidUtilizaAplicacao = enuidAplicacao.IdentificadorObrigatorioFontePoder Then
                lblCodigoAplicacao(0).Caption = "Detalhamento Fonte:"
            End If
            dispDados = fugRetornaCodigoAplicacao(parDadosLancamento.FieldByName("cdAplicacao").AsInteger, VERDADEIRO)
            ' The application code is passed through funEditaCodigoAplicacao for display, followed
            ' by its name.
            lblCodigoAplicacao(1).Caption = funEditaCodigoAplicacao(CStr(dispDados.FieldByName("cdAplicacao").AsInteger)) & " - " & dispDados.FieldByName("nmAplicacao").AsString
            dispDados = Nothing
        End If

    End Sub

    ''' <summary>
    ''' On load, this makes labels transparent, applies the button permissions and centres the form.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Call supTornaLabelTransparente(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
    End Sub

    ''' <summary>
    ''' Fills parConsulta with the accounts that match a typed code under the row's filter. It reads
    ''' cdUnidadeGestora and dtMovimento from the current Dados record, so the caller must position
    ''' Dados.Index on the row first. parcdContaPai is inserted verbatim: in group mode it must be a
    ''' comma-separated list, such as "10,20", giving "in (10,20)"; otherwise it must be a single
    ''' parent code.
    ''' </summary>
    Private Sub subRetornaContas(ByVal parcdContaContabil As Integer, ByVal parcdContaPai As String, ByVal parGrupoAssunto As Boolean, ByVal parConsulta As clsContainer, Optional ByVal parSomenteAnalitica As Boolean = VERDADEIRO)
        Dim dispWhere As String
        ' Val keeps only the leading numeric part of the global creation unit, giving 0 when there
        ' is none.
        dispWhere = " PC.cdUnidadeGestora = " & Val(glbCdUgCriacao)
        dispWhere = dispWhere & " AND PCO.cdContaContabil = " & parcdContaContabil
        ' Accepts accounts linked either to the row's own management unit or to the shared value
        ' 9999.
        dispWhere = dispWhere & " AND (cdUGVinculada = " & glfGridData.Dados.FieldByName("cdUnidadeGestora").AsInteger
        dispWhere = dispWhere & "   OR cdUGVinculada = 9999)"
        ' Both validators pass FALSO here, so synthetic accounts still come back and can be
        ' rejected with their own message instead of "not in the LCP".
        If parSomenteAnalitica Then
            dispWhere = dispWhere & " AND PCO.idTipoConta = 'A'"
        End If
        If parGrupoAssunto Then
            dispWhere = dispWhere & " AND PCO.cdContaContabil in (" & parcdContaPai & ")"
        Else
            dispWhere = dispWhere & " AND EXISTS (SELECT 1 FROM PPAHierarquiaPlanoConta WHERE PPAHierarquiaPlanoConta.cdContaContabil = PCO.cdContaContabil "
            dispWhere = dispWhere & " AND PPAHierarquiaPlanoConta.cdContaContabilPai = " & parcdContaPai & ")"
        End If
        ' The selected columns are exactly those that the validators read afterwards: type,
        ' situation, level, description, code and idSistemaConta. The row's movement date is the
        ' reference date for the lookup.
        Call sugCarregaCamposPlano("cdNivelContabil, dsConta, idTipoConta, PCO.cdContaContabil, PCO.idSistemaConta, PCO.idSituacao", glfGridData.Dados.FieldByName("dtMovimento").AsDate, dispWhere, parConsulta, False, False, False)
    End Sub

    ''' <summary>
    ''' Opens the chart-of-accounts lookup for the credit cell of the current row. idTipoCredito 2
    ''' treats cdFiltroCredito as a code list; any other value treats it as a parent code in the
    ''' hierarchy. Its Boolean result is ignored by glfGridData_ClickButton.
    ''' </summary>
    Private Function subClickConsultacdContaCredito() As Boolean

        Dim dispWhere As String
        dispWhere = " PPAPlano.cdUnidadeGestora = " & Val(glbCdUgCriacao)

        Dim dispConsulta As New clsConsulta

        dispWhere = dispWhere & " AND (PPAOCOR.cdUGVinculada = " & glfGridData.Dados.FieldByName("cdUnidadeGestora").AsInteger
        dispWhere = dispWhere & "   OR PPAOCOR.cdUGVinculada = 9999)"

        If glfGridData.Dados.FieldByName("idTipoCredito").AsInteger = 2 Then
            dispWhere = dispWhere & " AND PPAOCOR.cdContaContabil in (" & glfGridData.Dados.FieldByName("cdFiltroCredito").AsString & ")"
        Else
            dispWhere = dispWhere & " AND EXISTS (SELECT 1 FROM PPAHierarquiaPlanoConta WHERE PPAHierarquiaPlanoConta.cdContaContabil = PPAOCOR.cdContaContabil "
            dispWhere = dispWhere & " AND PPAHierarquiaPlanoConta.cdContaContabilPai = " & glfGridData.Dados.FieldByName("cdFiltroCredito").AsString & ")"
        End If
        ' The lookup is limited to single selection of leaf accounts valid at the row's movement
        ' date, with reduced codes shown and levels collapsed.
        dispConsulta.Tipo = enuTipoConsulta.PlanoContas
        dispConsulta.DataVigencia = glfGridData.Dados.FieldByName("dtMovimento").AsDate
        dispConsulta.DataAlteracao = glfGridData.Dados.FieldByName("dtMovimento").AsDate
        dispConsulta.SelecaoMultipla = falso
        dispConsulta.Where = dispWhere
        dispConsulta.PermiteSelecionarNivelSuperior = FALSO
        dispConsulta.MostraCodigoReduzido = VERDADEIRO
        dispConsulta.ExpandirTodosNiveis = FALSO
        ' On a selection, the chosen code goes into the active cell and a TAB keystroke is sent so
        ' the grid moves on as if the user had tabbed out.
        If dispConsulta.Consultar(0) Then
            '--Seta Valores
            glfGridData.PreencheCelulaAtiva(CStr(dispConsulta.Registros.FieldByName("cdContaContabil").AsInteger))
            Call SendKeys("{TAB}", False)
            subClickConsultacdContaCredito = VERDADEIRO
        Else
            subClickConsultacdContaCredito = FALSO
        End If
    End Function

    ''' <summary>
    ''' Mirror of the credit lookup, driven by idTipoDebito and cdFiltroDebito instead.
    ''' </summary>
    Private Function subClickConsultacdContaDebito() As Boolean

        Dim dispWhere As String
        dispWhere = " PPAPlano.cdUnidadeGestora = " & Val(glbCdUgCriacao)

        Dim dispConsulta As New clsConsulta

        dispWhere = dispWhere & " AND (PPAOCOR.cdUGVinculada = " & glfGridData.Dados.FieldByName("cdUnidadeGestora").AsInteger
        dispWhere = dispWhere & "   OR PPAOCOR.cdUGVinculada = 9999)"

        If glfGridData.Dados.FieldByName("idTipoDebito").AsInteger = 2 Then
            dispWhere = dispWhere & " AND PPAOCOR.cdContaContabil in (" & glfGridData.Dados.FieldByName("cdFiltroDebito").AsString & ")"
        Else
            dispWhere = dispWhere & " AND EXISTS (SELECT 1 FROM PPAHierarquiaPlanoConta WHERE PPAHierarquiaPlanoConta.cdContaContabil = PPAOCOR.cdContaContabil "
            dispWhere = dispWhere & " AND PPAHierarquiaPlanoConta.cdContaContabilPai = " & glfGridData.Dados.FieldByName("cdFiltroDebito").AsString & ")"
        End If
        dispConsulta.Tipo = enuTipoConsulta.PlanoContas
        dispConsulta.DataVigencia = glfGridData.Dados.FieldByName("dtMovimento").AsDate
        dispConsulta.DataAlteracao = glfGridData.Dados.FieldByName("dtMovimento").AsDate
        dispConsulta.SelecaoMultipla = falso
        dispConsulta.Where = dispWhere
        dispConsulta.PermiteSelecionarNivelSuperior = FALSO
        dispConsulta.MostraCodigoReduzido = VERDADEIRO
        dispConsulta.ExpandirTodosNiveis = FALSO
        If dispConsulta.Consultar(0) Then
            '--Seta Valores
            glfGridData.PreencheCelulaAtiva(CStr(dispConsulta.Registros.FieldByName("cdContaContabil").AsInteger))
            Call SendKeys("{TAB}", False)
            subClickConsultacdContaDebito = VERDADEIRO
        Else
            subClickConsultacdContaDebito = FALSO
        End If
    End Function

    ''' <summary>
    ''' Checks are applied in order: zero is rejected silently, locked rows pass unchanged, and then
    ''' the lookup decides. On success, the row gets the code, level, description and
    ''' idSistemaConta, and the grid is refreshed.
    ''' </summary>
    Private Function subValidateCellcdContaCredito(ByVal parValue As String) As Boolean
        Dim dispcdConta As Integer
        Dim dispdsContaContabil As clsContainer
        dispcdConta = CInt(parValue)
        ' Returning False with no message makes ValidateCell cancel, so the cell keeps focus until
        ' a non-zero code is typed.
        If dispcdConta = 0 Then
            subValidateCellcdContaCredito = FALSO
            Exit Function
        End If
        ' Credits that were preloaded are accepted without any lookup; typing into them is also
        ' blocked by the key handlers.
        If glfGridData.Dados.FieldByName("idNaoAlteraCredito").AsInteger = 1 Then
            subValidateCellcdContaCredito = VERDADEIRO
            Exit Function
        End If
        '--Verifica o Nome da Conta que foi digitada
        dispdsContaContabil = New clsContainer
        ' Group mode applies when idTipoCredito is 2, as in the lookup button. FALSO disables the
        ' analytic-only filter so that the synthetic check below can report.
        Call subRetornaContas(dispcdConta, glfGridData.Dados.FieldByName("cdFiltroCredito").AsString, glfGridData.Dados.FieldByName("idTipoCredito").AsInteger = 2, dispdsContaContabil, FALSO)
        ' No matching record means the code falls outside the row's filter set.
        If dispdsContaContabil.EOF Then
            Call supSMsgBox("Conta Contábil não pertence ao LCP.", vbExclamation)
            subValidateCellcdContaCredito = FALSO
            Exit Function
        End If

        ' Type "S" marks a synthetic account, which cannot receive postings.
        If dispdsContaContabil.FieldByName("idTipoConta").AsString = "S" Then
            Call supSMsgBox("Conta Sintética não aceita lançamento.", vbExclamation)
            subValidateCellcdContaCredito = FALSO
            Exit Function
        End If

        If dispdsContaContabil.FieldByName("idSituacao").AsInteger = enuStatus.Inativo Then
            Call supSMsgBox("Conta não cadastrada ou desativada.", vbExclamation)
            subValidateCellcdContaCredito = FALSO
            Exit Function
        End If

        glfGridData.Dados.FieldByName("cdContaCredito").AsInteger = dispdsContaContabil.FieldByName("cdContaContabil").AsInteger
        glfGridData.Dados.FieldByName("cdNivelCredito").AsString = dispdsContaContabil.FieldByName("cdNivelContabil").AsString
        glfGridData.Dados.FieldByName("dsCredito").AsString = dispdsContaContabil.FieldByName("dsConta").AsString
        ' Stores idSistemaConta so that funPodeGravar can compare the natures of the debit and
        ' credit accounts.
        glfGridData.Dados.FieldByName("idSistemaContaCredito").AsInteger = dispdsContaContabil.FieldByName("idSistemaConta").AsInteger
        ' Redraws the grid so the new level and description appear at once.
        glfGridData.Atualiza()

        dispdsContaContabil = Nothing

        subValidateCellcdContaCredito = VERDADEIRO

    End Function

    ''' <summary>
    ''' Mirror of the credit validator, using the debit lock flag, filter, type and result columns.
    ''' </summary>
    Private Function subValidateCellcdContaDebito(ByVal parValue As String) As Boolean

        Dim dispcdConta As Integer
        Dim dispdsContaContabil As clsContainer

        dispcdConta = CInt(parValue)
        If dispcdConta = 0 Then
            subValidateCellcdContaDebito = FALSO
            Exit Function
        End If
        If glfGridData.Dados.FieldByName("idNaoAlteraDebito").AsInteger = 1 Then
            subValidateCellcdContaDebito = VERDADEIRO
            Exit Function
        End If

        '--Verifica o Nome da Conta que foi digitada
        dispdsContaContabil = New clsContainer
        ' Group mode applies when idTipoDebito is 2; the analytic filter is off so that synthetic
        ' accounts reach their own message.
        Call subRetornaContas(dispcdConta, glfGridData.Dados.FieldByName("cdFiltroDebito").AsString, glfGridData.Dados.FieldByName("idTipoDebito").AsInteger = 2, dispdsContaContabil, FALSO)
        If dispdsContaContabil.EOF Then
            Call supSMsgBox("Conta Contábil não pertence ao LCP.", vbExclamation)
            subValidateCellcdContaDebito = FALSO
            Exit Function
        End If

        If dispdsContaContabil.FieldByName("idTipoConta").AsString = "S" Then
            Call supSMsgBox("Conta Sintética não aceita lançamento.", vbExclamation)
            subValidateCellcdContaDebito = FALSO
            Exit Function
        End If

        If dispdsContaContabil.FieldByName("idSituacao").AsInteger = enuStatus.Inativo Then
            Call supSMsgBox("Conta não cadastrada ou desativada.", vbExclamation)
            subValidateCellcdContaDebito = FALSO
            Exit Function
        End If

        ' Fills the debit side of the current row, including idSistemaContaDebito, which the save
        ' check compares.
        glfGridData.Dados.FieldByName("cdContaDebito").AsInteger = dispdsContaContabil.FieldByName("cdContaContabil").AsInteger
        glfGridData.Dados.FieldByName("cdNivelDebito").AsString = dispdsContaContabil.FieldByName("cdNivelContabil").AsString
        glfGridData.Dados.FieldByName("dsDebito").AsString = dispdsContaContabil.FieldByName("dsConta").AsString
        glfGridData.Dados.FieldByName("idSistemaContaDebito").AsInteger = dispdsContaContabil.FieldByName("idSistemaConta").AsInteger
        glfGridData.Atualiza()

        dispdsContaContabil = Nothing

        subValidateCellcdContaDebito = VERDADEIRO

    End Function

    ''' <summary>
    ''' Builds the grid from the caller's container: it shows the posting-set description, defines
    ''' the visible and hidden columns, and loads one row per record with lock flags set for
    ''' preloaded accounts. idConjuntoLancamento and dtVigenciaConjunto are read from whatever
    ''' record the container is positioned on, before it is sorted.
    ''' </summary>
    Private Sub subMontaGrid(ByVal parDadosContas As clsContainer)

        Dim dispRecordSet As New RecordSetFinanceira
        Dim dispSQL As String = ""
        ' When a set id is present, its description is looked up by id and effective date. If the
        ' query fails, the method returns before the grid gets any columns or rows.
        If parDadosContas.FieldByName("idConjuntoLancamento").AsInteger <> 0 Then
            Me.mskCLP.Text = CStr(parDadosContas.FieldByName("idConjuntoLancamento").AsInteger)
            dispSQL = "SELECT dsConjuntoLancamento FROM PPAConjuntoLancamentoPadronizado WHERE idConjuntoLancamento = " & Me.mskCLP.Text
            dispSQL = dispSQL & " AND dtVigencia = " & funSQLAjustaData(parDadosContas.FieldByName("dtVigenciaConjunto").AsDate)
            dispRecordSet.setSQL(dispSQL, enuBancoFinanceira.PPA)
            If dispRecordSet.Exec Then
                Me.mskCLP.Description = CStr(dispRecordSet("dsConjuntoLancamento"))
            Else
                Exit Sub
            End If
            dispRecordSet = Nothing
        End If

        ' Clearing both records and field definitions lets repeated calls start from an empty
        ' structure.
        glfGridData.Dados.DeleteAll()
        glfGridData.Dados.DeleteFields()

        glfGridData.Grid = trgDetalhamento

        ' cdContaDebito is added first and cdContaCredito fourth. AtualizaBotaoConsulta and the
        ' key handlers test ColumnIndex 1 and 4 for these, so reordering these additions breaks
        ' the locking and button toggling.
        glfGridData.AdicionaColuna("cdContaDebito", enuGridColumnType.Inteiro, "Débito")
        glfGridData.AdicionaColuna("cdNivelDebito", enuGridColumnType.Text, "Nível")
        glfGridData.AdicionaColuna("dsDebito", enuGridColumnType.Text, "Descrição")


        glfGridData.AdicionaColuna("cdContaCredito", enuGridColumnType.Inteiro, "Crédito")
        glfGridData.AdicionaColuna("cdNivelCredito", enuGridColumnType.Text, "Nível")
        glfGridData.AdicionaColuna("dsCredito", enuGridColumnType.Text, "Descrição")

        ' The LCP column shows idLancamento, and its tooltip shows the hidden dsLancamento text
        ' built in the load loop.
        glfGridData.AdicionaColuna("idLancamento", enuGridColumnType.Text, "LCP")
        glfGridData.AdicionaColuna("dsLancamento", enuGridColumnType.Text, "dsLancamento")

        ' The hidden helper columns carry each row's filter type, filter codes, management unit,
        ' date and lock flags for the lookups and validators.
        glfGridData.AdicionaColuna("idTipoDebito", enuGridColumnType.Inteiro, "idTipoDebito")
        glfGridData.AdicionaColuna("idTipoCredito", enuGridColumnType.Inteiro, "idTipoCredito")

        glfGridData.AdicionaColuna("idContaDebito", enuGridColumnType.Text, "idContaDebito")
        glfGridData.AdicionaColuna("idFiltroDebito", enuGridColumnType.Inteiro, "idFiltroDebito")
        glfGridData.AdicionaColuna("cdFiltroDebito", enuGridColumnType.Text, "cdFiltroDebito")

        glfGridData.AdicionaColuna("idFiltroCredito", enuGridColumnType.Inteiro, "idFiltroCredito")
        glfGridData.AdicionaColuna("cdFiltroCredito", enuGridColumnType.Text, "cdFiltroCredito")

        glfGridData.AdicionaColuna("idContaCredito", enuGridColumnType.Text, "idContaDebito")
        glfGridData.AdicionaColuna("cdUnidadeGestora", enuGridColumnType.Inteiro, "cdUnidadeGestora")
        glfGridData.AdicionaColuna("dtMovimento", enuGridColumnType.Data, "dtMovimento")

        glfGridData.AdicionaColuna("idNaoAlteraDebito", enuGridColumnType.Inteiro, "idNaoAlteraDebito")
        glfGridData.AdicionaColuna("idNaoAlteraCredito", enuGridColumnType.Inteiro, "idNaoAlteraCredito")

        glfGridData.AdicionaColuna("idSistemaContaDebito", enuGridColumnType.Inteiro, "idSistemaContaDebito")
        glfGridData.AdicionaColuna("idSistemaContaCredito", enuGridColumnType.Inteiro, "idSistemaContaCredito")

        ' Disabling insert and delete keeps the row count and order equal to parDadosContas, which
        ' the copy-back in ChamaTela depends on.
        glfGridData.PermiteExcluirRegistros = FALSO
        glfGridData.PermiteInserirRegistros = FALSO
        glfGridData.Editavel = VERDADEIRO

        ' Level and description are read-only; only the validators fill them.
        glfGridData.ColunaPorNome("cdNivelDebito").Editavel = FALSO
        glfGridData.ColunaPorNome("cdNivelDebito").Tamanho = 26
        glfGridData.ColunaPorNome("cdNivelDebito").AlinhamentoConteudo = SUControls.SUGridAlignment.sugCenter

        glfGridData.ColunaPorNome("dsDebito").Tamanho = 33
        glfGridData.ColunaPorNome("dsDebito").Editavel = FALSO

        glfGridData.ColunaPorNome("cdContaDebito").Tamanho = 10
        glfGridData.ColunaPorNome("cdContaDebito").ExibirBotaoConsulta = VERDADEIRO
        glfGridData.ColunaPorNome("cdContaDebito").Editavel = VERDADEIRO
        ' The account cells accept up to six digits and offer a lookup button.
        glfGridData.ColunaPorNome("cdContaDebito").Mascara = "######"
        glfGridData.ColunaPorNome("cdContaCredito").Tamanho = 10
        glfGridData.ColunaPorNome("cdContaCredito").ExibirBotaoConsulta = VERDADEIRO
        glfGridData.ColunaPorNome("cdContaCredito").Editavel = VERDADEIRO
        glfGridData.ColunaPorNome("cdContaCredito").Mascara = "######"
        glfGridData.ColunaPorNome("dsLancamento").Visivel = FALSE

        glfGridData.ColunaPorNome("cdNivelCredito").Editavel = FALSO
        glfGridData.ColunaPorNome("cdNivelCredito").Tamanho = 26
        glfGridData.ColunaPorNome("cdNivelCredito").AlinhamentoConteudo = SUControls.SUGridAlignment.sugCenter

        glfGridData.ColunaPorNome("dsCredito").Tamanho = 33
        glfGridData.ColunaPorNome("dsCredito").Editavel = FALSO

        glfGridData.ColunaPorNome("idFiltroDebito").Visivel = FALSE
        glfGridData.ColunaPorNome("cdFiltroDebito").Visivel = FALSE
        glfGridData.ColunaPorNome("idFiltroCredito").Visivel = FALSE
        glfGridData.ColunaPorNome("cdFiltroCredito").Visivel = FALSE
        glfGridData.ColunaPorNome("idContaDebito").Visivel = FALSE
        glfGridData.ColunaPorNome("idContaCredito").Visivel = FALSE
        glfGridData.ColunaPorNome("cdUnidadeGestora").Visivel = FALSE
        glfGridData.ColunaPorNome("dtMovimento").Visivel = FALSE
        glfGridData.ColunaPorNome("idNaoAlteraCredito").Visivel = False
        glfGridData.ColunaPorNome("idNaoAlteraDebito").Visivel = False
        glfGridData.ColunaPorNome("idTipoDebito").Visivel = False
        glfGridData.ColunaPorNome("idTipoCredito").Visivel = False

        glfGridData.ColunaPorNome("idSistemaContaDebito").Visivel = False
        glfGridData.ColunaPorNome("idSistemaContaCredito").Visivel = False

        ' Sorts the caller's container in place; the order survives until ChamaTela re-sorts it
        ' after a save.
        parDadosContas.OrderBy("cdContaDebito,cdContaCredito,idLancamento")
        parDadosContas.MoveFirst()

        Do Until parDadosContas.EOF
            ' Each pass appends an empty record and copies the matching fields of the container's
            ' current record into it.
            glfGridData.Dados.Insert()
            glfGridData.Dados.LoadRecordFromContainer(parDadosContas)
            ' A zero account is shown blank and left editable; any other value is locked. For
            ' example, debit 0 and credit 5 give a blank, editable debit and a fixed credit.
            If glfGridData.Dados.FieldByName("cdContaDebito").AsInteger = 0 Then
                glfGridData.Dados.FieldByName("cdContaDebito").Value = ""
            Else
                glfGridData.Dados.FieldByName("idNaoAlteraDebito").AsInteger = 1
            End If
            If glfGridData.Dados.FieldByName("cdContaCredito").AsInteger = 0 Then
                glfGridData.Dados.FieldByName("cdContaCredito").Value = ""
            Else
                glfGridData.Dados.FieldByName("idNaoAlteraCredito").AsInteger = 1
            End If
            ' Prefixes the description with the posting id, so id 7 with text "X" becomes "7 - X"
            ' for the tooltip and the save message.
            glfGridData.Dados.FieldByName("dsLancamento").AsString = CStr(parDadosContas.FieldByName("idLancamento").AsInteger) & " - " & glfGridData.Dados.FieldByName("dsLancamento").AsString
            parDadosContas.MoveNext()
            
        Loop

        ' Renders the grid only after all rows are loaded.
        glfGridData.MontaGrid()

    End Sub

    ''' <summary>
    ''' Runs two passes. First, every row must have both accounts; the first incomplete row gets
    ''' focus. Then any row whose debit and credit idSistemaConta differ blocks saving. The
    ''' function's result stays at its default False unless both passes succeed.
    ''' </summary>
    Private Function funPodeGravar() As Boolean

        Dim dispSQL As String
        dispSQL = ""

        glfGridData.Dados.MoveFirst()
        Do Until glfGridData.Dados.EOF
            ' A row missing either side stops the check and moves the cursor to that row.
            If glfGridData.Dados.FieldByName("cdContaDebito").AsInteger = 0 Or glfGridData.Dados.FieldByName("cdContaCredito").AsInteger = 0 Then
                Call supSMsgBox("É obrigatório informar o valor para as colunas de Débito e Crédito", vbExclamation)
                trgDetalhamento.RowIndex = glfGridData.Dados.Index
                Call supVoltaCampo(trgDetalhamento)
                funPodeGravar = FALSO
                Exit Function
            End If
            glfGridData.Dados.MoveNext()
        Loop

        Dim dispDados As clsContainer
        dispDados = New clsContainer
        ' The filter expression compares the two fields within each row, and the message describes
        ' the first matching record.
        dispDados.LoadFromContainer(glfGridData.Dados, "idSistemaContaDebito <> idSistemaContaCredito", False)
        If dispDados.Count > 0 Then
            dispSQL = "Para o LCP " & dispDados.FieldByName("dsLancamento").AsString
            dispSQL = dispSQL & " a Natureza da Informação das Contas de Débito (" & dispDados.FieldByName("cdContaDebito").AsInteger & ") e Crédito (" & dispDados.FieldByName("cdContaCredito").AsInteger & ") são diferentes."
            Call supSMsgBox(dispSQL, vbExclamation)
            Call supVoltaCampo(trgDetalhamento)
        Else
            dispDados = Nothing
            funPodeGravar = VERDADEIRO
        End If

    End Function

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Only a passing check disables the button, sets glfStatus to vbOK and unloads the form,
        ' which ends the modal Show in ChamaTela.
        If funPodeGravar() Then
            sbbButtonBar.ButtonEnabled("Grava") = FALSO
            glfStatus = vbOK
            Call VBLibrary.VB6Methods.Unload6(Me)
        End If
    End Sub

    ''' <summary>
    ''' Shows the lookup button in the debit or credit cell only when that side of the current row
    ''' is not locked.
    ''' </summary>
    Private Sub AtualizaBotaoConsulta()
        If trgDetalhamento.ColumnIndex = 1 Then
            glfGridData.Dados.Index = trgDetalhamento.RowIndex
            trgDetalhamento.ColumnButton(1) = glfGridData.Dados.FieldByName("idNaoAlteraDebito").AsInteger = 0
        ElseIf trgDetalhamento.ColumnIndex = 4 Then
            glfGridData.Dados.Index = trgDetalhamento.RowIndex
            trgDetalhamento.ColumnButton(4) = glfGridData.Dados.FieldByName("idNaoAlteraCredito").AsInteger = 0
        End If
    End Sub

    Private Sub trgDetalhamento_ColumnChange() Handles trgDetalhamento.ColumnChange
        Call AtualizaBotaoConsulta()
    End Sub

    ''' <summary>
    ''' Rows with both sides locked get a fixed colour. Other rows get the window background, except
    ''' the current row, which keeps the grid's own colour. Dados.Index is left pointing at the
    ''' painted row, so other code must set it before use.
    ''' </summary>
    Private Sub trgDetalhamento_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgDetalhamento.FetchAttributes
        glfGridData.Dados.Index = Row
        If glfGridData.Dados.FieldByName("idNaoAlteraDebito").AsInteger = 1 And glfGridData.Dados.FieldByName("idNaoAlteraCredito").AsInteger = 1 Then
            BgColor = &H80C0FF
        ElseIf trgDetalhamento.RowIndex <> Row Then
            BgColor = vbWindowBackground
        End If
    End Sub

    ''' <summary>
    ''' Discarding the keystroke in a locked debit or credit cell, here and in the KeyPress handler
    ''' below, stops a preloaded account from being overwritten by typing.
    ''' </summary>
    Private Sub trgDetalhamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDetalhamento.KeyDown
        glfGridData.Dados.Index = trgDetalhamento.RowIndex
        If (trgDetalhamento.ColumnIndex = 1 And glfGridData.Dados.FieldByName("idNaoAlteraDebito").AsInteger = 1) Or (trgDetalhamento.ColumnIndex = 4 And glfGridData.Dados.FieldByName("idNaoAlteraCredito").AsInteger = 1) Then
            KeyCode = 0
        End If
    End Sub

    Private Sub trgDetalhamento_keyPress(ByRef KeyAscii As Short) Handles trgDetalhamento.KeyPress
        glfGridData.Dados.Index = trgDetalhamento.RowIndex
        If (trgDetalhamento.ColumnIndex = 1 And glfGridData.Dados.FieldByName("idNaoAlteraDebito").AsInteger = 1) Or (trgDetalhamento.ColumnIndex = 4 And glfGridData.Dados.FieldByName("idNaoAlteraCredito").AsInteger = 1) Then
            KeyAscii = 0
        End If
    End Sub

    Private Sub trgDetalhamento_RowChange() Handles trgDetalhamento.RowChange
        Call AtualizaBotaoConsulta()
    End Sub

    ''' <summary>
    ''' SaveIndex and LoadIndex keep the current record unchanged while a tooltip reads another row;
    ''' columns not listed keep the default text.
    ''' </summary>
    Private Sub glfGridData_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal ColumnText As String, ByRef Value As String) Handles glfGridData.FetchToolTip
        glfGridData.Dados.SaveIndex()
        glfGridData.Dados.Index = Row
        Select Case ColumnName
            Case "dsDebito"
                Value = glfGridData.Dados.FieldByName("dsDebito").AsString
            Case "dsCredito"
                Value = glfGridData.Dados.FieldByName("dsCredito").AsString
            Case "idLancamento"
                Value = glfGridData.Dados.FieldByName("dsLancamento").AsString
        End Select
        glfGridData.Dados.LoadIndex()
    End Sub

    ''' <summary>
    ''' Positions Dados on the grid's current row so the lookup reads that row's filter, unit and
    ''' date, then restores the previous position.
    ''' </summary>
    Private Sub glfGridData_ClickButton(ByVal ColumnName As String) Handles glfGridData.ClickButton
        glfGridData.Dados.SaveIndex()
        glfGridData.Dados.Index = trgDetalhamento.RowIndex
        Select Case ColumnName
            Case "cdContaCredito"
                Call subClickConsultacdContaCredito()
            Case "cdContaDebito"
                Call subClickConsultacdContaDebito()
        End Select
        glfGridData.Dados.LoadIndex()
    End Sub

    ''' <summary>
    ''' Positions Dados on the edited row, because the validators read and write the current record.
    ''' Setting Cancel when a validator fails rejects the edit; other columns are not checked.
    ''' </summary>
    Private Sub glfGridData_ValidateCell(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridData.ValidateCell
        glfGridData.Dados.SaveIndex()
        glfGridData.Dados.Index = Row
        Select Case ColumnName
            Case "cdContaCredito"
                Cancel = Not subValidateCellcdContaCredito(Value)
            Case "cdContaDebito"
                Cancel = Not subValidateCellcdContaDebito(Value)
        End Select
        glfGridData.Dados.LoadIndex()
    End Sub

    Private Sub trgDetalhamento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDetalhamento.Fetch

    End Sub
End Class
