' Handles the save, print, clear and toolbar events of the creditor (Fornecedor) registration
' form, plus a PIS/PASEP check digit routine and the leave handlers of several fields. Saving
' first runs every validation, whose rules vary with the creditor type, the state in
' glbUFPrefeitura and the year of glbDtMovimento, and then queries for duplicate documents. It
' then fills blank text fields with a single space and writes everything in one transaction: look
' up the creditor, add or update it, process integrity, save bank accounts, log and commit.
' subPreencheObjetoFornecedor turns the form controls into the view model that the service layer
' stores. Global state such as glbCdFornecedor, glbCdUgCriacao and glbServico is shared between
' these steps and the rest of the program.
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.modAbreFormulario
Imports Torravo.modFuncoesGerais
Imports Torravo.modFuncoesMensagens
Imports Torravo.modConstantesGerais
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Partial Public Class frmFornecedor
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Every validation exit happens before the database is opened. Only after all checks pass does
    ''' the code open the connection, start the transaction and write. Any exception lands in the
    ''' Catch, which rolls back and closes the connection.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim sinTemErro As Short
        Dim strConsisteIntegridade As String = ""

        Try

            ' When glbCdFornecedor is 1, the save needs write permission here and authorization at
            ' the confirmation step, and a backup runs before commit. When it is 0, the saved code
            ' is handed back through glbCdFornecedor and the form unloads.
            If glbCdFornecedor = 1 Then
                If Not supPermiteGravacao(Me, False, True) Then
                    Exit Sub
                End If
            End If

            ' The integrity message is returned through strConsisteIntegridade and shown as is,
            ' and the save stops.
            If Not glfFornecedor.ValidaIntegridadeCadastro(strConsisteIntegridade) Then
                Call supSMsgBox(strConsisteIntegridade, vbInformation)
                Exit Sub
            End If

            ' valida os dados
            If Not glfFornecedor.ValidaCamposObrigatorios() Then Exit Sub
            If Not supCampoPreenchido(cbotpFornecedor) Then Exit Sub
            ' With Sigap and no street code (the value is 0), the extra location's city, state and
            ' CEP all become required. The first empty one gets the message and the focus.
            If glbUsaSigap Then
                If Val(mskcdLogradouro.Text) = 0 Then
                    If txtnmCidadeLocalExtra.Text = "" Or txtsgUnidadeLocalExtra.Text = "" Or msknrCepLocalExtra.Text = "" Then
                        If Not supCampoPreenchido(txtnmCidadeLocalExtra) Then Exit Sub
                        If Not supCampoPreenchido(txtsgUnidadeLocalExtra) Then Exit Sub
                        If Not supCampoPreenchido(msknrCepLocalExtra) Then Exit Sub
                    End If
                End If
            End If


            ' A type code below 1 marks a generic creditor, and the selected item's code is
            ' rewritten in place before any later rule reads it. ES gives 3. A movement year of
            ' 2005 or later outside SC gives 9. Anything else gives 5, so SC in 2006 gets 5. The
            ' document is always cleared.
            If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) < 1 Then 'Credor genérico
                If glbUFPrefeitura = "ES" Then
                    cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 3
                    msknrDocumento.Text = ""
                ElseIf Year(glbDtMovimento) >= 2005 And glbUFPrefeitura <> "SC" Then
                    cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 9
                    msknrDocumento.Text = ""
                Else
                    cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 5
                    msknrDocumento.Text = ""
                End If
            End If

            Dim dadosId As PPAFornecedorViewModel

            ' Types 1 and 2 (CPF and CNPJ, per the message below) require a document. The query
            ' then looks for other creditors in the same management unit with the same document
            ' number and type, leaving out the current code.
            If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 1 Or cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 2 Then
                If Not supCampoPreenchido(msknrDocumento) Then Exit Sub
                'verifica se já existe credor cadastrado com este CNPJ/CPF
                glbSQL = "SELECT nrCGCCPF, cdFornecedor FROM Fornecedor"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & glbCdUgCriacao
                glbSQL = glbSQL & " And cdFornecedor <> " & Val(mskcdFornecedor.Text)
                glbSQL = glbSQL & " AND nrCGCCPF = " & Val(msknrDocumento.Text)
                glbSQL = glbSQL & " AND idTipoFornecedor = " & cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, snpCredor) Then
                    Exit Sub
                Else
                    If Not snpCredor.EOF Then
                        ' Every conflicting code is appended after two spaces, for example "...com
                        ' este CNPJ:  15  42".
                        locdsMensagem = "Já existe credor cadastrado com este " & If(cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 1, "CPF:", "CNPJ:")
                        Do While Not snpCredor.EOF
                            locdsMensagem &= Space(2) & snpCredor("cdFornecedor").Value
                            snpCredor.MoveNext()
                        Loop
                        ' In PR, a type 2 creditor may repeat a CNPJ when it equals the entity's
                        ' own CNPJ from funRetornaCNPJEntidade. In every other case, and in every
                        ' other state, any match stops the save with the focus on the document.
                        If glbUFPrefeitura = "PR" Then
                            If Not (cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 2 And funRetornaCNPJEntidade() = msknrDocumento.Text) Then
                                supSMsgBox(locdsMensagem, vbInformation)
                                supVoltaCampo(msknrDocumento)
                                snpCredor.Close()
                                Exit Sub
                            End If
                        Else
                            supSMsgBox(locdsMensagem, vbInformation)
                            supVoltaCampo(msknrDocumento)
                            snpCredor.Close()
                            Exit Sub
                        End If
                    End If
                    ' The recordset is closed on each path, whether it found duplicates or not.
                    snpCredor.Close()
                End If
            End If


            ' In SC from 2005 on, types 6 and 7 require a state registration made only of digits,
            ' and the document field is hidden.
            If (cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 6 Or cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 7) And Year(glbDtMovimento) >= 2005 And glbUFPrefeitura = "SC" Then
                If Not supCampoPreenchido(txtnrInscricaoEstadual) Then Exit Sub
                msknrDocumento.Visible = False
                If Not VB6Methods.IsNumeric6(txtnrInscricaoEstadual.Text) Then
                    If (cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 6) Then
                        supSMsgBox("Número do documento deverá ser numérico!", vbOKOnly + vbInformation)
                    Else
                        supSMsgBox("Número do documento deverá ser numérico!", vbOKOnly + vbInformation)
                    End If
                    supVoltaCampo(txtnrInscricaoEstadual)
                    Exit Sub
                End If
            End If
            'definição de espaços em branco
            txtNmFantasia.Text = If(txtNmFantasia.Text = "", " ", txtNmFantasia.Text)
            ' Only type 2 keeps its municipal registration. Type 1 also loses its state
            ' registration. A cleared value is a single space, not an empty string.
            If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) <> 2 Then
                If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 1 Then txtnrInscricaoEstadual.Text = " "
                txtNrInscricaoMunicipal.Text = " "
            End If

            ' In ES, type 3 gets fixed all-nines values for both the document and the state
            ' registration. In other states, types 3 and 4 require a state registration. The
            ' document of every type then passes through MontarCnpjEstrangeiro together with its
            ' type code.
            If glbUFPrefeitura = "ES" Then
                If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 3 Then
                    msknrDocumento.Text = 99999999999999
                    txtnrInscricaoEstadual.Text = 99999999999999
                End If
            Else
                If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 3 OrElse cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 4 Then 'fornecedor estrangeiro
                    If Not supCampoPreenchido(txtnrInscricaoEstadual) Then Exit Sub 'order de serviço 6522
                End If
                msknrDocumento.Text = glfFornecedorServico.MontarCnpjEstrangeiro(Val(msknrDocumento.Text), cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex))
            End If

            ' With Audesp, the credit nature is required. With no street code, filling any one of
            ' the five extra address fields makes all five required, while leaving all of them
            ' blank passes. IsNullOrWhiteSpace treats a single space as blank.
            If glbUsaAudesp Then
                If Not supCampoPreenchido(mskCdNaturezaCredito) Then Exit Sub 'order de serviço de numero 10306
                If Val(mskcdLogradouro.Text) = 0 Then
                    If Not String.IsNullOrWhiteSpace(txtnmLogradouroLocalExtra.Text) OrElse
                        Not String.IsNullOrWhiteSpace(txtnmBairroLocalExtra.Text) OrElse
                        Not String.IsNullOrWhiteSpace(txtnmCidadeLocalExtra.Text) OrElse
                        Not String.IsNullOrWhiteSpace(txtsgUnidadeLocalExtra.Text) OrElse
                        Not String.IsNullOrWhiteSpace(msknrCepLocalExtra.Text) Then

                        If Not supCampoPreenchido(txtnmLogradouroLocalExtra) Then Exit Sub
                        If Not supCampoPreenchido(txtnmBairroLocalExtra) Then Exit Sub
                        If Not supCampoPreenchido(txtnmCidadeLocalExtra) Then Exit Sub
                        If Not supCampoPreenchido(txtsgUnidadeLocalExtra) Then Exit Sub
                        If Not supCampoPreenchido(msknrCepLocalExtra) Then Exit Sub

                    End If
                End If

            End If

            'revalida campo de documento, caso tenha sido alteração o tipo fornecedor
            If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 1 Then
                ' The mask is set again because the type may have changed since the document was
                ' typed, and the CPF or CNPJ is then checked under the new mask.
                msknrDocumento.Mask = "000000000-00"
                If Not supValidaCPF(msknrDocumento, True) Then
                    Call supSMsgBox("CPF inválido!", vbExclamation)
                    Call supVoltaCampo(msknrDocumento)
                    Exit Sub
                End If
            ElseIf cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 2 Then
                msknrDocumento.Mask = "00000000/0000-00"
                If Not supValidaCGC(msknrDocumento) Then
                    Call supSMsgBox("CNPJ inválido!", vbExclamation)
                    Call supVoltaCampo(msknrDocumento)
                    Exit Sub
                End If
            ElseIf cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 3 And Year(glbDtMovimento) <= 2004 Then 'EXIGÊNCIA DO TIPO CREDOR PARA FORNECEDOR ESTRANGEIRO
                ' In SC, a type 3 creditor with a movement year up to 2004 must carry this fixed
                ' document. The check sees the value after MontarCnpjEstrangeiro. On a mismatch
                ' the field is overwritten and the save stops, so the user has to save again.
                If glbUFPrefeitura = "SC" Then
                    If Val(msknrDocumento.Text) <> 99999999999 Then
                        Call supSMsgBox("Quando credor for Tipo 3-Outros, obrigatório informar '" & 99999999999 & "', por exigência do ACP!", vbExclamation)
                        msknrDocumento.Text = 99999999999
                        Call supVoltaCampo(msknrDocumento)
                        Exit Sub
                    End If
                End If
            End If

            ' The bank account grid is validated before anything is written, because its rows are
            ' only saved after the creditor itself.
            If Not FunValidarGridContaBancaria() Then Exit Sub

            'popula os dados do objeto de negócio
            txtnrLogradouro.Text = If(txtnrLogradouro.Text = "", " ", txtnrLogradouro.Text)
            ' Like the other lines of this block, an empty field becomes a single space and a
            ' filled one is kept unchanged.
            txtnrFax.Text = If(txtnrFax.Text = "", " ", txtnrFax.Text)
            txtnrTelefone.Text = If(txtnrTelefone.Text = "", " ", txtnrTelefone.Text)
            txtnmContato.Text = If(txtnmContato.Text = "", " ", txtnmContato.Text)
            txtNrInscricaoMunicipal.Text = If(txtNrInscricaoMunicipal.Text = "", " ", txtNrInscricaoMunicipal.Text)
            txtnrInscricaoEstadual.Text = If(txtnrInscricaoEstadual.Text = "", " ", txtnrInscricaoEstadual.Text)
            txtDsEnderecoInternet.Text = If(txtDsEnderecoInternet.Text = "", " ", txtDsEnderecoInternet.Text)
            txtnrLogradouroLocalExtra.Text = If(txtnrLogradouroLocalExtra.Text = "", " ", txtnrLogradouroLocalExtra.Text)
            txtnmLogradouroLocalExtra.Text = If(txtnmLogradouroLocalExtra.Text = "", " ", txtnmLogradouroLocalExtra.Text)
            txtnmBairroLocalExtra.Text = If(txtnmBairroLocalExtra.Text = "", " ", txtnmBairroLocalExtra.Text)
            txtnmCidadeLocalExtra.Text = If(txtnmCidadeLocalExtra.Text = "", " ", txtnmCidadeLocalExtra.Text)
            txtsgUnidadeLocalExtra.Text = If(txtsgUnidadeLocalExtra.Text = "", " ", txtsgUnidadeLocalExtra.Text)

            'pede a  confirmação
            If glbCdFornecedor = 1 Then
                ' Authorization is asked only after every validation has passed, so a refusal
                ' leaves nothing to undo.
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                    Exit Sub
                End If
            End If


            Call funAbreBancoDadosSQL_LOA(0, 0)
            Call sugBeginTrans()

            sinTemErro = 0
            ' The lookup is repeated by management unit and code. The loop continues only when
            ' locInclusao is set and the code already exists. The code is then incremented and
            ' sinTemErro is flagged. For example, including code 10 while 10 and 11 exist tries
            ' 11, then 12, and saves as 12.
            Do
                dadosId =
                    glfFornecedorServico.Obter(glbCdUgCriacao, mskcdFornecedor.Text,
                            glbDataBasePAODBC)


                If (locInclusao And Not dadosId Is Nothing) = 0 Then Exit Do

                mskcdFornecedor.Text = Val(mskcdFornecedor.Text) + 1
                sinTemErro = 1
            Loop

            ' obtém um crédor existente ou inicia um novo crédor
            If dadosId Is Nothing Then  'se retorna vazio inclui novo crédor 
                ' When nothing is found, the record is built with operation "I" and added. A
                ' failure is passed on through sugRepassaMensagemExcecao.
                glbServico = "Inclusão"
                'popula os dados do objeto de negócio
                subPreencheObjetoFornecedor(Val(mskcdFornecedor.Text), "I",
                                      dadosId)

                If Not glfFornecedorServico.Adicionar(dadosId,
                                                      glbDataBasePAODBC,
                                                      glbDatabaseMvtoODBC) Then
                    Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o credor.")
                End If
            Else
                glbServico = "Alteração"
                ' The existing record's idOperacao is mapped through funRetornaidOperacaoUpdate.
                ' Because subPreencheObjetoFornecedor creates a new object, the record that Obter
                ' fetched is replaced entirely by the form values.
                subPreencheObjetoFornecedor(
                    Val(mskcdFornecedor.Text),
                    funRetornaidOperacaoUpdate(dadosId.idOperacao), dadosId)

                If Not glfFornecedorServico.Atualizar(dadosId, glbDataBasePAODBC, glbDatabaseMvtoODBC) Then
                    Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o credor.")
                End If
            End If

            ' verifica se precisa processar integridade
            If Not glfFornecedor.ProcessaIntegridadeRegistro(Val(glbCdUgCriacao),
                                   Val(mskcdFornecedor.Text), strConsisteIntegridade) Then
                ' Integrity processing runs after the add or update, using the same management
                ' unit and final code.
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível verificar a integridade do registro.")
            End If


            ' grava as contas bancárias
            If Not FunGravarContaBancaria() Then
                ' Bank accounts are written after the creditor and inside the same transaction.
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar a conta bancária")
            End If

            glbFuncao = Me.Caption
            ' The log text joins the operation name with the code and name, for example "Inclusão
            ' Credor : código 12 - Nome: ...".
            glbServico = glbServico & " Credor : código " & mskcdFornecedor.Text & " - Nome: " & txtnmFornecedor.Text

            If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o log")
            End If

            If glbCdFornecedor = 1 Then
                ' The backup runs before the commit, while the transaction is still open.
                Call supViabilizaBackup()
            End If
            Call sugCommitTrans()

            ' The user is told the final code only when the loop above had to change it.
            If sinTemErro = 1 Then supSMsgBox("O código do credor é " & mskcdFornecedor.Text & ".", vbExclamation)
            ' When the form was opened with code 0, the new code goes into glbCdFornecedor for the
            ' caller and the form unloads. Otherwise the form is cleared for the next entry and
            ' the connection is closed.
            If glbCdFornecedor = 0 Then
                glbCdFornecedor = Val(mskcdFornecedor.Text)
                Call supLimpaForm(Me)
                Call VB6Methods.Unload6(Me)
            Else
                Call supLimpaForm(Me)
                Call funFechaBancoDadosSQL_LOA()
            End If

        Catch excecao As Exception
            ' Rollback comes before closing the connection, and the message is shown last.
            sugRollback()
            funFechaBancoDadosSQL_LOA()
            sugTrataMensagensSistema(excecao)
        End Try

    End Sub

    ''' <summary>
    ''' A new view model is always created and assigned to the ByRef parameter, so any object the
    ''' caller held is discarded. Every field is then copied from the form controls.
    ''' </summary>
    Private Sub subPreencheObjetoFornecedor(ByVal parcdFornecedor As Integer, ByVal paridOperacao As String,
                                   ByRef parFornecedor As PPAFornecedorViewModel)

        parFornecedor = New PPAFornecedorViewModel

        If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 1 Then
            ' For a CPF, the mask becomes eleven plain digit positions before Val reads the
            ' document. Val stops at the first character that isn't part of a number, so the
            ' hyphen of the 000000000-00 mask would cut the number short.
            msknrDocumento.Mask = "###########"
        End If

        parFornecedor.cdUnidadeGestora = glbCdUgCriacao
        parFornecedor.cdFornecedor = parcdFornecedor
        parFornecedor.nmFornecedor = txtnmFornecedor.Text
        parFornecedor.nmFantasia = txtNmFantasia.Text
        parFornecedor.idTipoFornecedor = cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex)
        parFornecedor.nrCgcCpf = Val(msknrDocumento.Text)
        parFornecedor.cdAtividade = Val(mskCdAtividade.Text)
        parFornecedor.cdLogradouro = Val(mskcdLogradouro.Text)
        parFornecedor.nrSegmento = Val(msknrSegmento.Text)
        ' With no street code, the number comes from the extra location field. Otherwise it comes
        ' from the main address field.
        If Val(mskcdLogradouro.Text) = 0 Then
            parFornecedor.nrLogradouro = txtnrLogradouroLocalExtra.Text
        Else
            parFornecedor.nrLogradouro = txtnrLogradouro.Text
        End If
        parFornecedor.nrTelefone = txtnrTelefone.Text
        parFornecedor.nrFaxTelex = txtnrFax.Text
        parFornecedor.nmContato = txtnmContato.Text
        parFornecedor.nrInscricaoMunicipal = txtNrInscricaoMunicipal.Text
        parFornecedor.nrInscricaoEstadual = txtnrInscricaoEstadual.Text
        parFornecedor.edInternet = txtDsEnderecoInternet.Text
        parFornecedor.nrPIS = Val(msknrPis.Text)
        parFornecedor.cdCI = Val(mskcdCI.Text)
        parFornecedor.cdGrupoCboCargo = Val(mskcdGrupoCBO.Text)
        parFornecedor.cdCboCargo = Val(mskcdCargoCBO.Text)
        parFornecedor.cdNaturezaCredito = Val(mskCdNaturezaCredito.Text)
        ' This value is set only with Audesp. List index 0 gives "F" and any other index gives
        ' "C".
        If glbUsaAudesp Then parFornecedor.idTipoFornecimento = If(cboIdTipoFornecimento.ListIndex = 0, "F", "C")
        ' The first option button maps to 1 and the second to 2.
        parFornecedor.idAptoReceberRecursosAntecipados = CShort(If(optAptoReceberRecursos(0).Value, 1, 2))
        parFornecedor.idTipoInstituicaoCredora = fugRetornaValorCombo(cboTipoInstituicaoCredora)
        parFornecedor.idOperacao = paridOperacao
        ' The extra address texts are copied whether or not a street code exists, including the
        ' single spaces set during saving.
        parFornecedor.Logradouro = txtnmLogradouroLocalExtra.Text
        parFornecedor.Bairro = txtnmBairroLocalExtra.Text
        parFornecedor.Cidade = txtnmCidadeLocalExtra.Text
        parFornecedor.CEP = Val(msknrCepLocalExtra.Text)
        parFornecedor.UF = txtsgUnidadeLocalExtra.Text

    End Sub

    ''' <summary>
    ''' Shows the print frame with the first option selected and puts the focus on the initial
    ''' creditor code.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime


        fraImpressao.Visible = True
        optOpcao(0).Value = True
        Call supVoltaCampo(mskcdCredorInicial)

    End Sub

    ''' <summary>
    ''' The save, delete, block and unblock buttons stay disabled until a creditor is loaded again,
    ''' and only the code field is left enabled for the next lookup.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        Me.sbbButtonBar.ButtonEnabled("Exclui") = False
        Me.sbbButtonBar.ButtonEnabled("Bloqueia Credor") = False
        Me.sbbButtonBar.ButtonEnabled("Desbloqueia Credor") = False

        Call LimpaForm()

        mskcdFornecedor.Enabled = True

        Call supVoltaCampo(mskcdFornecedor)

    End Sub

    ''' <summary>
    ''' Reads the Text of the control it receives and pads it with zeros to eleven digits, so
    ''' "12345" becomes "00000012345". The value "11111111111" is rejected outright. The first ten
    ''' digits are weighted 3, 2, 9, 8, 7, 6, 5, 4, 3, 2. A remainder of 0 or 1 gives check digit 0,
    ''' and any other remainder r gives 11 - r. The result must equal the eleventh digit.
    ''' </summary>
    Private Function supValidaPisPasepCI(ByVal parPisPasepCI As Object) As Boolean

        Dim intoperacao As Short
        Dim strPisPasepCI As String
        Dim intCont As Short
        Dim intSoma As Decimal
        Dim intResultado As Decimal
        Dim intResto As Decimal
        Dim intDigitoVerificador As Short

        'Inicializar retorno antes das validações.
        supValidaPisPasepCI = False

        strPisPasepCI = parPisPasepCI.Text

        'Verifica que todos os digitos nao sao iguais
        strPisPasepCI = Trim(strPisPasepCI)
        strPisPasepCI = VB6Methods.Format6(strPisPasepCI, "00000000000", 0, 0)
        If strPisPasepCI = "11111111111" Then
            Exit Function
        End If
        ' For example, with 12000000004 the sum is 1×3 + 2×2 = 7. The remainder is 7, so the check
        ' digit is 11 - 7 = 4, which matches the last digit, and the number is accepted.
        intSoma = CDec(Mid(strPisPasepCI, 1, 1) * 3) + CDec(Mid(strPisPasepCI, 2, 1) * 2)
        intoperacao = 9
        For intCont = 3 To 10
            intSoma = intSoma + CDec(Mid(strPisPasepCI, intCont, 1) * intoperacao)
            intoperacao = CShort(intoperacao - 1)
        Next
        intResultado = Fix(intSoma / 11)
        intResto = intSoma - (intResultado * 11)
        If intResto = 0 Or intResto = 1 Then
            intDigitoVerificador = 0
        Else
            intDigitoVerificador = 11 - intResto
        End If
        If intDigitoVerificador <> 10 Then
            'Validar digito verificador
            If intDigitoVerificador = CShort(Mid(strPisPasepCI, 11, 1)) Then
                supValidaPisPasepCI = True
            End If
        End If

    End Function

    ''' <summary>
    ''' The block and unblock buttons go to SubBloquearDesbloquear with their caption as the event
    ''' name. Every other button goes to the generic toolbar handler.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        If parEvento = "Bloqueia Credor" OrElse parEvento = "Desbloqueia Credor" Then
            SubBloquearDesbloquear(parEvento)
        Else
            Call subExecutaOpcaoBarraBotoesTela(parEvento)
        End If

    End Sub

    ''' <summary>
    ''' Entering the bank account grid hides the print frame so it doesn't cover the grid.
    ''' </summary>
    Private Sub trgContaCorrente_Enter() Handles trgContaCorrente.Enter

        fraImpressao.Visible = False

    End Sub

    ''' <summary>
    ''' The email check runs only when the field passes supValidaCampo and isn't blank. An invalid
    ''' address keeps the focus in the field.
    ''' </summary>
    Private Sub txtDsEnderecoInternet_Leave() Handles txtDsEnderecoInternet.Leave

        If supValidaCampo(txtDsEnderecoInternet) Then
            If Trim(txtDsEnderecoInternet.Text) <> "" Then
                If Not supValidaEmail(txtDsEnderecoInternet.Text) Then
                    Call supSMsgBox("Correio Eletrônico inválido.", vbExclamation)
                    Call supVoltaCampo(txtDsEnderecoInternet)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Leaving the field hands the check to glfFornecedor, identified by the field's enumeration
    ''' value.
    ''' </summary>
    Private Sub txtnmBairroLocalExtra_Leave() Handles txtnmBairroLocalExtra.Leave

        Call glfFornecedor.LostFocus(typCadastroFornecedor.nmBairro)

    End Sub

    Private Sub txtnmCidadeLocalExtra_Leave() Handles txtnmCidadeLocalExtra.Leave

        Call glfFornecedor.LostFocus(typCadastroFornecedor.nmCidade)

    End Sub

    ''' <summary>
    ''' When the lookup button's action fails, the focus goes back to the city field.
    ''' </summary>
    Private Sub txtnmCidadeLocalExtra_ButtonClick() Handles txtnmCidadeLocalExtra.ButtonClick

        If Not glfFornecedor.ClickButton(typCadastroFornecedor.nmCidade) Then
            Call supVoltaCampo(txtnmCidadeLocalExtra)
        End If

    End Sub

    Private Sub txtnmContato_Leave() Handles txtnmContato.Leave

        Call supValidaCampo(txtnmContato)

    End Sub

    Private Sub txtNmFantasia_Leave() Handles txtNmFantasia.Leave

        If supValidaCampo(txtNmFantasia) Then
            ' Only the first character of the trimmed text is uppercased and the rest is kept as
            ' typed, so "  acme ltda" becomes "Acme ltda". An empty field stays empty.
            txtNmFantasia.Text = UCase(Strings.Left(Trim(txtNmFantasia.Text), 1)) & Mid(Trim(txtNmFantasia.Text), 2)
        End If

    End Sub
End Class
