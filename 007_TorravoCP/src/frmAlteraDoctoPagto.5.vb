' Lets the user pick one payment movement of a commitment or subempenho and rewrite its payment
' document number, document type and payee bank, agency and account. Leaving the sub-sequence
' field checks that the subempenho exists and then looks up its payment rows in Movimento. A
' single row is taken directly; several rows are offered in a lookup driven by glb* globals. The
' chosen nrSequencia is kept in locnrSequenciaPagto, which CarregaDados receives and Grava later
' uses as the update key. Grava validates the fields and writes the payment row and its linked
' rows in one transaction, and Limpa restores the starting state.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmAlteraDoctoPagto
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Each nested gate must pass before any query runs: the field validates, the commitment number
    ''' is filled, the year is filled (required only for the restos subempenho kind), and the
    ''' sub-sequence is filled.
    ''' </summary>
    Private Sub mskNrSequenciaSubempenho_Leave() Handles mskNrSequenciaSubempenho.Leave

        ' Used only to test whether the subempenho exists; both branches close it before going on.
        Dim snpSubempenho As DAORecordset

        If supValidaCampo(mskNrSequenciaSubempenho) Then

            If supCampoPreenchido(txtNrEmpenho) Then

                If locidTipoEmpenho <> enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos OrElse supCampoPreenchido(mskAnoEmpenho) Then

                    If supCampoPreenchido(mskNrSequenciaSubempenho) Then

                        'Verificar se o Subempenho existe, antes de procurar os pagamentos
                        glbSQL = "Select * From Subempenho "
                        ' Val turns the masked UG and year text into numbers, so "0012" becomes 12
                        ' and non-numeric text becomes 0; single quotes in the commitment number
                        ' are doubled so they stay inside the SQL literal.
                        glbSQL = glbSQL & "Where cdUnidadeGestora = " & Val(mskcdUG.Text) & " And dtAnoEmissao = " & Val(mskAnoEmpenho.Text) & " And nrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " And nrSequenciaSubempenho = " & Val(mskNrSequenciaSubempenho.Text)
                        ' The branch runs only when the call returns True (or -1), because only
                        ' then does its bitwise Not equal 0.
                        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, snpSubempenho)) = 0 Then
                            If snpSubempenho.EOF Then
                                snpSubempenho.Close()
                                supSMsgBox("M1702 - Subempenho não Cadastrado!", vbExclamation)
                                ' Focus goes back to the sub-sequence field so the user can
                                ' correct it without the rest of the form being cleared.
                                supVoltaCampo(mskNrSequenciaSubempenho)
                            Else
                                snpSubempenho.Close()

                                'Buscar os pagamentos / liquidacoes do subempenho...
                                glbSQL = "SELECT nrSequencia, cdContrapartida, dtMovimento, vlMovimento"
                                ' Same key columns as the existence check, plus idEmpenho = 1, a
                                ' movement type chosen by kind and the exclusion of
                                ' cdHistoricoSistema 455; ordering by dtMovimento makes both the
                                ' single-row read and the lookup chronological.
                                glbSQL &= " FROM Movimento"
                                glbSQL &= " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                                glbSQL &= " AND idEmpenho = 1"
                                If locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                                    glbSQL &= " AND cdTipoMovimento = 453"
                                Else
                                    glbSQL &= " AND cdTipoMovimento = 445"
                                End If
                                glbSQL &= " AND dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
                                ' Here the commitment number is wrapped in double quotes
                                ' (ChrW(34)) after supDuplicaAspas, unlike the single-quote
                                ' literal in the existence query.
                                glbSQL &= " AND nrEmpenho = " & ChrW(34) & supDuplicaAspas(txtNrEmpenho.Text) & ChrW(34)
                                glbSQL &= " AND nrSequenciaSubempenho = " & Val(mskNrSequenciaSubempenho.Text)
                                glbSQL &= " AND cdHistoricoSistema <> 455"
                                glbSQL &= " ORDER BY dtMovimento"

                                ' snpMovtoEmpenho is not a local, so every path below closes it
                                ' before leaving, including the early exit when nothing is picked.
                                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, snpMovtoEmpenho)) = 0 Then
                                    If snpMovtoEmpenho.EOF Then
                                        snpMovtoEmpenho.Close()
                                        supSMsgBox("M1714 - Não há pagamento para este subempenho.", vbInformation)
                                        ' With no payment rows there is nothing to edit, so the
                                        ' whole form is cleared instead of returning to the field.
                                        supLimpaForm(Me)
                                    Else
                                        ' More than one payment row means the user must choose
                                        ' one; with exactly one row its sequence is read straight
                                        ' from the recordset.
                                        If snpMovtoEmpenho.RecordCount > 1 Then
                                            ' The lookup reads its data source from globals:
                                            ' platform 1 uses the database name, others use the
                                            ' ODBC connect string, and the unused global is
                                            ' blanked so a stale value is not picked up.
                                            If glbPlataforma <> 1 Then
                                                glbNomeDatabase = ""
                                                glbConnect = glbDatabaseMvtoODBC.Connect
                                            Else
                                                glbConnect = ""
                                                glbNomeDatabase = glbNomeDataBaseMvto
                                            End If

                                            glbTituloConsulta = "Pagamentos do Empenho " & txtNrEmpenho.Text & "/" & Val(mskAnoEmpenho.Text)
                                            glbNomeTabela = "Movimento"
                                            ' glbCampo, glbNomeColunas and glbTamanhoColunas each
                                            ' list four entries in the same order; glbRetorno
                                            ' names the column whose value comes back in
                                            ' glbItemSelect.
                                            glbCampo = "nrSequencia @dtMovimento cdConta vlMovimento"
                                            glbRetorno = "nrSequencia"
                                            glbNomeColunas = "[Seqüência] [Data] [Conta] [Valor]"
                                            glbTamanhoColunas = "12 12 10 20"

                                            ' The lookup query differs from the first only in
                                            ' which column is aliased as cdConta; its WHERE clause
                                            ' must stay identical to the first query so the rows
                                            ' offered are the ones that were counted.
                                            If locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                                                glbSQL = "SELECT nrSequencia, cdContrapartida as cdConta, dtMovimento, vlMovimento"
                                            Else
                                                glbSQL = "SELECT nrSequencia, cdContaContabil as cdConta, dtMovimento, vlMovimento"
                                            End If

                                            glbSQL &= " FROM Movimento"
                                            glbSQL &= " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                                            glbSQL &= " AND idEmpenho = 1"
                                            If locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                                                glbSQL &= " AND cdTipoMovimento = 453"
                                            Else
                                                glbSQL &= " AND cdTipoMovimento = 445"
                                            End If
                                            glbSQL &= " AND dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
                                            glbSQL &= " AND nrEmpenho = " & ChrW(34) & supDuplicaAspas(txtNrEmpenho.Text) & ChrW(34)
                                            glbSQL &= " AND nrSequenciaSubempenho = " & Val(mskNrSequenciaSubempenho.Text)
                                            glbSQL &= " AND cdHistoricoSistema <> 455"
                                            glbSQL &= " ORDER BY dtMovimento"

                                            sugConsultaTabela(glbSQL)

                                            ' After the lookup, glbNomeDatabase is set to a file
                                            ' under glbCaminhoDiretorio chosen by SISTEMA_ENTRADA;
                                            ' for any other entry system it keeps the value set
                                            ' before the lookup.
                                            If SISTEMA_ENTRADA = "CPcetil" Then
                                                glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
                                            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                                                glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
                                            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                                                glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
                                            End If
                                            Screen6.MousePointer = MousePointerConstants.vbDefault
                                            ' An empty glbItemSelect means the lookup closed
                                            ' without a choice; it is handled first because
                                            ' CInt("") would raise an exception.
                                            If glbItemSelect <> "" Then
                                                locnrSequenciaPagto = CInt(glbItemSelect)
                                            Else
                                                snpMovtoEmpenho.Close()
                                                supSMsgBox("M1298 - Não foi selecionada nenhuma seqüência de Pagamento!", vbInformation)
                                                ' The year field is enabled again so the user can
                                                ' change the key before retrying.
                                                mskAnoEmpenho.Enabled = True
                                                supVoltaCampo(mskNrSequenciaSubempenho)
                                                Exit Sub
                                            End If
                                        Else
                                            ' Single row: its nrSequencia becomes the payment
                                            ' being edited without showing the lookup.
                                            locnrSequenciaPagto = snpMovtoEmpenho("nrSequencia").Value
                                        End If

                                        ' The recordset is closed before CarregaDados, which then
                                        ' works from locnrSequenciaPagto.
                                        snpMovtoEmpenho.Close()

                                        CarregaDados()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and returns focus to the first failing field; only when all
    ''' pass does it open a transaction and run the two UPDATEs.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim stlSQL As String
        Dim locTipoDocumentoIndex As Integer

        If supPermiteGravacao(Me, False, True) Then

            If supCampoPreenchido(mskAnoEmpenho) AndAlso supCampoPreenchido(txtNrEmpenho) Then

                ' And binds tighter than OrElse, so this reads (not the orçamentário subempenho
                ' kind and not the restos subempenho kind) OrElse sub-sequence filled: the
                ' sub-sequence is required only for the two subempenho kinds.
                If locidTipoEmpenho <> enuidTipoEmpenho.enuSubempenhoOrcamentario And locidTipoEmpenho <> enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos OrElse supCampoPreenchido(mskNrSequenciaSubempenho) Then

                    ' Verifica o N/ do Documento de Pagto.
                    If supCampoPreenchido(msknrDoctoPagto) Then

                        ' Verifica o Tipo de Documento de Pagto
                        If cboTipoDocumento.ListIndex = -1 Then

                            supSMsgBox("Obrigatório selecionar um tipo de documento.", vbInformation)
                            supVoltaCampo(cboTipoDocumento)

                        Else

                            ' When the selected document type requires a receiving bank, bank,
                            ' agency and account must all be filled; Val makes a blank or "0" bank
                            ' count as missing.
                            If glfTipoDocumentoPagtoSRV.BancoRecebedorEhObrigatorio(fugRetornaValorCombo(cboTipoDocumento), False) Then
                                ' Verifica se precisa do Banco Recebedor
                                If Val(mskcdBancoRecebedor.Text) = 0 Then
                                    supSMsgBox("Campo com conteúdo obrigatório.", vbInformation)
                                    supVoltaCampo(mskcdBancoRecebedor)
                                    Exit Sub
                                End If

                                If txtAgenciaRecebedora.Text = "" Then
                                    supSMsgBox("Campo com conteúdo obrigatório.", vbInformation)
                                    supVoltaCampo(txtAgenciaRecebedora)
                                    Exit Sub
                                End If

                                If txtContaRecebedora.Text = "" Then
                                    supSMsgBox("Campo com conteúdo obrigatório.", vbInformation)
                                    supVoltaCampo(txtContaRecebedora)
                                    Exit Sub
                                End If
                            End If

                            ' If the document type is refused for this movement date, the combo is
                            ' set to locTipoDocumentoIndex, which starts at 0 unless the call
                            ' changes it, and focus returns there.
                            If Not glfTipoDocumentoPagtoSRV.VerificaTipoDocumentoValidoPagamentoSemContaCorrente(fugRetornaValorCombo(cboTipoDocumento), glfContaBanco, lbldtMovimento.Caption, locTipoDocumentoIndex) Then
                                cboTipoDocumento.ListIndex = locTipoDocumentoIndex
                                supVoltaCampo(cboTipoDocumento)
                                Exit Sub
                            End If

                            ' This check and the next two make the payee data all-or-nothing: once
                            ' any of bank, agency or account is given, the others are required,
                            ' e.g. bank 1 with an empty agency stops here on the agency message.
                            If Val(mskcdBancoRecebedor.Text) > 0 And (Trim(txtAgenciaRecebedora.Text) = "" Or txtContaRecebedora.Text = "") Then
                                If Trim(txtAgenciaRecebedora.Text) = "" Then
                                    supSMsgBox("Obrigatório informar a agência do favorecido.", vbInformation)
                                    supVoltaCampo(txtAgenciaRecebedora)
                                Else
                                    supSMsgBox("Obrigatório informar a conta corrente do favorecido.", vbInformation)
                                    supVoltaCampo(txtContaRecebedora)
                                End If
                                Exit Sub
                            End If

                            If Trim(txtAgenciaRecebedora.Text) <> "" And (Val(mskcdBancoRecebedor.Text) = 0 Or txtContaRecebedora.Text = "") Then
                                If Val(mskcdBancoRecebedor.Text) = 0 Then
                                    supSMsgBox("Obrigatório informar o banco do favorecido.", vbInformation)
                                    supVoltaCampo(mskcdBancoRecebedor)
                                Else
                                    supSMsgBox("Obrigatório informar a conta corrente do favorecido.", vbInformation)
                                    supVoltaCampo(txtContaRecebedora)
                                End If
                                Exit Sub
                            End If

                            If Trim(txtContaRecebedora.Text) <> "" And (Val(mskcdBancoRecebedor.Text) = 0 Or txtAgenciaRecebedora.Text = "") Then
                                If Val(mskcdBancoRecebedor.Text) = 0 Then
                                    supSMsgBox("Obrigatório informar o banco do favorecido.", vbInformation)
                                    supVoltaCampo(mskcdBancoRecebedor)
                                Else
                                    supSMsgBox("Obrigatório informar a agência do favorecido.", vbInformation)
                                    supVoltaCampo(txtContaRecebedora)
                                End If
                                Exit Sub
                            End If

                            ' From here any runtime error jumps to Controle; the authorization
                            ' exit just below happens before a transaction exists, so there is
                            ' nothing to roll back.
                            On Error GoTo Controle
                            Screen6.MousePointer = MousePointerConstants.vbHourglass

                            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                                Exit Sub
                            End If

                            sugBeginTrans()

                            ' The multi-user lock is taken after the transaction opens, so it
                            ' falls inside the same unit of work.
                            SugBloqueiaAcessoMultiUsuario() 'Bloqueia acesso ao registro durante a inclusão

                            ' First UPDATE: the payment row itself, keyed by nrSequencia and UG.
                            stlSQL = "UPDATE Movimento SET "
                            stlSQL = stlSQL & "      nrDocumentoPagto = " & Val(msknrDoctoPagto.Text)
                            ' With glbUsaSICOM set to cpconsig and a payment made by OP, the
                            ' document type goes into cdControleExclusao; otherwise it goes into
                            ' idDocumentoPagto. The second UPDATE repeats this choice.
                            If glbUsaSICOM = GARMETIX.Financeira.Dominio.enuSICOM.cpconsig And locPagoComOP Then
                                stlSQL = stlSQL & " , cdControleExclusao = " & fugRetornaValorCombo(cboTipoDocumento)
                            Else
                                stlSQL = stlSQL & " , idDocumentoPagto   = " & fugRetornaValorCombo(cboTipoDocumento)
                            End If
                            stlSQL = stlSQL & "     , cdBanco = " & Val(mskcdBancoRecebedor.Text)
                            stlSQL = stlSQL & "     , cdAgencia = " & funSQLAjustaString_SQLSemConversao(Trim(txtAgenciaRecebedora.Text))
                            stlSQL = stlSQL & "     , cdContaCorrente = " & funSQLAjustaString_SQLSemConversao(Trim(txtContaRecebedora.Text))
                            stlSQL = stlSQL & " WHERE nrSequencia = " & locnrSequenciaPagto
                            stlSQL = stlSQL & "   AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                            If supExecutaSQL(stlSQL, 512, glbDatabaseMvtoODBC) Then
                                ' Second UPDATE copies the same values to rows tied to the payment
                                ' through nrSequenciaSistema, limited to movement types 446 and
                                ' 454 and the listed history codes; the commit happens only if
                                ' both statements succeed.
                                stlSQL = "UPDATE Movimento SET "
                                stlSQL = stlSQL & "       nrDocumentoPagto = " & Val(msknrDoctoPagto.Text)

                                If glbUsaSICOM = GARMETIX.Financeira.Dominio.enuSICOM.cpconsig And locPagoComOP Then
                                    stlSQL = stlSQL & " , cdControleExclusao = " & fugRetornaValorCombo(cboTipoDocumento)
                                Else
                                    stlSQL = stlSQL & " , idDocumentoPagto   = " & fugRetornaValorCombo(cboTipoDocumento)
                                End If
                                stlSQL = stlSQL & "     , cdBanco = " & Val(mskcdBancoRecebedor.Text)
                                stlSQL = stlSQL & "     , cdAgencia = " & funSQLAjustaString_SQLSemConversao(Trim(txtAgenciaRecebedora.Text))
                                stlSQL = stlSQL & "     , cdContaCorrente = " & funSQLAjustaString_SQLSemConversao(Trim(txtContaRecebedora.Text))
                                stlSQL = stlSQL & " WHERE nrSequenciaSistema = " & locnrSequenciaPagto
                                stlSQL = stlSQL & "   AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                                stlSQL = stlSQL & "   AND cdTipoMovimento IN (446,454) "
                                stlSQL = stlSQL & "   AND cdHistoricoSistema IN (446,454,531,537,544) "
                                If supExecutaSQL(stlSQL, 512, glbDatabaseMvtoODBC) Then
                                    sugCommitTrans()

                                    ' After a commit the form is cleared and the method returns
                                    ' before reaching Controle.
                                    supLimpaForm(Me)
                                    Screen6.MousePointer = MousePointerConstants.vbDefault
                                    Exit Sub
                                End If
                            End If
