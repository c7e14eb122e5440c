' Event handlers and helpers for the supplier registration form: checking the document number and
' PIS, looking up an address segment, deleting a supplier, and validating and saving its
' bank-account grid. The document-leave handler first rejects an empty required document. It then
' looks for another supplier in the same management unit with the same CPF/CNPJ, and finally
' checks the digits against the mask for the type. The segment lookup passes its query through
' global variables (glbSQL, glbNomeTabela, glbItemSelect and others) to the shared dialog
' sugConsultaTabela, then reads back the chosen row. Bank accounts live in the container
' glfGridContaBancaria.Dados. FunValidarGridContaBancaria leaves its cursor on the first record,
' and FunGravarContaBancaria loops from the current record without rewinding, so validation must
' run before saving.
#Region "Option"
Option Strict Off
Option Explicit On
#End Region

Imports System.Data.Odbc
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmFornecedor
    Inherits SUControls.SUForm

    Private Sub msknrDocumento_Leave() Handles msknrDocumento.Leave

        ' Nothing is checked until both the document and the supplier type pass supValidaCampo and
        ' a type has been chosen.
        If supValidaCampo(msknrDocumento) AndAlso supValidaCampo(cbotpFornecedor) AndAlso supCampoPreenchido(cbotpFornecedor) Then

            ' Val returns 0 for an empty or non-numeric field. Only types whose ItemData is below
            ' 3 require a nonzero document at this point.
            If Val(msknrDocumento.Text) = 0 And cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) < 3 Then
                If Not supCampoPreenchido(msknrDocumento) Then

                    ' The warning appears only when something was typed. An empty field just gets
                    ' focus back, without a message.
                    If msknrDocumento.Text.Length > 0 Then

                        supSMsgBox("Número Documento inválido!", vbExclamation)

                    End If

                    supVoltaCampo(msknrDocumento)

                    Exit Sub

                End If
            End If

            ' For a natural person the name must already be filled before any further checks run.
            ' Other types go on without it.
            If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) <> typTipoFornecedor.PessoaFisica OrElse supCampoPreenchido(txtnmFornecedor) Then
                If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = typTipoFornecedor.PessoaFisica Or cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = typTipoFornecedor.PessoaJuridica Then

                    'Verifica se já existe algum fornecedor com este CNPJ ou CPF
                    glbSQL = "SELECT nrCGCCPF, cdFornecedor FROM Fornecedor "
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & glbCdUgCriacao
                    ' Leaving out the supplier's own code stops an existing record from matching
                    ' itself. A new record's empty code becomes 0, so it is compared with every
                    ' supplier of the unit.
                    glbSQL = glbSQL & " And cdFornecedor <> " & Val(mskcdFornecedor.Text)
                    glbSQL = glbSQL & " And nrCGCCPF = " & Val(msknrDocumento.Text)
                    glbSQL = glbSQL & " And idTipoFornecedor = " & cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, rdTipoLeitura, glbPlataforma, snpCredor) Then Exit Sub

                    If Not snpCredor.EOF Then

                        locdsMensagem = "Credor com o código " & snpCredor!cdFornecedor.Value & Space(2) & "já cadastrado com este " & If(cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = typTipoFornecedor.PessoaFisica, "CPF.", "CNPJ.")

                        ' The message is rebuilt for each matching row, so the text shown names
                        ' the code of the last row read.
                        Do While Not snpCredor.EOF

                            locdsMensagem = "Credor com o código " & snpCredor!cdFornecedor.Value & Space(2) & "já cadastrado com este " & If(cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = typTipoFornecedor.PessoaFisica, "CPF.", "CNPJ.")

                            snpCredor.MoveNext()

                        Loop

                        ' In PR, a legal entity whose CNPJ equals the entity's own CNPJ
                        ' (funRetornaCNPJEntidade) is accepted silently. Either way the recordset
                        ' is closed and the handler exits, so the check-digit validation below is
                        ' skipped when a duplicate exists.
                        If glbUFPrefeitura = "PR" Then
                            'Se CNPJ digitado for diferente do CNPJ da entidade
                            If Not (cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = typTipoFornecedor.PessoaJuridica And CDbl(funRetornaCNPJEntidade()) = CDbl(msknrDocumento.Text)) Then

                                supSMsgBox(locdsMensagem, vbInformation)
                                supVoltaCampo(msknrDocumento)

                            End If
                        Else
                            supSMsgBox(locdsMensagem, vbInformation)
                            supVoltaCampo(msknrDocumento)
                        End If
                        snpCredor.Close()
                        Exit Sub

                    End If

                    snpCredor.Close()

                End If

                If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = typTipoFornecedor.PessoaFisica Then

                    ' The mask is set from the type before validation: 9+2 digits for CPF, 8/4-2
                    ' digits for CNPJ.
                    msknrDocumento.Mask = "000000000-00"

                    If Not supValidaCPF(msknrDocumento, True) Then

                        supSMsgBox("CPF inválido!", vbExclamation)
                        supVoltaCampo(msknrDocumento)
                        Exit Sub

                    End If

                ElseIf cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = typTipoFornecedor.PessoaJuridica Then

                    msknrDocumento.Mask = "00000000/0000-00"

                    If Not supValidaCGC(msknrDocumento) Then

                        supSMsgBox("CNPJ inválido!", vbExclamation)
                        supVoltaCampo(msknrDocumento)
                        Exit Sub

                    End If

                End If

                ' The state registration field is disabled for a natural person. Nothing in this
                ' handler enables it again for other types.
                If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = typTipoFornecedor.PessoaFisica Then
                    txtnrInscricaoEstadual.Enabled = False
                End If

            End If

        End If

    End Sub

    Private Sub msknrPis_Leave() Handles msknrPis.Leave

        ' An empty or zero PIS is accepted. Only a nonzero value goes through the PIS/PASEP
        ' check-digit validation.
        If supValidaCampo(msknrPis) AndAlso Val(msknrPis.Text) <> 0 Then
            If supValidaCampo(msknrPis) AndAlso Not supValidaPisPasepCI(msknrPis) Then
                supSMsgBox("PIS/PASEP inválido!", vbExclamation)
                supVoltaCampo(msknrPis)
            End If

        End If

    End Sub

    Private Sub msknrSegmento_ButtonClick() Handles msknrSegmento.ButtonClick

        Dim snpPosicaoLogradouro As DAORecordset
        Dim snpBairro As DAORecordset

        ' The lookup runs only when the extra-location panel is hidden and a street code has been
        ' entered.
        If panLocalExtra.Visible Then

            Exit Sub

        ElseIf Not supCampoPreenchido(mskcdLogradouro) Then

            Exit Sub

        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Only glbConnect depends on the platform. After the next assignment, glbNomeDatabase is
        ' glbNomeDataBaseCP on both branches.
        If glbPlataforma <> 1 Then

            glbConnect = glbDataBaseCPODBC.Connect
            glbNomeDatabase = ""

        Else

            glbConnect$ = ""
            glbNomeDatabase = glbNomeDataBaseCP

        End If

        glbNomeDatabase = glbNomeDataBaseCP

        glbTituloConsulta = "Posição de Logradouro"
        ' The dialog settings are space-separated lists that match by position. The four headers,
        ' four fields and widths 10 20 24 10 line up, and glbRetorno names the column copied into
        ' glbItemSelect.
        glbNomeTabela = "[PosicaoLogradouro] [Bairro]"
        glbNomeColunas = "[Segmento] [Descrição] [Bairro] [Cep]"
        glbCampo = "nrSegmento @dsSegmento nmBairro cdCep"
        glbTamanhoColunas = "10 20 24 10"
        glbRetorno = "NrSegmento"

        glbSQL = "SELECT nrSegmento, dsSegmento, nmBairro, cdCep"
        glbSQL = glbSQL & " FROM PosicaoLogradouro, Bairro"
        glbSQL = glbSQL & " WHERE cdLogradouro = " & Val(mskcdLogradouro.Text)
        glbSQL = glbSQL & " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
        glbSQL = glbSQL & " ORDER BY nrSegmento"

        Call sugConsultaTabela(glbSQL)

        ' When glbItemSelect is empty, the field is left as it was and the code goes straight to
        ' restoring the database name.
        If glbItemSelect <> "" Then

            msknrSegmento.Text = glbItemSelect

            glbSQL = "SELECT dsSegmento, cdBairro, cdCep"
            glbSQL = glbSQL & " FROM PosicaoLogradouro"
            glbSQL = glbSQL & " WHERE cdLogradouro = " & Val(mskcdLogradouro.Text)
            glbSQL = glbSQL & " AND nrSegmento = " & Val(msknrSegmento.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, rdTipoLeitura, glbPlataforma, snpPosicaoLogradouro) Then Exit Sub

            msknrSegmento.Description = snpPosicaoLogradouro!dsSegmento.Value
            ' The CEP is shown with a 5-3 mask, so 12345678 is displayed as "12345-678".
            lblcdCep.Caption = VB6Methods.Format6(snpPosicaoLogradouro!cdCEP.Value, "#####-###", 0, 0)

            If Not snpPosicaoLogradouro.EOF Then

                glbSQL = "Select nmBairro From Bairro where cdBairro = " & snpPosicaoLogradouro!cdBairro.Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, rdTipoLeitura, glbPlataforma, snpBairro) Then Exit Sub

                ' A segment whose neighbourhood code has no Bairro row shows a fallback caption
                ' instead of a name.
                lblnmBairro.Caption = If(snpBairro.EOF, "Bairro não cadastrado", snpBairro!nmBairro.Value)

                snpBairro.Close()
                snpPosicaoLogradouro.Close()

                ' The selection is cleared and a Tab is sent to move focus on. Moving focus raises
                ' msknrSegmento_Leave, which validates the segment.
                glbItemSelect = VB6VariantMethods.Null6
                Call modRotinas.SendKeys("{Tab}", False)

            Else

                snpPosicaoLogradouro.Close()

                Call supSMsgBox("Segmento não cadastrado!", vbExclamation)

            End If

        End If

        ' glbNomeDatabase is pointed at an MDB file in glbCaminhoDiretorio chosen by the entry
        ' system. For any other SISTEMA_ENTRADA it stays glbNomeDataBaseCP.
        If SISTEMA_ENTRADA = "CPcetil" Then

            glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"

        ElseIf SISTEMA_ENTRADA = "STcetil" Then

            glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"

        ElseIf SISTEMA_ENTRADA = "ORcetil" Then

            glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"

        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    Private Sub msknrSegmento_Enter() Handles msknrSegmento.Enter

        If panLocalExtra.Visible Then Exit Sub

    End Sub

    Private Sub msknrSegmento_Leave() Handles msknrSegmento.Leave

        ' Checking the segment is left to glfFornecedor.LostFocus. When that check fails, focus
        ' returns to the field.
        If Not glfFornecedor.LostFocus(typCadastroFornecedor.nrSegmento) Then

            supVoltaCampo(msknrSegmento)

        End If

    End Sub

    ''' <summary>
    ''' Returns True and fills the short name only for a bank that exists and is active. A missing
    ''' or inactive bank gives False with an empty name.
    ''' </summary>
    Private Function procuraBanco(ByVal parBanco As Integer, ByRef parNomeReduzido As String) As Boolean

        parNomeReduzido = ""

        Dim bancoModelo = glfBancoServico.ObterPorCodigo(parBanco, glbDataBasePAODBC)

        If bancoModelo IsNot Nothing AndAlso bancoModelo.Ativo Then

            parNomeReduzido = bancoModelo.NomeReduzido
            procuraBanco = True

        Else

            procuraBanco = False

        End If

    End Function

    ''' <summary>
    ''' Works like procuraBanco but for an agency: the check digit is returned only for an active
    ''' agency found for that bank and number.
    ''' </summary>
    Private Function procuraAgencia(ByVal parBanco As Integer, ByVal parAgencia As Integer, ByRef parDigito As String) As Boolean

        parDigito = ""

        Dim agenciaModelo = glfAgenciaServico.ObterAgencia(parBanco, parAgencia, glbDataBasePAODBC)

        If agenciaModelo IsNot Nothing AndAlso agenciaModelo.Ativo Then

            parDigito = agenciaModelo.Digito
            procuraAgencia = True

        Else

            procuraAgencia = False

        End If

    End Function

    ''' <summary>
    ''' When glbCdFornecedor is 1, deletion needs supPermiteExclusao and supVerificaAutorizacao to
    ''' pass. The user is asked to confirm in every case, and OrElse stops at the first check that
    ''' fails.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo TratarErro

        Dim CodigoMensagem As String = ""

        'Fornecedores cadastrados no sistema não podem ser excluídos
        If ((glbCdFornecedor = 1) AndAlso (Not supPermiteExclusao(Me, False, True))) OrElse (Not supConfirmaExclusao) OrElse ((glbCdFornecedor = 1) AndAlso (Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name))) Then

            Exit Sub

        End If

        ' A transaction wraps the deletion. On success it is committed, the form is cleared and
        ' the method exits before the label. When Exclui returns False, control falls into
        ' TratarErro.
        sugBeginTrans()

        If glfFornecedor.Exclui(glbCdUgCriacao, Val(mskcdFornecedor.Text), Me.Caption, CodigoMensagem) Then
            sugCommitTrans()
            supLimpaForm(Me)
            Exit Sub
        End If

