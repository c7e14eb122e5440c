' Maintains standardized accounting entries (LCP), one row per entry code and effective date in
' PPALancamentoPadronizado, plus option rows in PPALancamentoPadronizadoConfiguracoes filled from
' two checkbox grids. The user types or looks up a code, and its Leave handler resolves an
' effective date. The date's Leave handler then loads the stored row, or prepares an inclusion
' that can be copied from the previous effective date. Each debit and credit side pairs a
' field-type combo with a code whose lookup and description depend on that type. Saving and
' deleting first run validation functions, then write both tables in one transaction with a log
' entry, and then clear the form.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Class frmLancamentoPadronizado
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Last accepted date text. It is handed to supValidaData on each Leave of the effective-date
    ''' field and reset to empty by the clear button.
    ''' </summary>
    Private locDtVigencia As String = ""
    ''' <summary>
    ''' True when the loaded code and date had no stored row, including when the data was copied
    ''' from an earlier date. It decides whether the log entry says inclusion or alteration.
    ''' </summary>
    Private glfInclusao As Boolean
    ''' <summary>
    ''' Configuration grid. It holds a single option row and is saved into the same configuration
    ''' table as the entry-type grid.
    ''' </summary>
    Private glfGridConfiguracoes As New SULibrary.clsGridData

    ''' <summary>
    ''' Entry-type grid. It is not created here but in Form_Load, which must run before subMontaGrid
    ''' uses it.
    ''' </summary>
    Private WithEvents glfGridTipoLancamento As SULibrary.clsGridData
    ''' <summary>
    ''' Snapshot of the entry-type grid, taken each time subCarregaGrid loads selections. Validation
    ''' uses it to compare what was stored with what the user changed, for example an option that
    ''' was checked and is now unchecked.
    ''' </summary>
    Private glfGridTipoLancamentoAnterior As New SULibrary.clsContainer
    ''' <summary>
    ''' Debit and credit codes as read from the loaded row; subCarregaDados zeroes them when a new
    ''' entry is started.
    ''' </summary>
    Private glfContaDebAnterior As Integer
    Private glfContaCredAnterior As Integer
    ''' <summary>
    ''' Set by subVerificaDDRContaSintetica when, under the client license and with the DDR type
    ''' checked, the debit or credit account is not analytic. These flags restrict the account
    ''' lookup and relax one save check.
    ''' </summary>
    Private glfDDRContaDebitoSintetica As Boolean
    Private glfDDRContaCreditoSintetica As Boolean
    ''' <summary>
    ''' True from subMostraTela until Form_Unload; exposed through Executando.
    ''' </summary>
    Private glfExecutando As Boolean
    ''' <summary>
    ''' True only when fields were locked because the entry has movements in another exercise, the
    ''' entry is active and the state is RS. In that case only the Normal or fund-transfer types may
    ''' be left checked.
    ''' </summary>
    Private glfLCPcomMovimento As Boolean

    ''' <summary>
    ''' The constructor builds the control arrays through InitializeComponents. In the combo array,
    ''' index 0 is cboTipoCampo_001 and index 1 is cboTipoCampo_000, while the mask array follows
    ''' _000 then _001. Everywhere else in the form, index 0 is the debit side and index 1 the
    ''' credit side.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        cboTipoCampo = New VBLibrary.VB6ControlArray(Of SUControls.SUComboBox)(New SUControls.SUComboBox() {cboTipoCampo_001, cboTipoCampo_000})
        mskcdContaContabil = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {mskcdContaContabil_000, mskcdContaContabil_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub cboSituacao_DropDown() Handles cboSituacao.DropDown
        cboSituacao.Tag = "Drop Down"
    End Sub

    ''' <summary>
    ''' Lets other code ask whether this form is open; subMostraTela sets the underlying flag and
    ''' Form_Unload clears it.
    ''' </summary>
    Public ReadOnly Property Executando()
        Get
            Executando = glfExecutando
        End Get
    End Property

    ''' <summary>
    ''' Marks the form as running before showing it modelessly.
    ''' </summary>
    Public Sub subMostraTela()
        glfExecutando = True
        Show()
    End Sub

    ''' <summary>
    ''' Defines both checkbox grids with the same four columns: a selection checkbox, a hidden
    ''' option number, a hidden debit/credit kind and a read-only description. Only the checkbox is
    ''' editable, and rows can't be added or removed, so the fixed rows inserted here are the whole
    ''' option list. The option and kind of each checked row are later copied into the configuration
    ''' table by the save.
    ''' </summary>
    Private Sub subMontaGrid()
        glfGridConfiguracoes.Grid = trgConfiguracoes
        glfGridConfiguracoes.PermiteExcluirRegistros = False
        glfGridConfiguracoes.PermiteInserirRegistros = False
        glfGridConfiguracoes.Editavel = True

        glfGridConfiguracoes.AdicionaColuna("idSelecionado", SULibrary.enuGridColumnType.egCheck, "")
        glfGridConfiguracoes.AdicionaColuna("idOpcao", SULibrary.enuGridColumnType.egInteger, "idOpcao")
        glfGridConfiguracoes.AdicionaColuna("idTipo", SULibrary.enuGridColumnType.egInteger, "idTipo")
        glfGridConfiguracoes.AdicionaColuna("dsDescricao", SULibrary.enuGridColumnType.egString, "Descrição")

        glfGridConfiguracoes.ColunaPorNome("idSelecionado").Tamanho = 5

        glfGridConfiguracoes.ColunaPorNome("idOpcao").Visivel = False
        glfGridConfiguracoes.ColunaPorNome("idTipo").Visivel = False

        glfGridConfiguracoes.ColunaPorNome("dsDescricao").Editavel = False
        glfGridConfiguracoes.ColunaPorNome("idSelecionado").Editavel = True

        ' The configuration grid gets one row, and no kind value is assigned to it.
        glfGridConfiguracoes.Dados.Insert()
        glfGridConfiguracoes.Dados.FieldByName("idOpcao").AsInteger = enumTipoLancamentoConfiguracao.EmpenhoGlosado
        glfGridConfiguracoes.Dados.FieldByName("dsDescricao").AsString = "Utilizar somente se vinculado a um CLP"

        glfGridConfiguracoes.MontaGrid()
        trgConfiguracoes.AllowTabs = False

        glfGridTipoLancamento.Grid = trgTipoLancamento
        glfGridTipoLancamento.PermiteExcluirRegistros = False
        glfGridTipoLancamento.PermiteInserirRegistros = False
        glfGridTipoLancamento.Editavel = True

        glfGridTipoLancamento.AdicionaColuna("idSelecionado", SULibrary.enuGridColumnType.egCheck, "")
        glfGridTipoLancamento.AdicionaColuna("idOpcao", SULibrary.enuGridColumnType.egInteger, "idOpcao")
        glfGridTipoLancamento.AdicionaColuna("idTipo", SULibrary.enuGridColumnType.egInteger, "idTipo")
        glfGridTipoLancamento.AdicionaColuna("dsDescricao", SULibrary.enuGridColumnType.egString, "Descrição")

        glfGridTipoLancamento.ColunaPorNome("idSelecionado").Tamanho = 5

        glfGridTipoLancamento.ColunaPorNome("idOpcao").Visivel = False
        glfGridTipoLancamento.ColunaPorNome("idTipo").Visivel = False

        glfGridTipoLancamento.ColunaPorNome("dsDescricao").Editavel = False
        glfGridTipoLancamento.ColunaPorNome("idSelecionado").Editavel = True

        ' The first three options carry the credit kind and the rest carry the debit kind.
        ' funPodeGravar filters on this kind column when it checks combinations and CLP links.
        glfGridTipoLancamento.Dados.Insert()
        glfGridTipoLancamento.Dados.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.ConCtaAR
        glfGridTipoLancamento.Dados.FieldByName("dsDescricao").AsString = "Conta de Crédito correspondente ao Montagem a Pagar"
        glfGridTipoLancamento.Dados.FieldByName("idTipo").AsInteger = enumTipoLancamento.Credito

        glfGridTipoLancamento.Dados.Insert()
        glfGridTipoLancamento.Dados.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.ConCtaClasseControle
        glfGridTipoLancamento.Dados.FieldByName("dsDescricao").AsString = "Conta de Crédito correspondente a Classe de Controle"
        glfGridTipoLancamento.Dados.FieldByName("idTipo").AsInteger = enumTipoLancamento.Credito

        glfGridTipoLancamento.Dados.Insert()
        glfGridTipoLancamento.Dados.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.ContaADImplantadaEmExercicioAnterior
        glfGridTipoLancamento.Dados.FieldByName("dsDescricao").AsString = "Conta de Débito correspondente a Conta de Adiantamento"
        glfGridTipoLancamento.Dados.FieldByName("idTipo").AsInteger = enumTipoLancamento.Credito


        glfGridTipoLancamento.Dados.Insert()
        glfGridTipoLancamento.Dados.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.ImplSaldo
        glfGridTipoLancamento.Dados.FieldByName("dsDescricao").AsString = "Implantação de Saldos"
        glfGridTipoLancamento.Dados.FieldByName("idTipo").AsInteger = enumTipoLancamento.Debito

        glfGridTipoLancamento.Dados.Insert()
        glfGridTipoLancamento.Dados.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.Normal
        glfGridTipoLancamento.Dados.FieldByName("dsDescricao").AsString = "Normal"
        glfGridTipoLancamento.Dados.FieldByName("idTipo").AsInteger = enumTipoLancamento.Debito

        glfGridTipoLancamento.Dados.Insert()
        glfGridTipoLancamento.Dados.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.ReceitaReconhecidaPreviamente
        glfGridTipoLancamento.Dados.FieldByName("dsDescricao").AsString = "Receita Reconhecida Previamente"
        glfGridTipoLancamento.Dados.FieldByName("idTipo").AsInteger = enumTipoLancamento.Debito


        glfGridTipoLancamento.Dados.Insert()
        glfGridTipoLancamento.Dados.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.AjusteContaCorrenteTCE
        glfGridTipoLancamento.Dados.FieldByName("dsDescricao").AsString = "Ajuste Movimento Conta Corrente TCE"
        glfGridTipoLancamento.Dados.FieldByName("idTipo").AsInteger = enumTipoLancamento.Debito

        glfGridTipoLancamento.Dados.Insert()
        glfGridTipoLancamento.Dados.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.TransfContaCorrenteTCE
        glfGridTipoLancamento.Dados.FieldByName("dsDescricao").AsString = "Transferência de Saldos Conta Corrente TCE"
        glfGridTipoLancamento.Dados.FieldByName("idTipo").AsInteger = enumTipoLancamento.Debito


        glfGridTipoLancamento.Dados.Insert()
        glfGridTipoLancamento.Dados.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.EncerramentoExercicio
        glfGridTipoLancamento.Dados.FieldByName("dsDescricao").AsString = "Encerramento de Exercício"
        glfGridTipoLancamento.Dados.FieldByName("idTipo").AsInteger = enumTipoLancamento.Debito

        ' The fund-transfer option exists only when the municipality's state is RS; elsewhere it
        ' can't be checked or found by the grid helpers.
        If glbUFPrefeitura = "RS" Then
            glfGridTipoLancamento.Dados.Insert()
            glfGridTipoLancamento.Dados.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.TransferenciaFontesTCE
            glfGridTipoLancamento.Dados.FieldByName("dsDescricao").AsString = "Transferência entre Fontes de Recurso (TCE/RS)"
            glfGridTipoLancamento.Dados.FieldByName("idTipo").AsInteger = enumTipoLancamento.Debito

        End If

        'novo parametro para a contabiliza\E7\E3o autom\E1tica do DDR.
        If glbExercicio >= 2015 Then
            ' Exercises before 2015 never get the DDR row, so the Locate and filter checks for DDR
            ' in funPodeGravar, funPodeAlterar and subVerificaDDRContaSintetica find nothing
            ' there.
            glfGridTipoLancamento.Dados.Insert()
            glfGridTipoLancamento.Dados.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.ContabilDDR
            glfGridTipoLancamento.Dados.FieldByName("dsDescricao").AsString = "Contabilização automática DDR"
            glfGridTipoLancamento.Dados.FieldByName("idTipo").AsInteger = enumTipoLancamento.Debito
        End If

        glfGridTipoLancamento.MontaGrid()
        trgTipoLancamento.AllowTabs = False

    End Sub

    ''' <summary>
    ''' When the user leaves the status combo on value 1 (deactivated), funPodeAlterar checks the
    ''' CLP links. If deactivation is blocked, the combo is put back on 0 and focus returns to it.
    ''' </summary>
    Private Sub cboSituacao_Leave() Handles cboSituacao.Leave
        If supValidaCampo(cboSituacao) Then
            If fugRetornaValorCombo(cboSituacao) = 1 Then
                If funPodeAlterar(False) = False Then
                    sugPosicionaCombo(cboSituacao, 0)
                    supVoltaCampo(cboSituacao)

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the generic lookup over the entry table, optionally limited to one code, by filling
    ''' the shared glb* lookup variables before calling sugConsultaTabela. The chosen row comes back
    ''' in glbItemSelect in the order given by glbRetorno, code then date, and mskcdLancamento_Leave
    ''' pops the values with supRetiraRetorno. With no choice the result stays Nothing, which
    ''' compares equal to an empty string.
    ''' </summary>
    Private Function funSelecionaLancamento(ByVal parcdLancamento As Integer) As String

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbNomeDatabase = ""

        ' Non-SQL Server platforms use the ODBC connect string; SQL Server uses the database name
        ' instead.
        If glbPlataforma <> enuPlataforma.MSSQLServer Then
            glbConnect = glbDataBasePAODBC.Connect
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBasePA
        End If

        glbTituloConsulta = "Lançamentos Contábeis Padronizados"
        glbNomeTabela = "PPALancamentoPadronizado"
        glbCampo = "@idLancamento dsLancamento dtVigencia idSituacao"
        glbRetorno = "idLancamento dtVigencia"
        ' The status column is shown as text: 0 is Ativado and any other value is Desativado.
        glbSQL = "SELECT DISTINCT idLancamento, dsLancamento, dtVigencia, iif(idSituacao = 0,'Ativado','Desativado') as idSituacao "
        glbSQL = glbSQL & "  FROM PPALancamentoPadronizado"

        ' Zero lists every code. For example, 57 adds WHERE idLancamento = 57, which shows each
        ' effective date of that code.
        If parcdLancamento <> 0 Then
            glbSQL = glbSQL & " WHERE idLancamento = " & parcdLancamento
        End If

        glbSQL = glbSQL & " ORDER BY idLancamento, dtVigencia, idSituacao"
        glbNomeColunas = "[Código] [Descrição] [Vigência] [Situação]"
        glbTamanhoColunas = "7 40 10 12"
        sugConsultaTabela(glbSQL)

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If IsNull(glbItemSelect) = False Then
            funSelecionaLancamento = glbItemSelect
        End If

    End Function

    ''' <summary>
    ''' Enables Save once the code, date, description and both account fields have text. It never
    ''' disables Save; Clear and the code field's Leave handler do that.
    ''' </summary>
    Private Sub subHabilitaBotaoGrava()
        If mskcdLancamento.Text <> "" And _
           mskdtVigencia.Text <> "" And _
           txtdsLancamento.Text <> "" And _
           mskcdContaContabil(0).Text <> "" And _
           mskcdContaContabil(1).Text <> "" Then
            sbbButtonBar.ButtonEnabled("Grava") = True

        End If
    End Sub

    ''' <summary>
    ''' A code means a different thing for each field type (account, group, reference, common
    ''' element), so changing the type discards the typed code.
    ''' </summary>
    Private Sub cboTipoCampo_Click(ByRef Index As Short)
        mskcdContaContabil(Index).Text = ""

    End Sub
    ''' <summary>
    ''' Lists the effective dates of the typed code. The lookup returns the date, then the status,
    ''' and they are popped in that order. Status values 0 and 1 match the combo's list positions
    ''' because Form_Load inserts Ativado before Desativado. After focus is put on the date field,
    ''' two TAB keystrokes move focus onward so that the date's Leave handler can load the record.
    ''' </summary>
    Private Sub cmdBusca_Click() Handles cmdBusca.Click
        glbWhere = ""

        If glbPlataforma <> enuPlataforma.MSSQLServer Then
            glbConnect = glbDataBasePAODBC.Connect
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBasePA
        End If

        glbTituloConsulta = "Vigências dos Lançamentos Contábeis Padronizados"
        glbNomeTabela = "PPALancamentoPadronizado"
        glbCampo = "@dtVigencia indSituacao"
        glbNomeColunas = "[Vigência] [Situação]"
        glbTamanhoColunas = "11 15"
        glbRetorno = "dtVigencia idSituacao"
        glbSQL = "SELECT dtVigencia, iif(idSituacao = 0,'Ativado','Desativado') as indSituacao, idSituacao"
        glbSQL = glbSQL & " FROM PPALancamentoPadronizado"
        ' Val turns an empty or non-numeric code into 0, so the list is then empty rather than
        ' failing.
        glbSQL = glbSQL & " WHERE idLancamento = " & Val(mskcdLancamento.Text)
        glbSQL = glbSQL & " ORDER BY dtVigencia"

        sugConsultaTabela(glbSQL)

        glbWhere = ""

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        mskdtVigencia.Enabled = True
        supVoltaCampo(mskdtVigencia)

        If glbItemSelect <> "" Then

            mskdtVigencia.Text = supRetiraRetorno
            cboSituacao.ListIndex = supRetiraRetorno
            DoEvents6()

            SendKeys("{TAB}", False)

            DoEvents6()

            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6

        End If
    End Sub
    ''' <summary>
    ''' Hides the form, releases the grid helpers and clears the running flag so that Executando
    ''' reports False.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Hide()
        glfGridConfiguracoes = Nothing
        glfGridTipoLancamento = Nothing
        glfGridTipoLancamentoAnterior = Nothing
        glfExecutando = False

    End Sub
    ''' <summary>
    ''' Any edit of a debit or credit code may complete the required fields, so Save is rechecked.
    ''' </summary>
    Private Sub mskcdContaContabil_Change(ByRef Index As Short)
        subHabilitaBotaoGrava()

    End Sub

    ''' <summary>
    ''' Lookup for the debit code (Index 0) or credit code (Index 1), chosen by that side's
    ''' field-type combo: 1 account, 2 subject group, 3 reference, 4 common element. An account pick
    ''' is written directly. The other types leave the pick in glbItemSelect, which the end of the
    ''' method pops into the field before tabbing out. Any other type value does nothing.
    ''' </summary>
    Private Sub mskcdContaContabil_ButtonClick(ByRef Index As Short)

        Dim loConsulta As New clsConsulta
        Dim lsWhere As String = ""
        Dim liTipoCampo As Integer
        Dim lcdConta As Integer

        liTipoCampo = fugRetornaValorCombo(cboTipoCampo(Index))

        Select Case liTipoCampo
            Case 1
                'Conta Contábil A
                With loConsulta
                    .Caption = "Conta Contábil"
                    .Tipo = enuTipoConsulta.PlanoContas
                    .DataVigencia = mskdtVigencia.Text
                    .SelecaoMultipla = False
                    .MostraCodigoReduzido = True

                    ' When the DDR entry has a synthetic account on this side, the lookup is
                    ' limited to analytic accounts under that account for the creating management
                    ' unit, plus synthetic accounts that have such children. Parent levels can't
                    ' be picked in that case. Otherwise only the management-unit filter applies.
                    If (Index = 0 And glfDDRContaDebitoSintetica) Or (Index = 1 And glfDDRContaCreditoSintetica) Then
                        'se a conta for sint\E9tica pesquisa somente contas para o lan\E7amento cont\E1bil padronizado
                        If Index = 0 Then
                            ' The current field text, which is the synthetic account itself,
                            ' becomes the parent code of the hierarchy filter.
                            lcdConta = Me.mskcdContaContabil(0).Text
                        Else
                            lcdConta = Me.mskcdContaContabil(1).Text
                        End If

                        lsWhere = "((PPAOCOR.cdContaContabil IN (SELECT cdContaContabil FROM PPAHierarquiaPlanoConta WHERE cdContaContabilPai = " & lcdConta & ")"
                        lsWhere += " AND idTipoConta = 'A'"
                        lsWhere += " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
                        lsWhere += " AND (PPAOCOR.cdUGVinculada = 9999 OR PPAOCOR.cdUGVinculada = " & Val(glbCdUgCriacao) & "))"
                        lsWhere += " OR (PPAOcor.idTipoConta = 'S'"
                        lsWhere += "    AND EXISTS (SELECT 1 from PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia  CC"
                        lsWhere += "                 WHERE DD.cdContaContabilPai = PPAOcor.cdContaContabil And cc.cdContaContabil = DD.cdContaContabil"
                        lsWhere += "                   AND cc.cdContaContabil IN (SELECT cdContaContabil FROM PPAHierarquiaPlanoConta WHERE cdContaContabilPai = " & lcdConta & ")"
                        lsWhere += "                         AND idTipoConta = 'A'"
                        lsWhere += "                         AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
                        lsWhere += "                         AND (cc.cdUGVinculada = 9999 OR cc.cdUGVinculada = " & Val(glbCdUgCriacao) & "))))"

                        .PermiteSelecionarNivelSuperior = False
                        .ExpandirTodosNiveis = True
                    Else
                        lsWhere = "cdUnidadeGestora = " & Val(glbCdUgCriacao)
                    End If

                    .Where = lsWhere

                    ' On a pick the account code is written and focus moves on. The method returns
                    ' here so the shared tail below doesn't run a second time.
                    If .Consultar(0) Then
                        mskcdContaContabil(Index).Text = .Registros.FieldByName("cdContaContabil").AsString
                        loConsulta = Nothing

                        SendKeys("{TAB}", False)
                        Exit Sub
                    Else
                        loConsulta = Nothing
                    End If

                End With
            Case 2
                Dim liItemSelecionado As Short
                ' Returns the picked group code. Only a positive value is put in glbItemSelect for
                ' the shared tail.
                liItemSelecionado = fugConsultaTipoGrupo(enuTipoAssunto.Contabil)
                If liItemSelecionado > 0 Then
                    glbItemSelect = liItemSelecionado
                End If

            Case 3
                '-->Contabiliza\E7\E3o por refer\EAncia
                glbConnect = glbDataBasePAODBC.Connect
                glbTituloConsulta = "Contabilização por Referência"
                glbNomeTabela = "PPAContabilizacaoReferencia"
                glbCampo = "idContabilizacaoReferencia @dsReferencia"
                glbRetorno = "idContabilizacaoReferencia"
                ' Lists each reference with its latest effective date not later than the entry's
                ' date, so references that start only after that date are left out.
                glbSQL = "SELECT idContabilizacaoReferencia, dsReferencia, MAX(dtVigencia) Vigencia FROM PPAContabilizacaoReferencia "
                glbSQL = glbSQL & " WHERE dtVigencia <= " & funSQLAjustaData(mskdtVigencia.Text)
                glbSQL = glbSQL & " GROUP BY idContabilizacaoReferencia , dsReferencia"
                glbSQL = glbSQL & " ORDER BY dsReferencia"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "7 55"
                supConsultaTabela("SOMENTEPADRAO", Nothing)

                '-->Consulta o Elemento comum
            Case 4
                glbNomeDatabase = ""
                glbConnect = glbDataBasePAODBC.Connect
                glbTituloConsulta = "Elemento Comum"
                glbNomeTabela = "PPAElementoComum"
                glbCampo = "@idElementoComum dsElementoComum"
                glbRetorno = "idElementoComum dsElementoComum"
                ' Only common elements of the ElementoComum kind are offered; the code and
                ' description come back in that order, and only the code is popped below.
                glbSQL = "SELECT * FROM PPAElementoComum WHERE idTipo = " & enuTipoConsulta.ElementoComum
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "7 50"
                supConsultaTabela("SOMENTEPADRAO", Nothing)

            Case Else
                Exit Sub

        End Select
        ' For types 2 to 4, the first returned value is popped into the code field and the
        ' selection is reset to Null so the next lookup starts empty.
        If glbItemSelect <> "" Then
            mskcdContaContabil(Index).Text = supRetiraRetorno
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Resolves the code's description for the chosen field type. An empty description means no
    ''' match, or for accounts an inactive one, so a type-specific message is shown and focus is
    ''' sent back.
    ''' </summary>
    Private Sub mskcdContaContabil_Leave(ByRef Index As Short)
        If supValidaCampo(mskcdContaContabil(Index)) Then
            If supCampoPreenchido(mskcdContaContabil(Index)) Then
                mskcdContaContabil(Index).Description = funRetornaDescricaoConta(mskcdContaContabil(Index).Text, fugRetornaValorCombo(cboTipoCampo(Index)))
                'verifica se existe descricao

                If mskcdContaContabil(Index).Description = "" Then

                    Select Case fugRetornaValorCombo(cboTipoCampo(Index))
                        Case 1
                            supSMsgBox("Conta não cadastrada ou a mesma encontra-se inativa.", vbOKOnly + vbExclamation)
                        Case 2
                            supSMsgBox("Grupo de Assunto não cadastrado.", vbOKOnly + vbExclamation)
                        Case 3
                            supSMsgBox("Referência não cadastrada ou a mesma encontra-se inativa.", vbOKOnly + vbExclamation)
                        Case 4
                            supSMsgBox("Elemento Comum não cadastrado.", vbOKOnly + vbExclamation)
                    End Select

                    supVoltaCampo(mskcdContaContabil(Index))
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the LCP search dialog, passing 31 December of the current exercise. On confirm, the
    ''' dialog fills the code and date through its ByRef arguments, and these are written to the
    ''' fields before tabbing out. Cancelling returns focus to the code field.
    ''' </summary>
    Private Sub mskcdLancamento_ButtonClick() Handles mskcdLancamento.ButtonClick
        Dim piContador As Integer
        Dim pdtVigencia As Date

        mskcdLancamento.Enabled = True

        Using frmPesquisa As New frmArgumentosPesquisaCLP_LCP()

            If frmPesquisa.MostraTela( _
                enuTipoTelaArgumentoPesquisa.TipoTelaArgumentoPesquisa_LCP_Completo, _
                CDate6("31/12/" & glbExercicio), _
                piContador, _
                pdtVigencia, _
                "") = False Then

                supVoltaCampo(mskcdLancamento)
                Exit Sub

            End If
        End Using

        mskdtVigencia.Enabled = True
        supVoltaCampo(mskdtVigencia)
        mskcdLancamento.Text = piContador
        mskdtVigencia.Text = pdtVigencia
        SendKeys("{TAB}", False)


    End Sub
    ''' <summary>
    ''' Resolves which record the code refers to. An empty or zero code is replaced by the next free
    ''' code, the highest stored code plus one, and values above 999999 are refused. The count and
    ''' latest date of the stored rows then choose the path. One row fills its date, several rows
    ''' open the list of dates, and none leaves the date for a new entry. Afterwards the code is
    ''' locked, and Save and Delete stay off until the date's Leave handler loads data.
    ''' </summary>
    Private Sub mskcdLancamento_Leave() Handles mskcdLancamento.Leave
        Dim liLancamento As Integer
        Dim lrPPALancamentoPadronizado As DAORecordset

        If supValidaCampo(mskcdLancamento) Then
            liLancamento = Val(mskcdLancamento.Text)

            ' For example, with 1204 as the highest stored code, the field becomes 1205.
            If liLancamento = 0 Then
                liLancamento = funGetUltimoCodigo()
            End If

            If liLancamento > 999999 Then
                mskcdLancamento.Text = ""
                supSMsgBox("Não é possível sugerir o código pois a próxima numeração é maior que 999999", vbInformation)
                supVoltaCampo(mskcdLancamento)
                Exit Sub
            End If

            mskcdLancamento.Text = CStr(liLancamento)

            mskdtVigencia.Enabled = True
            cmdBusca.Enabled = True

            glbSQL = "Select count(1) as Registro, max(dtVigencia) dtVigencia FROM PPALancamentoPadronizado WHERE idLancamento = " & Val(mskcdLancamento.Text)

            '-->Cria o ADODB
            If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.csRSOpenStatic, glbPlataforma, lrPPALancamentoPadronizado) = True Then

                ' With exactly one stored date, that date is filled in and focus goes to the date
                ' field, whose Leave handler loads it.
                If lrPPALancamentoPadronizado("Registro").Value = 1 Then
                    mskdtVigencia.Text = lrPPALancamentoPadronizado("dtVigencia").Value

                    lrPPALancamentoPadronizado.Close()

                    supVoltaCampo(mskdtVigencia)

                Else
                    If lrPPALancamentoPadronizado("Registro").Value > 1 Then
                        lrPPALancamentoPadronizado.Close()
                        ' A pick returns the code, then the date, popped in that order.
                        If funSelecionaLancamento(CInt(mskcdLancamento.Text)) <> "" Then
                            supVoltaCampo(mskdtVigencia)
                            mskcdLancamento.Text = supRetiraRetorno
                            mskdtVigencia.Text = supRetiraRetorno
                        ElseIf mskdtVigencia.Enabled = True Then
                            supVoltaCampo(mskdtVigencia)
                            mskcdLancamento.Enabled = False

                            Exit Sub
                        Else
                            mskcdLancamento.Enabled = True
                            supVoltaCampo(mskcdLancamento)

                            Exit Sub

                        End If
                    Else
                        ' With no stored rows, the typed code is new and the date is entered
                        ' freely.
                        supVoltaCampo(mskdtVigencia)
                    End If


                End If

                ' The key field is locked so the code can't change under a loaded record; Clear
                ' unlocks it.
                mskcdLancamento.Enabled = False
                sbbButtonBar.ButtonEnabled("Grava") = False
                sbbButtonBar.ButtonEnabled("Exclui") = False
            End If
        End If


    End Sub

    ''' <summary>
    ''' Opens the shared calendar modally beside the date field, starting on the movement date.
    ''' Positions are passed through global variables, and the chosen date comes back in
    ''' glbDtCalendario. It is written to the field only when it is a valid date.
    ''' </summary>
    Private Sub mskdtVigencia_ButtonClick() Handles mskdtVigencia.ButtonClick

        glbDtCalendario = VariaveisGlobais.glbDtMovimento
        glbTopCalendario = mskdtVigencia.Top + Me.Top + 1350
        glbLeftCalendario = mskdtVigencia.Left + mskdtVigencia.Width + Me.Left + 100
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1, Nothing)

        If IsDate6(glbDtCalendario) Then
            mskdtVigencia.Text = glbDtCalendario
        End If

    End Sub

    ''' <summary>
    ''' Enables or disables the editable fields together, with each account field following its
    ''' label. When disabling an active RS entry that has movements, it sets glfLCPcomMovimento. The
    ''' entry-type grid then stays enabled only if Normal or the fund-transfer option is checked, so
    ''' that those two can still be switched.
    ''' </summary>
    Private Sub subHabilitaCampos(ByVal parHabilita As Boolean, ByVal parLCPcomMovimento As Boolean)

        '   Sub Rotina:                 subHabilitaCampos
        '   Objetivo:                   faz o habilita\E7\E3o
        '   Par\E2metros:               parHabilita - Boolean

        txtdsLancamento.Enabled = parHabilita
        txtIdentificador.Enabled = parHabilita
        lblDebito.Enabled = parHabilita
        cboTipoCampo(0).Enabled = parHabilita
        mskcdContaContabil(0).Enabled = lblDebito.Enabled

        lblCredito.Enabled = parHabilita
        cboTipoCampo(1).Enabled = parHabilita
        mskcdContaContabil(1).Enabled = lblCredito.Enabled

        fraConfiguracoes.Enabled = parHabilita
        fraTipoLancamento.Enabled = parHabilita

        ' Reset on every call, so only the movement path of subMontatela leaves it True.
        glfLCPcomMovimento = False
        If parHabilita = False And parLCPcomMovimento = True And glbUFPrefeitura = "RS" Then
            glfLCPcomMovimento = True
            fraTipoLancamento.Enabled = funOpcaoMarcadaGrid(glfGridTipoLancamento, enumTipoLancamentoPadronizado.Normal) Or _
                                        funOpcaoMarcadaGrid(glfGridTipoLancamento, enumTipoLancamentoPadronizado.TransferenciaFontesTCE)
        End If


    End Sub

    ''' <summary>
    ''' With a negative option, every checkbox is cleared. With any other value, the matching row is
    ''' checked and the others are left as they are. Callers therefore pass -1 first and then each
    ''' option to mark. The cursor ends past the last row.
    ''' </summary>
    Private Sub subMarcaOpcaoGrid(ByVal parClasseGrid As SULibrary.clsGridData, ByVal parOpcao As Short)


        parClasseGrid.Dados.MoveFirst()

        Do While Not parClasseGrid.Dados.EOF

            If parOpcao < 0 Then
                parClasseGrid.Dados.FieldByName("idSelecionado").Value = False
            End If


            If parOpcao = parClasseGrid.Dados.FieldByName("idOpcao").AsInteger Then
                parClasseGrid.Dados.FieldByName("idSelecionado").Value = True
            End If
            parClasseGrid.Dados.MoveNext()

        Loop

    End Sub

    ''' <summary>
    ''' Returns whether the row for the given option is checked, or False when the grid has no such
    ''' row. SaveIndex and LoadIndex put the cursor back after Locate moves it.
    ''' </summary>
    Private Function funOpcaoMarcadaGrid(ByVal parClasseGrid As SULibrary.clsGridData, ByVal parOpcao As Short) As Boolean

        Dim retorno As Boolean = False

        parClasseGrid.Dados.SaveIndex()

        If parClasseGrid.Dados.Locate("idOpcao", parOpcao) Then
            retorno = parClasseGrid.Dados.FieldByName("idSelecionado").Value

        End If

        parClasseGrid.Dados.LoadIndex()

        Return retorno
    End Function

    ''' <summary>
    ''' Same lookup as funOpcaoMarcadaGrid, but returns the row's description, or an empty string
    ''' when the option is absent.
    ''' </summary>
    Private Function funDescricaoOpcaoGrid(ByVal parClasseGrid As SULibrary.clsGridData, ByVal parOpcao As Short) As String

        Dim retorno As String = ""

        parClasseGrid.Dados.SaveIndex()

        If parClasseGrid.Dados.Locate("idOpcao", parOpcao) Then
            retorno = parClasseGrid.Dados.FieldByName("dsDescricao").AsString

        End If

        parClasseGrid.Dados.LoadIndex()

        Return retorno
    End Function

    ''' <summary>
    ''' Loads the checkbox selections for one code and date. Both grids are cleared first. A new
    ''' entry (code 0) gets the configuration option and the Normal type checked by default.
    ''' Otherwise each stored option number is marked in both grids and takes effect in whichever
    ''' grid has that number. The entry-type grid is then copied into the snapshot that
    ''' funPodeGravar compares against.
    ''' </summary>
    Private Sub subCarregaGrid(ByVal paridLancamento As Integer, ByVal parDtVigencia As Date)
        Dim loConsulta As New RecordSetFinanceira
        subMarcaOpcaoGrid(glfGridConfiguracoes, -1)
        subMarcaOpcaoGrid(glfGridTipoLancamento, -1)

        If paridLancamento = 0 Then
            subMarcaOpcaoGrid(glfGridConfiguracoes, enumTipoLancamentoConfiguracao.EmpenhoGlosado)
            subMarcaOpcaoGrid(glfGridTipoLancamento, enumTipoLancamentoPadronizado.Normal)
        Else

            ' Reads the option rows written by the save for exactly this code and date.
            loConsulta.ExecSQL("SELECT idOpcao FROM PPALancamentoPadronizadoConfiguracoes WHERE idLancamento = " & CStr(paridLancamento) & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia), enuBancoFinanceira.PA)

            Do While Not loConsulta.EOF
                subMarcaOpcaoGrid(glfGridConfiguracoes, CType(loConsulta("idOpcao"), Short))
                subMarcaOpcaoGrid(glfGridTipoLancamento, CType(loConsulta("idOpcao"), Short))
                loConsulta.MoveNext()
            Loop

        End If

        glfGridTipoLancamentoAnterior.DeleteAll()
        ' The snapshot must follow the marking so that it reflects what was stored, before any
        ' user edit.
        glfGridTipoLancamentoAnterior.LoadFromContainer(glfGridTipoLancamento.Dados, "", False)

        glfGridConfiguracoes.Atualiza()
        glfGridTipoLancamento.Atualiza()

    End Sub

    ''' <summary>
    ''' Fills the screen from a stored row, loads its grid options and snapshot, and decides what
    ''' may be edited. Under the client license, an entry flagged fixed (inFixa = 1) is read-only
    ''' and can't be deleted. If the entry is still editable, movements of this code and date in
    ''' another exercise lock the fields and Delete. An active entry then gets a notice, and in RS
    ''' it gets the type-only edit path of subHabilitaCampos.
    ''' </summary>
    Private Sub subMontatela(ByVal parConsulta As SULibrary.clsContainer)

        sugPosicionaCombo(Me.cboSituacao, parConsulta.FieldByName("idSituacao").AsInteger)
        sugPosicionaCombo(Me.cboTipoCampo(0), parConsulta.FieldByName("idTipoDebito").AsInteger)
        sugPosicionaCombo(Me.cboTipoCampo(1), parConsulta.FieldByName("idTipoCredito").AsInteger)
        chkinFixa.Value = parConsulta.FieldByName("inFixa").AsInteger
        txtdsLancamento.Text = parConsulta.FieldByName("dsLancamento").AsString
        txtIdentificador.Text = parConsulta.FieldByName("idLCP").AsString
        mskcdContaContabil(0).Text = parConsulta.FieldByName("cdContaDebito").AsInteger
        mskcdContaContabil(0).Description = funRetornaDescricaoConta(parConsulta.FieldByName("cdContaDebito").AsInteger, parConsulta.FieldByName("idTipoDebito").AsInteger)
        mskcdContaContabil(1).Text = parConsulta.FieldByName("cdContaCredito").AsInteger
        mskcdContaContabil(1).Description = funRetornaDescricaoConta(parConsulta.FieldByName("cdContaCredito").AsInteger, parConsulta.FieldByName("idTipoCredito").AsInteger)

        subCarregaGrid(parConsulta.FieldByName("idLancamento").AsInteger, parConsulta.FieldByName("dtVigencia").AsDate)
        glfContaDebAnterior = parConsulta.FieldByName("cdContaDebito").AsInteger
        glfContaCredAnterior = parConsulta.FieldByName("cdContaCredito").AsInteger

        ' For example, client license with inFixa 1 gives Not(True And True) = False, which
        ' disables everything. Without the client license the fields stay enabled whatever inFixa
        ' holds.
        subHabilitaCampos(Not (fugLicencaUsoCliente() And chkinFixa.Value = 1), False)
        ' Runs after the grids are loaded because it looks for the checked DDR row.
        subVerificaDDRContaSintetica()

        sbbButtonBar.ButtonEnabled("Exclui") = Not (fugLicencaUsoCliente() And chkinFixa.Value = 1)

        Dim piAnoBase As Short

        If fraTipoLancamento.Enabled Then
            If fugExisteRegistroemOutroExercicio("Movimento", "idLancamento = " & mskcdLancamento.Text & " AND dtVigenciaLancamento = " & funSQLAjustaData(mskdtVigencia.Text), Year(CDate(mskdtVigencia.Text)), piAnoBase, 0, enuBancoFinanceira.CP) Then
                ' The helper reports the other exercise in piAnoBase, and the lock applies only
                ' when that year is positive.
                If piAnoBase > 0 Then
                    If fugRetornaValorCombo(cboSituacao) = 0 Then
                        supSMsgBox("Existem movimentos realizados para esse LCP no exercício de " & CStr(piAnoBase) & " e por isso não é possível alterar algumas informações do cadastro.", vbOKOnly + vbInformation)
                    End If
                    chkinFixa.Enabled = False
                    sbbButtonBar.ButtonEnabled("Exclui") = False
                    subHabilitaCampos(False, (fugRetornaValorCombo(cboSituacao) = 0))

                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Returns the display text for a code under a field type. Type 1 looks up an active account of
    ''' the creating management unit at the entry's date, type 2 a subject group, type 3 a reference
    ''' valid at that date, and type 4 a common element. An empty date field is replaced by 31
    ''' December of the current exercise. Unknown types and no match return Nothing, which callers
    ''' compare with an empty string.
    ''' </summary>
    Private Function funRetornaDescricaoConta(ByVal parCdConta As Integer, ByVal parTipoConta As Short) As String
        Dim lrConsulta As New SULibrary.clsContainer

        funRetornaDescricaoConta = Nothing
        Select Case parTipoConta
            Case 1 'Conta Contabil
                Call sugCarregaCamposPlano("cdNivelContabil, dsConta", If(mskdtVigencia.Text = "", "31/12/" & glbExercicio, mskdtVigencia.Text), "PCO.cdContaContabil = " & parCdConta & " AND PC.cdUnidadeGestora = " & Val(glbCdUgCriacao) & " AND PCO.idSituacao = 0", lrConsulta, False, False, False)
            Case 2 'Grupo de Assunto
                lrConsulta = fugRetornaTipoGrupoAssunto(enuTipoAssunto.Contabil, parCdConta)
            Case 3 'Referencia
                lrConsulta = fugRetornaContabilizacaoReferencia(parCdConta, If(mskdtVigencia.Text = "", "31/12/" & glbExercicio, mskdtVigencia.Text))
            Case 4 'Elemento Comum
                lrConsulta = fugRetornaElementoComum(enuTipoConsulta.ElementoComum, parCdConta)
            Case Else
                Exit Function
        End Select


        If lrConsulta.EOF Then
            lrConsulta = Nothing
            Exit Function
        Else

            Select Case parTipoConta
                Case 1 'concta contabil
                    ' For example, level text 1.1.1 and name Caixa give "1.1.1 - Caixa".
                    funRetornaDescricaoConta = lrConsulta.FieldByName("cdNivelContabil").AsString & " - " & lrConsulta.FieldByName("dsConta").AsString
                Case 2 'grupo assunto
                    funRetornaDescricaoConta = lrConsulta.FieldByName("dsGrupoAssunto").AsString
                Case 3 'Referencia
                    funRetornaDescricaoConta = lrConsulta.FieldByName("dsReferencia").AsString
                Case 4
                    funRetornaDescricaoConta = lrConsulta.FieldByName("dsElementoComum").AsString

            End Select
        End If

        lrConsulta = Nothing
    End Function

    ''' <summary>
    ''' Validation is skipped when focus moved to the button bar or to the date search button, so
    ''' clicking those doesn't load data first. A valid date from 2013 on loads the record, and
    ''' earlier years are refused.
    ''' </summary>
    Private Sub mskdtVigencia_Leave() Handles mskdtVigencia.Leave
        If supValidaCampo(mskdtVigencia) Then
            If (Not sbbButtonBar Is Me.ActiveControl6) Then
                If (Not cmdBusca Is Me.ActiveControl6) Then
                    If supCampoPreenchido(mskdtVigencia) Then
                        If supValidaData(mskdtVigencia, locDtVigencia) Then
                            If Year(mskdtVigencia.Text) < 2013 Then
                                supSMsgBox("O ano da vigência deverá ser superior a 2012.", vbOKOnly + vbExclamation)
                                supVoltaCampo(mskdtVigencia)
                            Else
                                subCarregaDados(mskdtVigencia.Text)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the row for the typed code at the given date. With no row, the form switches to
    ''' inclusion: the description is cleared, the grids get their defaults, and the fixed flag is
    ''' preset to 0 under the client license or 1 otherwise. The user may then copy the latest
    ''' earlier date's data. Copying calls this method again with that date, which fills the screen
    ''' from the old row while the date field keeps the new date. Saving therefore creates a row for
    ''' the new date, and glfInclusao is forced back to True.
    ''' </summary>
    Private Sub subCarregaDados(ByVal parDate As Date)

        Dim lrConsulta As New SULibrary.clsContainer
        Dim lsTexto As String

        lsTexto = "SELECT * FROM PPALancamentoPadronizado "
        lsTexto = lsTexto & " WHERE idLancamento = " & Val(mskcdLancamento.Text) & " AND dtVigencia = " & funSQLAjustaData(parDate)
        CarregaSQL_PA(lsTexto, lrConsulta, False)

        glfInclusao = False
        If lrConsulta.EOF Then
            glfInclusao = True
            txtdsLancamento.Text = ""
            subCarregaGrid(0, #1/1/1900#)
            chkinFixa.Value = If(fugLicencaUsoCliente(), 0, 1)

            ' funGetDataInferior returns 1/1/1900 when no earlier date exists, and the comparison
            ' below treats that as no earlier date.
            Dim vlDtVigenciaAnterior As Date = funGetDataInferior(mskdtVigencia.Text)

            If vlDtVigenciaAnterior > #1/1/1900# Then
                If supFMsgBox("Deseja carregar os dados existentes referentes a data de vigência " & vlDtVigenciaAnterior & "?", vbQuestion + vbYesNo, 0) = vbYes Then
                    'Carrega os dados existentes referentes a data anterior.
                    subCarregaDados(vlDtVigenciaAnterior)
                    glfInclusao = True
                    Exit Sub
                End If
            End If

            glfContaCredAnterior = 0
            glfContaDebAnterior = 0

            sbbButtonBar.ButtonEnabled("Exclui") = False

            subHabilitaCampos(True, False)
            ' Because only Normal is checked by default, this leaves both DDR flags False.
            subVerificaDDRContaSintetica()
        Else

            subMontatela(lrConsulta)
        End If

        ' Whatever the outcome, the code, the date and the date search stay locked until Clear.
        mskcdLancamento.Enabled = False
        mskdtVigencia.Enabled = False
        cmdBusca.Enabled = False


    End Sub

    ''' <summary>
    ''' Returns the latest effective date of the typed code strictly before the given one. For
    ''' example, stored dates 01/01/2014 and 01/01/2016 with input 01/06/2015 give 01/01/2014.
    ''' </summary>
    Private Function funGetDataInferior(ByVal parData As Date) As Date
        Dim vlContainer As New SULibrary.clsContainer

        CarregaSQL_PA("SELECT MAX(dtVigencia) AS Data" & _
                      " FROM PPALancamentoPadronizado" & _
                     " WHERE idLancamento = " & mskcdLancamento.Text & _
                       " AND dtVigencia < " & funSQLAjustaData(parData), vlContainer, False)

        If Not vlContainer.EOF Then
            funGetDataInferior = vlContainer.FieldByName("Data").AsDate
        Else
            funGetDataInferior = #1/1/1900#
        End If

        vlContainer = Nothing


    End Function

    ''' <summary>
    ''' Decides whether the current code and date may be deactivated (parMensagemExcluir False) or
    ''' deleted (True). Under the client license, a checked DDR type blocks both. Otherwise it lists
    ''' active CLPs that contain this code while the code has no other active effective date, and
    ''' any such link blocks. For deletion with no link, movements in another exercise from 2013 on
    ''' also block. A query that fails to execute returns False without a message.
    ''' </summary>
    Private Function funPodeAlterar(ByVal parMensagemExcluir As Boolean) As Boolean
        Dim lrConsultaLCP As New RecordSetFinanceira
        Dim lsSQL As String = "", liAno As Short, lsMensagem As String = ""

        Dim vlGrid As New SULibrary.clsContainer

        vlGrid.DeleteAll()
        vlGrid.LoadFromContainer(glfGridTipoLancamento.Dados, "", False)
        vlGrid.FilterApplyWhere("idSelecionado = True and idOpcao = " & enumTipoLancamentoPadronizado.ContabilDDR)

        ' The grid is copied and filtered so that the visible grid's cursor and filter are left
        ' untouched.
        If vlGrid.Count > 0 AndAlso fugLicencaUsoCliente() Then
            supSMsgBox("O tipo de lançamento contábil 'Contabilização automática DDR' não pode ser modificado ou excluído.", vbOKOnly + vbExclamation)
            Return False
        End If

        lsSQL = "SELECT ItensConjunto.dtVigenciaConjunto, ItensConjunto.idConjuntoLancamento "
        lsSQL &= "  FROM PPAItensConjuntoLancamentoPadronizado ItensConjunto, PPAConjuntoLancamentoPadronizado Conjunto"
        lsSQL &= " WHERE ItensConjunto.idLancamento = " & mskcdLancamento.Text
        ' The NOT EXISTS means that another active date of the same code keeps the CLP links
        ' valid, so those links don't block this date.
        lsSQL &= "   AND NOT EXISTS (SELECT 1 FROM PPALancamentoPadronizado Lancamento"
        lsSQL &= "                    WHERE Lancamento.idLancamento = ItensConjunto.idLancamento "
        lsSQL &= "                      AND Lancamento.dtVigencia <> " & funSQLAjustaData(mskdtVigencia.Text)
        lsSQL &= "                      AND idSituacao = 0)"
        lsSQL &= "   AND Conjunto.dtVigencia = ItensConjunto.dtVigenciaConjunto"
        lsSQL &= "   AND Conjunto.idConjuntoLancamento = ItensConjunto.idConjuntoLancamento"
        lsSQL &= "   AND Conjunto.idSituacao = 0"
        lsSQL &= " ORDER BY ItensConjunto.idConjuntoLancamento, ItensConjunto.dtVigenciaConjunto"

        With lrConsultaLCP
            .setSQL(lsSQL, enuBancoFinanceira.PA)
            If .Exec() Then

                Do While Not .EOF
                    ' The first row creates the header line, and each row adds a line such as
                    ' "Código: 12 Vigência: 01/01/2015".
                    If lsMensagem = "" Then lsMensagem = "O LCP está vinculado a um CLP e não pode ser " & If(parMensagemExcluir, "excluído", "desativado")
                    lsMensagem &= vbCrLf & "Código: " & lrConsultaLCP("idConjuntoLancamento") & " Vigência: " & Format6(lrConsultaLCP("dtVigenciaConjunto"), "dd/mm/yyyy", 0, 0)
                    lrConsultaLCP.MoveNext()
                Loop
                lrConsultaLCP = Nothing

                'Para lsMensagem vazia verifica se o c\F3digo do LCP existe nos movimentos de outros exerc\EDcios:
                'Verificando se existe movimento (Tabela PPA_Movimento) para o c\F3digo do LCP, de outros anos.
                If lsMensagem = "" And parMensagemExcluir Then
                    ' Only deletion checks movements; deactivation leaves them alone.
                    If fugExisteRegistroemOutroExercicio("Movimento", "idLancamento = " & mskcdLancamento.Text & " AND dtVigenciaLancamento = " & funSQLAjustaData(mskdtVigencia.Text), 2013, liAno, 0, enuBancoFinanceira.CP) Then
                        lsMensagem = "Existem movimentos realizados para esse LCP no Exercício de " & CStr(liAno) & ", o mesmo não pode ser excluído."
                    End If
                End If

                If lsMensagem <> "" Then
                    supSMsgBox(lsMensagem, vbOKOnly + vbInformation)
                    Return False
                End If

                Return True
            End If
        End With

        Return False
    End Function

    ''' <summary>
    ''' Suggested next code: the highest stored code plus one.
    ''' </summary>
    Private Function funGetUltimoCodigo() As Integer
        Dim vlContainer As New SULibrary.clsContainer

        CarregaSQL_PA("SELECT MAX(idLancamento) as ultimoCodigo" & _
                      " FROM PPALancamentoPadronizado", vlContainer, False)

        funGetUltimoCodigo = vlContainer.FieldByName("ultimoCodigo").AsInteger + 1

    End Function
    ''' <summary>
    ''' Deletes the current code and date. Validation and confirmation come first. Then, in one
    ''' transaction, it deletes the main row, then its option rows, then writes a log entry, and a
    ''' failure at any step rolls back. Any raised error jumps to TrataErro, which rolls back and
    ''' shows the system message. The form is cleared after both success and a failed step.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim container As clsContainerDB

        ' Pending input is flushed before the work starts. At the end it is flushed again only
        ' when input is waiting.
        If GetInputState <> 0 Then
            DoEvents6()
        End If
        On Error GoTo TrataErro

        If funPodeAlterar(True) = False Then
            Exit Sub
        End If

        If supConfirmaExclusao() = False Then
            Exit Sub
        End If

        '-->Alterar o Mouse Pointer para Ampulheta.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        sugBeginTrans()

        ' Called inside the transaction, before any write.
        Call SugBloqueiaAcessoMultiUsuario()


        container = New clsContainerDB()
        container.Inicializar("PPALancamentoPadronizado", enuBancoFinanceira.PA, TipoParametro.csDirectExec)
        container.Servico = enumContainerDBServico.enuDelete
        container.Data.FieldByName("idLancamento").AsInteger = mskcdLancamento.Text
        container.Data.FieldByName("dtVigencia").AsDate = mskdtVigencia.Text
        ' Both deletes match on code and date only, so other effective dates of the same code are
        ' kept.
        container.CamposChave = "idLancamento,dtVigencia"
        If container.Executar = False Then
            sugRollback()
        Else

            container = Nothing
            container = New clsContainerDB()
            container.Inicializar("PPALancamentoPadronizadoConfiguracoes", enuBancoFinanceira.PA, TipoParametro.csDirectExec)
            container.Servico = enumContainerDBServico.enuDelete
            container.Data.FieldByName("idLancamento").AsInteger = mskcdLancamento.Text
            container.Data.FieldByName("dtVigencia").AsDate = mskdtVigencia.Text
            container.CamposChave = "idLancamento,dtVigencia"
            If container.Executar = False Then
                sugRollback()
            Else

                container = Nothing

                glbFuncao = Me.Caption
                glbServico = "Exclusão: código " & mskcdLancamento.Text & " Vigência: " & mskdtVigencia.Text

                If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") = False Then

                    sugRollback()

                Else

                    ' supViabilizaBackup is called after the log succeeds and before the commit,
                    ' the same order the save uses.
                    supViabilizaBackup()

                    sugCommitTrans()


                End If


            End If


        End If
        supLimpaForm(Me)

        '-->Alterar o Mouse Pointer para Normal.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If GetInputState = 0 Then
            Exit Sub
        End If

        DoEvents6()

        Exit Sub