' Reached either by a runtime error or by falling through when either UPDATE returns False, so a
' partly applied change is rolled back in both cases.
Controle:
                            sugRollback()
                            sugTrataMensagensSistema()

                        End If

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the form to its starting state: Grava disabled, all key and payee fields emptied and
    ''' enabled, and focus on the UG.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        sbbButtonBar.ButtonEnabled("Grava") = False

        'UG
        mskcdUG.Enabled = True

        ' Documento de Pagamento
        msknrDoctoPagto.Text = ""
        msknrDoctoPagto.Enabled = True

        ' Data de Movimento
        lbldtMovimento.Caption = ""

        ' Valor de Movimento
        lblvlMovimento.Caption = ""

        ' Histórico Padrão
        lbldsHistoricoPadrao.Caption = ""

        'Despesa
        lblDespesa.Caption = ""

        'Credor
        lblCredor.Caption = ""

        'Complemento
        lblComplemento.Caption = ""

        'Tipo de Documento de Pagamento
        cboTipoDocumento.ListIndex = -1

        lblConta.Caption = "Despesa:"

        ' A permission UG of 9999 uses the creation UG; otherwise the permitted UG is shown.
        ' Format6 with "0000" pads the code, so 12 becomes "0012".
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' Tipo Empenho
        cboTipoEmpenho.ListIndex = 0
        ' The kind is kept in step with the combo reset to index 0 just above.
        locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoOrcamentario

        ' The year defaults to the year of glbDtMovimento; it and the sub-sequence are hidden
        ' because the default kind does not use them.
        mskAnoEmpenho.Text = Year(VariaveisGlobais.glbDtMovimento)
        mskAnoEmpenho.Visible = False

        txtNrEmpenho.Text = ""


        mskNrSequenciaSubempenho.Text = ""
        mskNrSequenciaSubempenho.Visible = False

        cboTipoEmpenho.Enabled = True
        lblTipoEmpenho.Enabled = cboTipoEmpenho.Enabled
        mskAnoEmpenho.Enabled = True
        txtNrEmpenho.Enabled = True
        mskNrSequenciaSubempenho.Enabled = True

        mskcdBancoRecebedor.Text = ""
        txtAgenciaRecebedora.Text = ""
        txtContaRecebedora.Text = ""

        mskcdBancoRecebedor.Enabled = True
        txtAgenciaRecebedora.Enabled = True
        txtContaRecebedora.Enabled = True

        supVoltaCampo(mskcdUG)

    End Sub

    ''' <summary>
    ''' Applies the same key gates as Grava, except that the year is required for the extra, restos
    ''' and restos subempenho kinds. The payee check then runs when the document type requires a
    ''' bank, a bank above 0 is given, or an agency was typed, and it requires the bank before the
    ''' agency.
    ''' </summary>
    Private Sub txtAgenciaRecebedora_Leave() Handles txtAgenciaRecebedora.Leave

        ' Verifica se o campo foi preenchido
        If supValidaCampo(txtAgenciaRecebedora) Then

            ' Verifica o preenchimento do campo Número do Empenho
            If supCampoPreenchido(txtNrEmpenho) Then
                ' Verifica o preenchimento do campo Ano do Empenho
                If (locidTipoEmpenho <> enuidTipoEmpenho.enuEmpenhoExtra And locidTipoEmpenho <> enuidTipoEmpenho.enuEmpenhoRestos And locidTipoEmpenho <> enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos) OrElse supCampoPreenchido(mskAnoEmpenho) Then
                    ' Verifica o preenchimento do campo N. Seq. do SubEmpenho
                    If (locidTipoEmpenho <> enuidTipoEmpenho.enuSubempenhoOrcamentario And locidTipoEmpenho <> enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos) OrElse supCampoPreenchido(mskNrSequenciaSubempenho) Then

                        ' Val6 of the bank field counts a blank or "0" as no bank, so typing only
                        ' an agency still triggers the check.
                        If glfTipoDocumentoPagtoSRV.BancoRecebedorEhObrigatorio(fugRetornaValorCombo(cboTipoDocumento), False) OrElse VB6VariantMethods.Val6(mskcdBancoRecebedor) > 0 OrElse txtAgenciaRecebedora.Text <> "" Then
                            If supCampoPreenchido(mskcdBancoRecebedor) Then
                                supCampoPreenchido(txtAgenciaRecebedora)
                            End If
                        End If
                    End If
                End If
            End If


        End If

    End Sub

    ''' <summary>
    ''' Same gate chain as the agency handler, but the payee check requires bank, then agency, then
    ''' account, in that order.
    ''' </summary>
    Private Sub txtContaRecebedora_Leave() Handles txtContaRecebedora.Leave

        ' Verifica se o campo foi preenchido
        If supValidaCampo(txtContaRecebedora) Then

            ' Verifica o preenchimento do campo Número do Empenho
            If supCampoPreenchido(txtNrEmpenho) Then
                ' Verifica o preenchimento do campo Ano do Empenho
                If (locidTipoEmpenho <> enuidTipoEmpenho.enuEmpenhoExtra And locidTipoEmpenho <> enuidTipoEmpenho.enuEmpenhoRestos And locidTipoEmpenho <> enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos) OrElse supCampoPreenchido(mskAnoEmpenho) Then
                    ' Verifica o preenchimento do campo N. Seq. do SubEmpenho
                    If (locidTipoEmpenho <> enuidTipoEmpenho.enuSubempenhoOrcamentario And locidTipoEmpenho <> enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos) OrElse supCampoPreenchido(mskNrSequenciaSubempenho) Then
                        ' The check runs when the document type requires a bank, a bank is given,
                        ' or an account was typed.
                        If glfTipoDocumentoPagtoSRV.BancoRecebedorEhObrigatorio(fugRetornaValorCombo(cboTipoDocumento), False) OrElse VB6VariantMethods.Val6(mskcdBancoRecebedor) > 0 OrElse txtContaRecebedora.Text <> "" Then
                            If supCampoPreenchido(mskcdBancoRecebedor) Then
                                If supCampoPreenchido(txtAgenciaRecebedora) Then
                                    supCampoPreenchido(txtContaRecebedora)
                                End If
                            End If
                        End If

                    End If
                End If
            End If
        End If

    End Sub

End Class