TratarErro:

        ' The rollback runs only while glbInTransacao shows that a transaction is open. The
        ' message comes from the CodigoMensagem that Exclui filled in, or stays empty.
        If glbInTransacao Then
            sugRollback()
        End If

        Call sugTrataMensagensSistema(CodigoMensagem)

    End Sub

    ''' <summary>
    ''' Returns False at the first problem found and points the grid row and focus at it. Otherwise
    ''' it returns True after making sure there is exactly one default account when any rows exist.
    ''' </summary>
    Private Function FunValidarGridContaBancaria() As Boolean

        Dim ix As Short
        Dim vlTotalPadrao As Short = 0

        ' The helper returns False when two rows share bank, agency and account, and sets ix to
        ' the row found. The container and the grid are moved to that row.
        If modFuncoesGerais.fugVerificaItemRepetidoContainer(glfGridContaBancaria.Dados, "cdBanco,cdAgencia,cdContaCorrente", ix) = False Then
            glfGridContaBancaria.Dados.Index = ix
            Call modSULIB.supSMsgBox(String.Format("A conta corrente {0} foi cadastrada em duplicidade.", glfGridContaBancaria.Dados.FieldByName("cdContaCorrente").AsString), vbExclamation)
            Call modFuncoes.subVoltaCampo(trgContaCorrente)
            trgContaCorrente.RowIndex = ix
            Return False
        End If

        'Coloca o ponteiro no Primeiro registro da tabela Temporária
        glfGridContaBancaria.Dados.MoveFirst()
        'Verifica todos os campos digitados
        Do While Not glfGridContaBancaria.Dados.EOF
            ' Rows with bank 0 or 998 skip the agency, account, bank, agency-lookup and
            ' account-type checks.
            If glfGridContaBancaria.Dados.FieldByName("cdBanco").AsInteger <> 998 AndAlso glfGridContaBancaria.Dados.FieldByName("cdBanco").AsInteger <> 0 Then

                If glfGridContaBancaria.Dados.FieldByName("cdAgencia").AsInteger = 0 Then

                    Call supSMsgBox("Código da agência não Informado!", vbExclamation)
                    trgContaCorrente.RowIndex = glfGridContaBancaria.Dados.Index
                    Call supVoltaCampo(trgContaCorrente)

                    Return False

                End If

                If glfGridContaBancaria.Dados.FieldByName("cdContaCorrente").AsDouble = 0 Then

                    Call supSMsgBox("Número da conta corrente é obrigatório!", vbExclamation)
                    trgContaCorrente.RowIndex = glfGridContaBancaria.Dados.Index
                    Call supVoltaCampo(trgContaCorrente)

                    Return False

                End If

                If Not FunValidarBanco(glfGridContaBancaria.Dados.FieldByName("cdBanco").AsInteger) Then

                    Return False

                End If

                If Not FunValidarAgencia(glfGridContaBancaria.Dados.FieldByName("cdAgencia").AsInteger) Then

                    Return False

                End If

                ' For bank 104, when glbUsaAudesp is set, an account type must be given.
                If glfGridContaBancaria.Dados.FieldByName("cdBanco").AsInteger = 104 AndAlso
                   glbUsaAudesp AndAlso
                   glfGridContaBancaria.Dados.FieldByName("cdTipoContaCorrente").AsInteger = 0 Then

                    Call supSMsgBox("Tipo de conta corrente não Informado!", vbExclamation)
                    trgContaCorrente.RowIndex = glfGridContaBancaria.Dados.Index
                    Call supVoltaCampo(trgContaCorrente)

                    Return False

                End If

            End If

            ' Every row with a nonzero bank counts toward the default total, including 998. Rows
            ' with bank 0 never count.
            If glfGridContaBancaria.Dados.FieldByName("cdBanco").AsInteger <> 0 AndAlso
               glfGridContaBancaria.Dados.FieldByName("Padrao").AsBoolean Then

                vlTotalPadrao = vlTotalPadrao + 1

            End If

            Call glfGridContaBancaria.Dados.MoveNext()

        Loop

        ' Example: one row with no default is marked as default automatically. Two rows with no
        ' default, or two rows both marked default, are rejected.
        If glfGridContaBancaria.Dados.Count > 0 Then

            If vlTotalPadrao = 0 Then

                If glfGridContaBancaria.Dados.Count = 1 Then

                    glfGridContaBancaria.Dados.FieldByName("Padrao").AsBoolean = True

                Else

                    Call supSMsgBox("Não foi informada a conta bancária padrão do credor.", vbExclamation)
                    Return False

                End If

            ElseIf vlTotalPadrao > 1 Then

                Call supSMsgBox("Somente uma conta bancária pode ser definida como padrão do credor.", vbExclamation)
                Return False

            End If

        End If

        ' The cursor is rewound because FunGravarContaBancaria reads from the current record.
        Call glfGridContaBancaria.Dados.MoveFirst()

        Return True

    End Function

    Private Function FunGravarContaBancaria() As Boolean

        ' All stored accounts of this unit and supplier are deleted first, so the grid becomes the
        ' full new set. If the delete fails, nothing is inserted.
        If Not supExecutaSQL(String.Format("DELETE FROM ContaCorrenteFornecedor WHERE cdUnidadeGestora = {0} AND CdFornecedor = {1}", glbCdUgCriacao, Val(mskcdFornecedor.Text)), 512, glbDataBaseCPODBC) Then
            Return False
        End If

        If glfGridContaBancaria.Dados.Count > 0 Then

            Dim vlTableDB = New clsContainerDB
            ' The container is bound to the PPAContaCorrenteFornecedor table of the PPA database.
            vlTableDB.Inicializar("PPAContaCorrenteFornecedor", enuBancoFinanceira.PPA, TipoParametro.dbSeeChanges)

            Do While Not glfGridContaBancaria.Dados.EOF
                ' Rows with no bank (code 0 or less) are not saved.
                If glfGridContaBancaria.Dados.FieldByName("cdBanco").AsInteger > 0 Then

                    vlTableDB.Data.LoadRecordFromContainer(glfGridContaBancaria.Dados)

                    vlTableDB.Data.FieldByName("cdUnidadeGestora").AsInteger = glbCdUgCriacao
                    vlTableDB.Data.FieldByName("cdFornecedor").AsInteger = Val(mskcdFornecedor.Text)

                    ' The grid's Boolean default flag is stored as "S" or "N".
                    vlTableDB.Data.FieldByName("PADRAO").AsString = If(glfGridContaBancaria.Dados.FieldByName("PADRAO").AsBoolean, "S", "N")

                    ' Stops at the first insert that fails. The delete and any rows already
                    ' inserted are not undone here.
                    If Not vlTableDB.Executar() Then
                        Return False
                    End If
                End If
                glfGridContaBancaria.Dados.MoveNext()
            Loop

        End If

        Return True

    End Function

End Class