TrataErro:
        sugRollback()
        sugTrataMensagensSistema()
    End Sub
    ''' <summary>
    ''' Validates the form before saving. Each failure shows its message, usually refocuses a field,
    ''' and returns False. The checks run in this order: required fields and at least one entry
    ''' type; allowed combinations; the DDR rule set; the movement restriction; CLP conflicts for
    ''' kind-2 options; common-element limits; matching account nature; unchecking closing while
    ''' linked; fixed-code uniqueness; and CLP use before deactivation.
    ''' </summary>
    Private Function funPodeGravar() As Boolean
        Dim lsSQL As String = "", lsMensagem As String = "", lsGrupoDuplicado As String = ""
        Dim lrAux As DAORecordset
        Dim lrConsulta As New SULibrary.clsContainer


        If supCampoPreenchido(mskcdLancamento) = False Then
            Return False

        ElseIf supCampoPreenchido(txtdsLancamento) = False Then
            Return False
        ElseIf supCampoPreenchido(mskdtVigencia) = False Then
            Return False
        ElseIf supCampoPreenchido(mskcdContaContabil(0)) = False Then
            Return False
        ElseIf supCampoPreenchido(mskcdContaContabil(1)) = False Then
            Return False

        ElseIf glfGridTipoLancamento.Dados.Locate("idSelecionado", True) = False Then

            supSMsgBox("O preenchimento da tabela Tipo de Lançamento Contábil é obrigatório.", vbOKOnly + vbExclamation)
            supVoltaCampo(trgTipoLancamento)
            Return False
        Else
            '--> Validar se há mais de um parametro marcado.
            '--> CP-9645 - 04/01/2016

            lrConsulta.LoadFromContainer(glfGridTipoLancamento.Dados, "", False)
            ' Counts checked rows of either kind. Under the client license, two or more are
            ' allowed only when every checked row is one of the two advance or payable options.
            ' For example, Normal plus ImplSaldo still leaves 2 rows after those options are
            ' removed, so it is refused. ConCtaAR plus ContaADImplantadaEmExercicioAnterior leaves
            ' 0 rows and passes.
            lrConsulta.FilterApplyWhere("idSelecionado = True and (idTipo = 1 OR idTipo = 2)")

            If lrConsulta.Count > 1 Then
                lrConsulta.FilterApplyWhere("idOpcao <> " & enumTipoLancamentoPadronizado.ContaADImplantadaEmExercicioAnterior _
                                            & " AND idOpcao <> " & enumTipoLancamentoPadronizado.ConCtaAR)

                If lrConsulta.Count > 0 AndAlso fugLicencaUsoCliente() Then

                    supSMsgBox("Somente os tipos referentes ao Montagem a Pagar e a Conta de Adiantamento podem ser marcadas em conjunto.", vbOKOnly + vbExclamation)
                    supVoltaCampo(trgTipoLancamento)

                    lrConsulta = Nothing
                    Return False
                End If
            End If

            lrConsulta = Nothing

            '--> Validar somente se houver altera\E7\F5es.
            '--> CP-8551 - 10/09/2015
            Dim vlTipoLancamento As New SULibrary.clsContainer
            ' The DDR rules run when DDR is checked now or was checked when the record was loaded,
            ' so unchecking DDR on a stored entry is validated too.
            vlTipoLancamento.LoadFromContainer(glfGridTipoLancamentoAnterior, "", False)
            vlTipoLancamento.FilterApplyWhere("idSelecionado = True and idOpcao = " & enumTipoLancamentoPadronizado.ContabilDDR)

            lrConsulta = New SULibrary.clsContainer
            lrConsulta.DeleteAll()
            lrConsulta.LoadFromContainer(glfGridTipoLancamento.Dados, "", False)
            lrConsulta.FilterApplyWhere("idSelecionado = True")

            If (lrConsulta.Count >= 1 And lrConsulta.Locate("idOpcao", enumTipoLancamentoPadronizado.ContabilDDR)) Or vlTipoLancamento.Count > 0 Then

                ' Under the client license, DDR may be touched only while an account is synthetic,
                ' which is the case subVerificaDDRContaSintetica leaves editable.
                If fugLicencaUsoCliente() And Not glfDDRContaCreditoSintetica And Not glfDDRContaDebitoSintetica Then
                    supSMsgBox("O tipo de lançamento contábil 'Contabilização automática DDR' é de utilização exclusiva do sistema e não pode ser selecionado ou modificado.", vbOKOnly + vbExclamation)
                    lrConsulta = Nothing
                    Return False
                End If

                '--> Validar se h\E1 mais de uma configura\E7\E3o de lan\E7amentos padronizados para o Conjunto de lan\E7amentos
                If lrConsulta.Count > 1 Then
                    ' lrConsulta still holds only the checked rows, so a count above one means DDR
                    ' is combined with another type.
                    supSMsgBox("O tipo de lançamento contábil 'Contabilização automática DDR' não pode ser marcado em conjunto.", vbOKOnly + vbExclamation)
                    supVoltaCampo(trgTipoLancamento)

                    lrConsulta = Nothing
                    Return False
                End If

                '--> Validar 'Indicador de Origem'
                '--> CP-8522 - 10/09/2015

                If chkinFixa.Value = 0 Then
                    ' A DDR entry must be flagged fixed (inFixa 1).
                    supSMsgBox("O tipo de lançamento contábil 'Contabilização automática DDR' deve ser marcado como Padrão.", vbOKOnly + vbExclamation)
                    supVoltaCampo(chkinFixa)
                    Return False
                End If

                '--> Valida o tipo de campo 'D\E9bito'
                '--> CP-8784 - 16/09/2015

                If Not fugRetornaValorCombo(cboTipoCampo(0)) = enumTipoCampoLancamentoPadronizado.ContaContabil And Not fugRetornaValorCombo(cboTipoCampo(0)) = enumTipoCampoLancamentoPadronizado.Referencia Then
                    ' Each side must be an account or a reference; subject groups and common
                    ' elements are refused for DDR.
                    supSMsgBox("O tipo de lançamento contábil 'Contabilização automática DDR' requer o Débito como 'Conta Contábil' ou 'Referência'.", vbOKOnly + vbExclamation)
                    supVoltaCampo(cboTipoCampo(0))
                    Return False
                End If

                '--> Valida o tipo de campo 'Cr\E9dito'
                '--> CP-8784 - 16/09/2015

                If Not fugRetornaValorCombo(cboTipoCampo(1)) = enumTipoCampoLancamentoPadronizado.ContaContabil And Not fugRetornaValorCombo(cboTipoCampo(1)) = enumTipoCampoLancamentoPadronizado.Referencia Then
                    supSMsgBox("O tipo de lançamento contábil 'Contabilização automática DDR' requer o Crédito como 'Conta Contábil' ou 'Referência'.", vbOKOnly + vbExclamation)
                    supVoltaCampo(cboTipoCampo(1))
                    Return False
                End If

                '--> Validar 'Configura\E7\E3o'
                '--> CP-8786 - 16/09/2015

                lrConsulta.DeleteAll()
                lrConsulta.LoadFromContainer(glfGridConfiguracoes.Dados, "", False)
                lrConsulta.FilterApplyWhere("idSelecionado = True and idOpcao = " & enumTipoLancamentoConfiguracao.EmpenhoGlosado)

                ' The configuration grid's single option must be checked for DDR.
                If lrConsulta.Count = 0 Then
                    supSMsgBox("O tipo de lançamento contábil 'Contabilização automática DDR' requer que seja executado somente se vinculado a um CLP.", vbOKOnly + vbExclamation)
                    supVoltaCampo(trgConfiguracoes)

                    lrConsulta = Nothing
                    Return False
                End If


                '--> Validar a 'Conta Cont\E1bil D\E9bito'
                '--> CP-8518 - 25/09/2015

                If Not fugRetornaValorCombo(cboTipoCampo(0)) = enumTipoCampoLancamentoPadronizado.Referencia Then
                    ' Reference-typed sides skip the account checks. An account side must belong
                    ' to one of the two DDR subject groups at the entry's date.
                    If Not fugContaPertenceGrupo(mskdtVigencia.Text, mskcdContaContabil(0).Text, enuCodigoGruposAssuntoPlano.ContabilizacaoAutomaticaControleDDR) _
                        AndAlso Not fugContaPertenceGrupo(mskdtVigencia.Text, mskcdContaContabil(0).Text, enuCodigoGruposAssuntoPlano.ContabilizacaoAutomaticaExecucaoDDR) Then
                        supSMsgBox("O tipo de lançamento contábil 'Contabilização automática DDR' requer que a conta contábil de Débito seja do grupo de assunto Controle da Disponibilidade de Recursos ou Execução da Disponibilidade de Recursos", vbOKOnly + vbExclamation)
                        supVoltaCampo(mskcdContaContabil(0))
                        Return False
                    End If
                End If

                '--> Validar a 'Conta Cont\E1bil Cr\E9dito'
                '--> CP-8518 - 25/09/2015

                If Not fugRetornaValorCombo(cboTipoCampo(1)) = enumTipoCampoLancamentoPadronizado.Referencia Then
                    If Not fugContaPertenceGrupo(mskdtVigencia.Text, mskcdContaContabil(1).Text, enuCodigoGruposAssuntoPlano.ContabilizacaoAutomaticaControleDDR) _
                        AndAlso Not fugContaPertenceGrupo(mskdtVigencia.Text, mskcdContaContabil(1).Text, enuCodigoGruposAssuntoPlano.ContabilizacaoAutomaticaExecucaoDDR) Then
                        supSMsgBox("O tipo de lançamento contábil 'Contabilização automática DDR' requer que a conta contábil de Crédito seja do grupo de assunto Controle da Disponibilidade de Recursos ou Execução da Disponibilidade de Recursos", vbOKOnly + vbExclamation)
                        supVoltaCampo(mskcdContaContabil(1))
                        Return False
                    End If
                End If

                '--> Validar a diferen\E7a na Conta Cont\E1bil D\E9bito e Cr\E9dito
                '--> CP-8561 - 25/09/2015

                If mskcdContaContabil(0).Text = mskcdContaContabil(1).Text Then
                    ' The codes are compared as text, so both sides must show different codes.
                    supSMsgBox("O tipo de lançamento contábil 'Contabilização automática DDR' requer que a conta contábil Débito e Crédito sejam diferentes.", vbOKOnly + vbExclamation)
                    supVoltaCampo(mskcdContaContabil(0))
                    Return False
                End If

                '--> Validar o Tipo de conta do conta cont\E1bil do D\E9bito 
                '--> CP-8609 - 01/10/2015

                If Not fugRetornaValorCombo(cboTipoCampo(0)) = enumTipoCampoLancamentoPadronizado.Referencia Then
                    ' Account sides must be analytic (type "A") at the entry's date.
                    If Not funRetornaTipoConta(mskcdContaContabil(0).Text, mskdtVigencia.Text, True) = "A" Then
                        supSMsgBox("O tipo de lançamento contábil 'Contabilização automática DDR' requer que a conta contábil Débito seja analítica.", vbOKOnly + vbExclamation)
                        supVoltaCampo(mskcdContaContabil(0))
                        Return False
                    End If
                End If

                '--> Validar o Tipo de conta do conta cont\E1bil do Cr\E9dito 
                '--> CP-8609 - 01/10/2015
                If Not fugRetornaValorCombo(cboTipoCampo(1)) = enumTipoCampoLancamentoPadronizado.Referencia Then
                    If Not funRetornaTipoConta(mskcdContaContabil(1).Text, mskdtVigencia.Text, True) = "A" Then
                        supSMsgBox("O tipo de lançamento contábil 'Contabilização automática DDR' requer que a conta contábil Crédito seja analítica.", vbOKOnly + vbExclamation)
                        supVoltaCampo(mskcdContaContabil(1))
                        Return False
                    End If
                End If

                ' The flags reflect the accounts as loaded. Since the checks above now demand
                ' analytic accounts, a save here replaces a synthetic account. Once the record is
                ' reloaded, subVerificaDDRContaSintetica disables analytic DDR accounts, which is
                ' what the prompt announces.
                If fugLicencaUsoCliente() And (glfDDRContaCreditoSintetica Or glfDDRContaDebitoSintetica) Then
                    If supFMsgBox("O tipo de lançamento contábil 'Contabilização automática DDR' é de utilização exclusiva do sistema. Portanto, após gravar não será mais possível modificar as contas contábeis. Deseja prosseguir?", vbYesNo, 0) = vbNo Then
                        lrConsulta = Nothing
                        Return False
                    End If
                End If

            End If

            '--Se o LCP tem movimento, somente poder alterado a op\E7\E3o 0-Normal ou 13-Transfer. entre fontes de recurso
            If fraTipoLancamento.Enabled And glfLCPcomMovimento Then
                ' Entries locked for movements may only end with Normal or the fund-transfer type
                ' checked. The option names in the message are read from the grid rows.
                If funOpcaoMarcadaGrid(glfGridTipoLancamento, enumTipoLancamentoPadronizado.TransferenciaFontesTCE) = False And funOpcaoMarcadaGrid(glfGridTipoLancamento, enumTipoLancamentoPadronizado.Normal) = False Then
                    supSMsgBox("Para lançamentos com movimento somente é possível alterar o tipo do lançamento para a opção '" & funDescricaoOpcaoGrid(glfGridTipoLancamento, enumTipoLancamentoPadronizado.Normal) & "' ou '" & funDescricaoOpcaoGrid(glfGridTipoLancamento, enumTipoLancamentoPadronizado.TransferenciaFontesTCE) & "'.", vbOKOnly + vbInformation)
                    Return False

                End If
            End If

            'CP-9483 - Tratamento para Lan\E7amento Padronizado marcado com Grupos de Assuntos que est\E3o vinculados a um CLP:
            lrConsulta = Nothing
            lrConsulta = New SULibrary.clsContainer
            lrConsulta.LoadFromContainer(glfGridTipoLancamento.Dados, "", False)
            ' For each checked row of kind 2, looks for active CLPs that contain this code
            ' together with another LCP whose stored configuration has the same option and kind as
            ' one stored for this code. The statement is built from the code and the stored rows
            ' only, not from the grid row being visited. Any hit lists those CLPs and refuses the
            ' save.
            lrConsulta.FilterApplyWhere("idSelecionado = true AND idTipo = 2")
            lrConsulta.MoveFirst()

            Do While Not lrConsulta.EOF
                lsSQL = "SELECT Conjunto.idConjuntoLancamento, Conjunto.dtVigencia"
                lsSQL &= "  FROM PPAConjuntoLancamentoPadronizado Conjunto,"
                lsSQL &= "       PPAItensConjuntoLancamentoPadronizado Item, "
                lsSQL &= "       PPALancamentoPadronizadoConfiguracoes Configuracao"

                lsSQL &= " WHERE Conjunto.idSituacao = 0"
                lsSQL &= "   AND Conjunto.idConjuntoLancamento = Item.idConjuntoLancamento"
                lsSQL &= "   AND Conjunto.dtVigencia = Item.dtVigenciaConjunto"

                lsSQL &= "   AND Item.idLancamento = " & mskcdLancamento.Text
                lsSQL &= "   AND Item.idLancamento = Configuracao.idLancamento"
                lsSQL &= "   AND Configuracao.idTipo = 2"
                lsSQL &= "   AND EXISTS (SELECT 1"
                lsSQL &= "                 FROM PPALancamentoPadronizadoConfiguracoes Lancamento, PPAItensConjuntoLancamentoPadronizado Item2"
                lsSQL &= "                WHERE Lancamento.idLancamento = Item2.idLancamento"
                lsSQL &= "                  AND Lancamento.idLancamento <> Item.idLancamento"
                lsSQL &= "                  AND Item2.dtVigenciaConjunto = Item.dtVigenciaConjunto"
                lsSQL &= "                  AND Item2.idConjuntoLancamento = Item.idConjuntoLancamento"
                lsSQL &= "                  AND Lancamento.idOpcao = Configuracao.idOpcao"
                lsSQL &= "                  AND Lancamento.idTipo = Configuracao.idTipo"
                lsSQL &= "                 )"

                ' A failed query refuses the save.
                If supConsultaSQL(lsSQL, enuConsultaSQL.csRetornaDBConfig, glbDataBasePAODBC, lrAux) = False Then
                    Return False
                End If

                If Not lrAux.EOF Then
                    lsGrupoDuplicado = "Não é possível marcar com esse Tipo de Lançamento pois os seguintes CLP's já estão vinculados a LCP's com essa marcação:"

                    Do While Not lrAux.EOF
                        lsGrupoDuplicado &= vbCrLf & "Código: " & lrAux("idConjuntoLancamento").Value & " Vigência: " & Format6(lrAux("dtVigencia").Value, "dd/mm/yyyy", 0, 0)

                        lrAux.MoveNext()
                    Loop

                    ' The recordset is closed before the message so that the early return leaves
                    ' nothing open.
                    lrAux.Close()

                    supSMsgBox(lsGrupoDuplicado, vbOKOnly + vbInformation)
                    Return False
                End If
                lrAux.Close()

                lrConsulta.MoveNext()
            Loop

            lrConsulta = Nothing

            'Elemento Comum n\E3o permitido para os tipos de lan\E7amento de cr\E9dito e adiantamento
            lrConsulta = New SULibrary.clsContainer
            lrConsulta.LoadFromContainer(glfGridTipoLancamento.Dados, "", False)
            ' Common-element limits apply to the three credit options. For the advance option, the
            ' debit side can't be a common element. For the other two, the credit side can't be
            ' one, unless its code is 83.
            lrConsulta.FilterApplyWhere("idSelecionado = true AND (idOpcao = " & enumTipoLancamentoPadronizado.ConCtaAR & " OR idOpcao = " & enumTipoLancamentoPadronizado.ConCtaClasseControle & " OR idOpcao = " & enumTipoLancamentoPadronizado.ContaADImplantadaEmExercicioAnterior & ")")
            lrConsulta.MoveFirst()

            Do While Not lrConsulta.EOF
                If lrConsulta.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.ContaADImplantadaEmExercicioAnterior Then
                    If fugRetornaValorCombo(cboTipoCampo(0)) = enumTipoCampoLancamentoPadronizado.ElementoComum Then
                        supSMsgBox("A conta de Débito não pode ser do tipo Elemento Comum para o Tipo de Lançamento selecionado.", vbOKOnly + vbInformation)
                        Return False
                    End If
                ElseIf fugRetornaValorCombo(cboTipoCampo(1)) = enumTipoCampoLancamentoPadronizado.ElementoComum And Not Val(mskcdContaContabil(1).Text) = 83 Then
                    supSMsgBox("A conta de Crédito não pode ser do tipo Elemento Comum para o Tipo de Lançamento selecionado.", vbOKOnly + vbInformation)
                    Return False
                End If

                lrConsulta.MoveNext()
            Loop

            lrConsulta = Nothing

            'As contas de d\E9bito e cr\E9dito devem ter a mesma natureza da informa\E7\E3o
            If fugRetornaValorCombo(cboTipoCampo(0)) = enumTipoCampoLancamentoPadronizado.ContaContabil And fugRetornaValorCombo(cboTipoCampo(1)) = enumTipoCampoLancamentoPadronizado.ContaContabil Then
                lrConsulta = New SULibrary.clsContainer
                ' Loads the information nature (idSistemaConta) of both accounts and keeps the
                ' rows whose value differs from the first row's. The argument is read before the
                ' filter applies. For example, values 1 and 2 leave one row and the save is
                ' refused; 1 and 1 leave none.
                Call sugCarregaCamposPlano("PCO.idSistemaConta", CDate6(mskdtVigencia.Text), "PCO.cdContaContabil IN (" & Val(mskcdContaContabil(0).Text) & "," & Val(mskcdContaContabil(1).Text) & ")", lrConsulta, False, False, False)
                lrConsulta.FilterApplyWhere("idSistemaConta <> " & lrConsulta.FieldByName("idSistemaConta").AsInteger)

                If lrConsulta.Count > 0 Then
                    supSMsgBox("A Natureza da Informação das Contas Contábeis selecionadas é diferente.", vbOKOnly + vbExclamation)
                    supVoltaCampo(mskcdContaContabil(0))

                    lrConsulta = Nothing
                    Return False
                End If

                lrConsulta = Nothing
            End If

            'Grupo de Assunto 12 -> Encerramento
            'Caso o CLP n\E3o possua mais o grupo encerramento, o LCP n\E3o deve mais estar vinculado a nenhum CLP
            lrConsulta = New SULibrary.clsContainer
            lrConsulta.LoadFromContainer(glfGridTipoLancamento.Dados, "", False)
            ' Checks whether closing is checked now. CLP links are looked up only when it isn't,
            ' and the snapshot shows it was checked at load.
            lrConsulta.FilterApplyWhere("idSelecionado = true AND idOpcao = " & enumTipoLancamentoPadronizado.EncerramentoExercicio)
            If Not lrConsulta.LocateWhere("idSelecionado = true AND idOpcao = " & enumTipoLancamentoPadronizado.EncerramentoExercicio, True) Then
                If glfGridTipoLancamentoAnterior.LocateWhere("idSelecionado = true AND idOpcao = " & enumTipoLancamentoPadronizado.EncerramentoExercicio, True) Then

                    lsSQL = "SELECT Conjunto.idConjuntoLancamento, Conjunto.dtVigencia"
                    lsSQL &= "  FROM PPAConjuntoLancamentoPadronizado Conjunto,"
                    lsSQL &= "       PPAItensConjuntoLancamentoPadronizado Item, "
                    lsSQL &= "       PPALancamentoPadronizadoConfiguracoes Configuracao"

                    lsSQL &= " WHERE Conjunto.idSituacao = 0"
                    lsSQL &= "   AND Conjunto.idConjuntoLancamento = Item.idConjuntoLancamento"
                    lsSQL &= "   AND Conjunto.dtVigencia = Item.dtVigenciaConjunto"

                    lsSQL &= "   AND Item.idLancamento = " & mskcdLancamento.Text
                    lsSQL &= "   AND Item.idLancamento = Configuracao.idLancamento"
                    lsSQL &= "   AND Configuracao.idTipo = 1"

                    ' Here a True result from supConsultaSQL is taken to mean a link was found,
                    ' and the first row's CLP code is quoted in the message.
                    If supConsultaSQL(lsSQL, enuConsultaSQL.csRetornaDBConfig, glbDataBasePAODBC, lrAux) = True Then

                        supSMsgBox("Não é permitido desmarcar a opção 'Encerramento de Exercício' se o LCP estiver vinculado a um CLP. O LCP atual está vinculado ao CLP: " & lrAux("idConjuntoLancamento").Value, vbOKOnly + vbExclamation)
                        supVoltaCampo(mskcdContaContabil(0))

                        lrConsulta = Nothing

                        lrAux.Close()

                        Return False
                    End If
                    lrAux.Close()

                End If
            End If

            lrConsulta = Nothing

            'Valida\E7\F5es:

            Dim vlCheck As New SULibrary.clsContainer

            'Se o check 'Padr\E3o' estiver marcado e o status for ativo, ent\E3o, verifica se j\E1 n\E3o existe um LCP padr\E3o
            If chkinFixa.Enabled = False And fugRetornaValorCombo(cboSituacao) = 0 Then

                'Verifica se n\E3o existe um LCP padr\E3o com o mesmo c\F3digo.
                'Se o LCP for padr\E3o, deve existir somente um registro de mesmo c\F3digo para todas as vig\EAncias, da\ED a necessidade desta valida\E7\E3o.
                lsSQL = "SELECT inFixa FROM PPALancamentoPadronizado "
                ' Applies only when the fixed checkbox is locked and the entry is active. For
                ' example, code 40 is fixed at 01/01/2014 and is now being saved at 01/01/2016
                ' without being fixed. The first query finds nothing, the second finds the 2014
                ' row, so the save is refused and the form cleared.
                lsSQL = lsSQL & "WHERE inFixa = 1 AND idLancamento = " & mskcdLancamento.Text
                lsSQL = lsSQL & "  AND dtVigencia = " & funSQLAjustaData(mskdtVigencia.Text)
                CarregaSQL_PA(lsSQL, vlCheck, False)
                If vlCheck.EOF Then
                    'Verifica-se se existe um LCP padr\E3o com o mesmo c\F3digo. 
                    lsSQL = "SELECT inFixa FROM PPALancamentoPadronizado "
                    lsSQL = lsSQL & "WHERE inFixa = 1 AND idLancamento = " & mskcdLancamento.Text
                    CarregaSQL_PA(lsSQL, vlCheck, False)
                    If Not vlCheck.EOF Then
                        supSMsgBox("O código do Lançamento Contábil Padronizado " & mskcdLancamento.Text & " já esta sendo utilizado com indicador de origem = padrão.", vbOKOnly + vbExclamation)
                        sbbButtonBar_Limpa()
                        vlCheck = Nothing
                        Return False
                    End If
                End If
                vlCheck = Nothing
            End If

            ' Deactivation (status 1) is refused while an active CLP uses this code at the CLP
            ' date picked by the MAX subquery. Each such link is listed as "code - date".
            If fugRetornaValorCombo(cboSituacao) = 1 Then
                'Verifica se existe algum Conjunto de Lan\E7amento que esteja utilizando a conta padronizada a ser desativada:
                'CP-7421  -  Valida\E7\E3o para desativa\E7\E3o do LCP

                lsSQL = "SELECT Conjunto.idConjuntoLancamento, Conjunto.dtVigencia"
                lsSQL &= "  FROM PPAitensConjuntoLancamentoPadronizado Item, PPAConjuntoLancamentoPadronizado Conjunto"
                lsSQL &= " Where Item.idConjuntoLancamento = Conjunto.idConjuntoLancamento"
                lsSQL &= "   AND Item.dtVigenciaConjunto = Conjunto.dtVigencia"
                lsSQL &= "   AND Conjunto.idSituacao = 0"
                lsSQL &= "   AND Conjunto.dtVigencia = (SELECT MAX(dtVigencia) "
                lsSQL &= "                                FROM PPAConjuntoLancamentoPadronizado Vigencia "
                lsSQL &= "                               WHERE Vigencia.idConjuntoLancamento = Conjunto.idConjuntoLancamento "
                lsSQL &= "                                 AND Conjunto.dtVigencia >= " & funSQLAjustaData_SQLSemConversao(mskdtVigencia.Text) & ")"
                lsSQL &= "   AND Item.idLancamento = " & mskcdLancamento.Text

                If supConsultaSQL(lsSQL, enuConsultaSQL.csRetornaDBConfig, glbDataBasePAODBC, lrAux) = False Then
                    Return False
                End If

                If Not lrAux.EOF Then
                    lsMensagem = ""
                    Do While Not lrAux.EOF
                        If lsMensagem <> "" Then lsMensagem &= vbCrLf
                        lsMensagem &= lrAux("idConjuntoLancamento").Value & " - " & lrAux("dtVigencia").Value
                        lrAux.MoveNext()
                    Loop
                    lrAux.Close()

                    supSMsgBox("Não é possível desativar o LCP pois o mesmo está sendo utilizado nos seguintes CLP's: " & vbCrLf & vbCrLf & lsMensagem, vbOKOnly + vbInformation)
                    Return False
                End If
                lrAux.Close()
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Gets the protocol stored with the code. It reuses the value from the code's earliest
    ''' effective date, so new dates inherit it, or creates a new GUID for a new code. The save
    ''' marks the column as insert-only, so existing rows keep theirs. If the query fails, Nothing
    ''' is returned.
    ''' </summary>
    Private Function funGeraProtocolo(ByVal parID As Integer) As String

        'Se o protocolo j\E1 existe no PAD_LancamentoPadronizado, ele \E9 recuperado para a grava\E7\E3o
        Dim vlConsulta As New RecordSetFinanceira
        Dim vlSQL As String

        vlSQL = "SELECT TOP 1 cdProtocoloIdentificacao FROM PPALancamentoPadronizado "
        vlSQL &= "WHERE idLancamento = " & parID & " "
        vlSQL &= "ORDER BY dtVigencia"
        With vlConsulta
            .setSQL(vlSQL, enuBancoFinanceira.PA)
            If .Exec() Then
                If .EOF Then
                    funGeraProtocolo = fugGeraGUID()
                Else
                    funGeraProtocolo = vlConsulta("cdProtocoloIdentificacao")
                End If
                vlConsulta = Nothing
            End If
        End With

    End Function

    ''' <summary>
    ''' Saves after funPodeGravar passes, in one transaction. The main row is updated or inserted by
    ''' code and date. Then the option rows for that code and date are deleted, and one row is
    ''' inserted for each checked row of both grids. Last comes the log entry. A failed main write
    ''' or log rolls back, and raised errors jump to TrataErro. The form is cleared afterwards.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim container As clsContainerDB

        If GetInputState <> 0 Then
            DoEvents6()
        End If

        On Error GoTo TrataErro

        If funPodeGravar() = False Then
            Exit Sub
        End If


        '-->Alterar o Mouse Pointer para Ampulheta.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        sugBeginTrans()
        Call SugBloqueiaAcessoMultiUsuario()


        container = New clsContainerDB()
        container.Inicializar("PPALancamentoPadronizado", enuBancoFinanceira.PA, TipoParametro.csDirectExec)
        container.Servico = enumContainerDBServico.enuUpdateInsert

        container.CamposChave = "idLancamento,dtVigencia"
        container.CamposSomenteParaInsert = "cdProtocoloIdentificacao"

        container.Data.FieldByName("idLancamento").AsInteger = mskcdLancamento.Text
        container.Data.FieldByName("dtVigencia").AsDate = mskdtVigencia.Text
        ' The checkbox value, 0 or 1, is written into inFixa through AsString.
        container.Data.FieldByName("inFixa").AsString = chkinFixa.Value
        container.Data.FieldByName("dsLancamento").AsString = Trim(txtdsLancamento.Text)
        container.Data.FieldByName("idTipoDebito").AsInteger = fugRetornaValorCombo(cboTipoCampo(0))
        container.Data.FieldByName("cdContaDebito").AsInteger = Val(mskcdContaContabil(0).Text)
        container.Data.FieldByName("idTipoCredito").AsInteger = fugRetornaValorCombo(cboTipoCampo(1))
        container.Data.FieldByName("cdContaCredito").AsInteger = Val(mskcdContaContabil(1).Text)
        container.Data.FieldByName("CdUsuario").AsInteger = glbcdUsuarioAutentica
        container.Data.FieldByName("dtAlteracao").AsDate = Now
        container.Data.FieldByName("idSituacao").AsInteger = fugRetornaValorCombo(cboSituacao)
        container.Data.FieldByName("idLCP").AsString = Trim(txtIdentificador.Text)
        container.Data.FieldByName("cdProtocoloIdentificacao").AsString = funGeraProtocolo(container.Data.FieldByName("idLancamento").AsInteger)

        If container.Executar = False Then
            sugRollback()
        Else

            container = Nothing
            container = New clsContainerDB()
            container.Inicializar("PPALancamentoPadronizadoConfiguracoes", enuBancoFinanceira.PA, TipoParametro.csDirectExec)
            container.Servico = enumContainerDBServico.enuDelete

            container.CamposChave = "idLancamento,dtVigencia"

            container.Data.FieldByName("idLancamento").AsInteger = mskcdLancamento.Text
            container.Data.FieldByName("dtVigencia").AsDate = mskdtVigencia.Text
            container.Executar()

            ' The same container is switched to insert. The code and date are set again, and each
            ' checked row overwrites the option and kind before executing.
            container.Servico = enumContainerDBServico.enuInsert

            container.CamposChave = "idLancamento,dtVigencia"

            container.Data.FieldByName("idLancamento").AsInteger = mskcdLancamento.Text
            container.Data.FieldByName("dtVigencia").AsDate = mskdtVigencia.Text

            ' Configuration rows go first, then entry-type rows. Both land in the same table,
            ' distinguished by option number and kind.
            glfGridConfiguracoes.Dados.MoveFirst()

            Do While glfGridConfiguracoes.Dados.EOF = False

                If glfGridConfiguracoes.Dados.FieldByName("idSelecionado").Value Then
                    container.Data.FieldByName("idOpcao").AsInteger = glfGridConfiguracoes.Dados.FieldByName("idOpcao").AsInteger
                    container.Data.FieldByName("idTipo").AsInteger = glfGridConfiguracoes.Dados.FieldByName("idTipo").AsInteger
                    container.Executar()
                End If

                glfGridConfiguracoes.Dados.MoveNext()
            Loop

            glfGridTipoLancamento.Dados.MoveFirst()

            Do While glfGridTipoLancamento.Dados.EOF = False

                If glfGridTipoLancamento.Dados.FieldByName("idSelecionado").Value Then
                    container.Data.FieldByName("idOpcao").AsInteger = glfGridTipoLancamento.Dados.FieldByName("idOpcao").AsInteger
                    container.Data.FieldByName("idTipo").AsInteger = glfGridTipoLancamento.Dados.FieldByName("idTipo").AsInteger
                    container.Executar()
                End If

                glfGridTipoLancamento.Dados.MoveNext()
            Loop

            glbFuncao = Me.Caption
            ' For example, a new code 77 is logged as "Inclusão: código 77".
            glbServico = If(glfInclusao = True, "Inclusão", "Alteração")

            glbServico = glbServico & ": código " & mskcdLancamento.Text

            If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") = False Then

                sugRollback()

            Else

                supViabilizaBackup()

                sugCommitTrans()


            End If

        End If


        supLimpaForm(Me)

        '-->Alterar o Mouse Pointer para Normal.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If GetInputState = 0 Then
            Exit Sub
        End If

        DoEvents6()

        Exit Sub


TrataErro:
        sugRollback()
        sugTrataMensagensSistema()
    End Sub

    ''' <summary>
    ''' Prints every stored code and date in 132-column lines. For one entry-system value, the ODBC
    ''' pointer is switched while the report initializes and restored on both paths. After each page
    ''' break the column headers are printed first. Descriptions are cut to 38, 21 and 22 characters
    ''' to fit their columns. Printing stops early if the report is cancelled.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim lrConsulta As New RecordSetFinanceira
        Dim lsSQL As String = "SELECT  * FROM PPALancamentoPadronizado ORDER BY idLancamento, dtVigencia"
        Dim lsLinha As String = ""
        Dim lsTitulo As String = ""


        lrConsulta.setSQL(lsSQL, enuBancoFinanceira.PA)

        If lrConsulta.Exec Then
            If lrConsulta.EOF Then
                lrConsulta = Nothing
                supSMsgBox("M9999 - Não existem registros a serem impressos!", vbInformation + vbOKOnly)
                Exit Sub
            End If

            '-->Alterar o Mouse Pointer para Ampulheta.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            lsLinha = String6(132, " ")
            lsTitulo = "Relação de Lançamentos Contábeis Padronizados"

            'desviando o ponteiro temporariamente para o BD do Jalbenia pois
            'a tabela PadPlanoContas que estar\E1 sendo utilizada n\E3o est\E1
            'presente no BD da Prefeitura sendo atualmente utilizado.

            If SISTEMA_ENTRADA = "STcetil" Then
                glbDataBaseODBC = glbDataBaseCPODBC
            End If

            '--> Permitir imprimir o nome da Pref. de Origem / Orgão Lanc. Padr.
            If supInicializaRelatorio(296, _
                                      "<@ " & glbnmEstado & "@>" & _
                                      "<@ " & lsTitulo & "@>" & _
                                      "<@ " & glbnmPrefeitura & "@>" & _
                                      "<1/6>", Nothing) = False Then

                lrConsulta = Nothing

                '->retornando o ponteiro temporariamente alterado
                If SISTEMA_ENTRADA = "STcetil" Then
                    glbDataBaseODBC = glbDataBaseSTODBC
                End If

                Exit Sub
            End If

            '->Retornando o BD para a base de dados do sistema.
            If SISTEMA_ENTRADA = "STcetil" Then
                glbDataBaseODBC = glbDataBaseSTODBC
            End If

            Do Until lrConsulta.EOF

                If glbRelatorioCancelado = True Then
                    Exit Do
                End If

                ' The header line is printed followed by an empty line, and the buffer is refilled
                ' with 132 spaces before the data row.
                If glbSaltouPagina Then

                    supMontaLinha(lsLinha, "Código", 6, "E", 2)
                    supMontaLinha(lsLinha, "A partir de", 11, "D", 10)
                    supMontaLinha(lsLinha, "Descrição", 38, "E", 23)
                    supMontaLinha(lsLinha, "Situação", 10, "E", 63)
                    supMontaLinha(lsLinha, "LCP", 10, "E", 75)
                    supMontaLinha(lsLinha, "Débito", 21, "E", 87)
                    supMontaLinha(lsLinha, "Crédito", 22, "E", 110)

                    supImprimeLinha(lsLinha, "")
                    lsLinha = String6(132, " ")

                    supImprimeLinha(lsLinha, "")
                End If

                supMontaLinha(lsLinha, lrConsulta("idLancamento"), 6, "D", 2)
                supMontaLinha(lsLinha, Format6(lrConsulta("dtVigencia"), "dd/mm/yyyy", 0, 0), 11, "D", 10)
                supMontaLinha(lsLinha, Mid(lrConsulta("dsLancamento"), 1, 38), 38, "E", 23)
                supMontaLinha(lsLinha, If(lrConsulta("idSituacao") = 0, "Ativado", "Desativado"), 10, "E", 63)
                supMontaLinha(lsLinha, lrConsulta("idLCP"), 10, "E", 75)
                ' Debit and credit text is the code plus its description. funRetornaDescricaoConta
                ' resolves the description against the screen's date field, or the exercise end
                ' when that field is empty, not against the row's date.
                supMontaLinha(lsLinha, Mid(lrConsulta("cdContaDebito") & " " & funRetornaDescricaoConta(lrConsulta("cdContaDebito"), lrConsulta("idTipoDebito")), 1, 21), 21, "E", 87)
                supMontaLinha(lsLinha, Mid(lrConsulta("cdContaCredito") & " " & funRetornaDescricaoConta(lrConsulta("cdContaCredito"), lrConsulta("idTipoCredito")), 1, 22), 22, "E", 110)

                supImprimeLinha(lsLinha, "")
                lsLinha = String6(132, " ")

                lrConsulta.MoveNext()

            Loop
            lrConsulta = Nothing
            Call ImprimeRodapeRelatorioRel()

            supFinalizaRelatorio(Nothing)

            '-->Alterar o Mouse Pointer para Normal.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub
    ''' <summary>
    ''' Resets the form for a new entry. Fields stay locked until a code and date load, the DDR and
    ''' movement flags are cleared, and the grids return to the new-entry defaults, which also
    ''' refills the snapshot. Both field types are set to account, Save and Delete are turned off,
    ''' and focus goes to the code. The fixed checkbox is editable only without the client license.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        subHabilitaCampos(False, False)
        glfDDRContaDebitoSintetica = False
        glfDDRContaCreditoSintetica = False
        glfLCPcomMovimento = False

        mskcdLancamento.Text = ""
        chkinFixa.Value = 0
        mskdtVigencia.Text = ""
        mskdtVigencia.Enabled = False
        locDtVigencia = ""
        cmdBusca.Enabled = False
        cboSituacao.ListIndex = 0
        lblSituacao.Enabled = True
        cboSituacao.Enabled = True
        glfGridTipoLancamentoAnterior.DeleteAll()

        txtdsLancamento.Text = ""
        txtIdentificador.Text = ""
        mskcdContaContabil(0).Text = ""
        mskcdContaContabil(0).Description = ""
        mskcdContaContabil(1).Text = ""
        mskcdContaContabil(1).Description = ""

        subCarregaGrid(0, #1/1/1900#)

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        sugPosicionaCombo(Me.cboTipoCampo(0), enumTipoCampoLancamentoPadronizado.ContaContabil)
        sugPosicionaCombo(Me.cboTipoCampo(1), enumTipoCampoLancamentoPadronizado.ContaContabil)

        mskcdLancamento.Enabled = True
        supVoltaCampo(mskcdLancamento)

        glfInclusao = False

        chkinFixa.Enabled = Not fugLicencaUsoCliente()


    End Sub

    ''' <summary>
    ''' Sets up help ids, permissions and centering under the form's context id, then restores the
    ''' previous global id. The entry-type grid is created before subMontaGrid uses it. Both
    ''' field-type combos get the same four options. The tag marker defers clearing the form to the
    ''' first paint.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        'CP-9536 - 16/12/2015
        'CP-9032 - 23/10/2015

        Dim liContextIDAtual As Integer

        liContextIDAtual = glbContextIDFuncao

        Me.glfGridTipoLancamento = New SULibrary.clsGridData

        glbContextIDFuncao = 3272
        Me.Tag = "3272"
        subPoeHelpContexIdObjetos(Me)

        '->LABEL TRANSPARENTE
        supTornaLabelTransparente(Me)

        '->Centraliza o Form
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        glbContextIDFuncao = liContextIDAtual

        '-->Situacao
        cboSituacao.Clear()
        sugInsereRegistroCombo(cboSituacao, "Ativado", 0)
        sugInsereRegistroCombo(cboSituacao, "Desativado", 1)
        sugPosicionaCombo(cboSituacao, 0)

        Dim liIndex As Short

        ' Index 0 is the debit side and 1 the credit side, and both default to account.
        For liIndex = 0 To 1
            cboTipoCampo(liIndex).Clear()

            sugInsereRegistroCombo(cboTipoCampo(liIndex), "Conta Contábil", enumTipoCampoLancamentoPadronizado.ContaContabil)
            sugInsereRegistroCombo(cboTipoCampo(liIndex), "Elemento Comum", enumTipoCampoLancamentoPadronizado.ElementoComum)
            sugInsereRegistroCombo(cboTipoCampo(liIndex), "Grupo de Assunto", enumTipoCampoLancamentoPadronizado.GrupoDeAssunto)
            sugInsereRegistroCombo(cboTipoCampo(liIndex), "Referência", enumTipoCampoLancamentoPadronizado.Referencia)
            sugPosicionaCombo(cboTipoCampo(liIndex), enumTipoCampoLancamentoPadronizado.ContaContabil)

        Next liIndex

        subMontaGrid()

        If fugLicencaUsoCliente() Then
            sbbButtonBar.ButtonEnabled("Anotações Técnicas") = False
        End If

        Me.Tag = "#LIMPAR#"


    End Sub
    Private Sub Form_Paint() Handles MyBase.Paint
        ' Consumes the marker set at the end of Form_Load, so the clear runs once.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

    ''' <summary>
    ''' Only the technical notes button is handled here; it opens the notes form modally for this
    ''' screen. Form_Load disables that button under the client license.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Select Case parEvento

            'Sele\E7\E3o dos eventos extras

            Case "Anotações Técnicas"

                Using frmAnotacao As New frmAnotacaoTecnica()
                    frmAnotacao.Tela = enumTelas.enuTela_LancamentoContabilPadronizado
                    frmAnotacao.Show(1, Nothing)
                End Using
        End Select

    End Sub


    ''' <summary>
    ''' Leaving a filled description may complete the required fields.
    ''' </summary>
    Private Sub txtdsLancamento_Leave() Handles txtdsLancamento.Leave
        If supValidaCampo(txtdsLancamento) Then
            If supCampoPreenchido(txtdsLancamento) Then
                subHabilitaBotaoGrava()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only under the client license with DDR checked. Each side with a non-zero code is
    ''' examined. A non-analytic (synthetic) account leaves the side enabled and sets its flag,
    ''' which restricts the account lookup to its analytic children. An analytic account disables
    ''' the side. Otherwise both flags are simply False, and sides with code zero keep their
    ''' previous enabled state.
    ''' </summary>
    Private Sub subVerificaDDRContaSintetica()
        'Analisa se a conta \E9 sint\E9tica, caso seja em tela ser\E1 exibida a hier\E1quia do plano.
        'Optamos por n\E3o validar em tempo de grava\E7\E3o, visto que, em vig\EAncias anteriores, podem ter
        'sido contabilizados eventos sint\E9ticos e n\E3o temos hist\F3rico de transa\E7\F5es para a vig\EAncia atual. 

        Dim lrContainer As New SULibrary.clsContainer
        Dim liConta As Integer
        Dim lbConta As Boolean

        glfDDRContaDebitoSintetica = False
        glfDDRContaCreditoSintetica = False

        If fugLicencaUsoCliente() Then
            lrContainer.DeleteAll()
            lrContainer.LoadFromContainer(glfGridTipoLancamento.Dados, "", False)
            lrContainer.FilterApplyWhere("idSelecionado = True")

            If lrContainer.Count >= 1 And lrContainer.Locate("idOpcao", enumTipoLancamentoPadronizado.ContabilDDR) Then

                liConta = Val(mskcdContaContabil(0).Text)
                If liConta > 0 Then
                    lbConta = funRetornaTipoConta(liConta, mskdtVigencia.Text, True) <> "A"
                    lblDebito.Enabled = lbConta
                    mskcdContaContabil(0).Enabled = lbConta
                    glfDDRContaDebitoSintetica = lbConta
                End If

                liConta = Val(mskcdContaContabil(1).Text)
                If liConta > 0 Then
                    lbConta = funRetornaTipoConta(liConta, mskdtVigencia.Text, True) <> "A"
                    lblCredito.Enabled = lbConta
                    mskcdContaContabil(1).Enabled = lbConta
                    glfDDRContaCreditoSintetica = lbConta
                End If

            End If
        End If

        lrContainer = Nothing

    End Sub

End Class
