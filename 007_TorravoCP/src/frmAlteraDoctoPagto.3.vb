' Handles three controls on the payment-document edit form: the lookup button and the enter and
' leave events of the commitment year field, plus the lookup button of the receiving bank. Every
' lookup follows the same protocol: the handler fills shared globals (connection or database name,
' window title, table, fields, column titles and widths, returned field and the SQL text), then
' calls sugConsultaTabela, which leaves the user's choice in glbItemSelect to be copied into the
' form and cleared. Leaving the year field confirms that the commitment exists and picks one
' payment movement. If several exist, the user chooses one. The chosen sequence goes into
' locnrSequenciaPagto before CarregaDados runs.
Imports Torravo.CP.modRotinas
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modFuncoesGerais
Imports Torravo.CP.modAcessoSistema
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmAlteraDoctoPagto
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Opens a list of paid commitments for the current type so the user can pick an issue year.
    ''' The SQL is built in two blocks: the first If sets the window metadata, and for
    ''' SubempenhoRestos also its SQL, while the second If builds the SQL for the other two types.
    ''' </summary>
    Private Sub mskAnoEmpenho_ButtonClick() Handles mskAnoEmpenho.ButtonClick

        ' Nothing happens unless supCampoPreenchido accepts the commitment number field.
        If supCampoPreenchido(txtNrEmpenho) Then

            ' Places the lookup window next to the year field by adding the form's own Top/Left
            ' and fixed offsets to the control's coordinates.
            glbTopCalendario = mskAnoEmpenho.Top + Top + 1260

            glbLeftCalendario = mskAnoEmpenho.Left + mskAnoEmpenho.Width + Left + 270

            ' When the computed left position passes the screen value, it is pulled back by a
            ' fixed amount so the window stays on screen.
            If glbLeftCalendario > Screen6.Height Then
                glbLeftCalendario = glbLeftCalendario - 2655
            End If

            ' Platform 1 opens the movement database by name, and other platforms use the ODBC
            ' connect string. Exactly one of the two globals is filled and the other blanked.
            If glbPlataforma <> 1 Then
                glbConnect = glbDatabaseMvtoODBC.Connect
                glbNomeDatabase = ""
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseMvto
            End If

            ' The type stored in locidTipoEmpenho chooses the title and table. All three branches
            ' return dtAnoEmissao as the selected value.
            If locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                glbTituloConsulta = "Empenhos de Restos com Subempenhos Pagos"
                glbNomeTabela = "Subempenho"
                glbCampo = "@dtAnoEmissao nrEmpenho dtEmissaoEmpenho"
                glbNomeColunas = "[Ano] [Empenho] [Data Emissão]"
                glbTamanhoColunas = "5 9 12"
                glbRetorno = "dtAnoEmissao"

                ' Lists subcommitments that have payment movements. The correlated subquery takes
                ' the issue date from the matching Empenho row (same UG, year and number).
                ' DISTINCT collapses several payments of one commitment into a single year/number
                ' row.
                glbSQL = "SELECT distinct Subempenho.dtAnoEmissao, Subempenho.nrEmpenho, (SELECT dtEmissaoEmpenho FROM Empenho"
                glbSQL = glbSQL & " WHERE Subempenho.cdUnidadegestora = Empenho.cdUnidadegestora"
                glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = Empenho.dtAnoEmissao"
                glbSQL = glbSQL & " AND Subempenho.nrEmpenho = Empenho.nrEmpenho) as dtEmissaoEmpenho"
                glbSQL = glbSQL & " FROM Subempenho, Movimento"
                glbSQL = glbSQL & " WHERE Subempenho.cdUnidadegestora = Movimento.cdUnidadegestora"
                glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = Movimento.dtAnoEmissao"
                glbSQL = glbSQL & " AND Subempenho.nrEmpenho = Movimento.nrEmpenho"
                glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = Movimento.nrSequenciaSubempenho"
                glbSQL = glbSQL & " AND Movimento.idEmpenho = 1"
                glbSQL = glbSQL & " AND Subempenho.cdUnidadegestora = " & Val(mskcdUG.Text)
                ' Only years before the movement year are listed, e.g. a movement date in 2024
                ' keeps 2023 and earlier.
                glbSQL = glbSQL & " And Subempenho.dtAnoEmissao < " & Year(glbDtMovimento)
                If Trim(txtNrEmpenho.Text) <> "" Then
                    ' Single quotes are doubled so a typed number like A'1 becomes the literal
                    ' 'A''1' instead of ending the string.
                    glbSQL = glbSQL & " AND Subempenho.nrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "'"
                End If
                glbSQL = glbSQL & " AND cdTipoMovimento = 453 AND cdHistoricoSistema <> 455"
                glbSQL = glbSQL & " ORDER BY Subempenho.dtAnoEmissao, Subempenho.nrEmpenho"
            ElseIf locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Then
                glbTituloConsulta = "Documentos Extras Pagos"
                glbNomeTabela = "EmpenhoExtra"

                glbCampo = "@dtAnoEmissao nrEmpenho dtEmissaoEmpenho"
                glbNomeColunas = "[Ano] [Empenho] [Data Emissão]"
                glbTamanhoColunas = "5 9 12"
                glbRetorno = "dtAnoEmissao"
            Else
                glbTituloConsulta = "Empenhos Pagos"
                glbNomeTabela = "Empenho"

                glbCampo = "@dtAnoEmissao nrEmpenho dtEmissaoEmpenho"
                glbNomeColunas = "[Ano] [Empenho] [Data Emissão]"
                glbTamanhoColunas = "5 9 12"
                glbRetorno = "dtAnoEmissao"
            End If

            ' The SubempenhoRestos SQL built above survives because the ElseIf below excludes that
            ' type.
            If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Then
                glbSQL = "SELECT distinct EmpenhoExtra.dtAnoEmissao, EmpenhoExtra.nrEmpenho, dtEmissaoEmpenho FROM EmpenhoExtra, Movimento"
                glbSQL = glbSQL & " WHERE EmpenhoExtra.cdUnidadegestora = Movimento.cdUnidadegestora"
                glbSQL = glbSQL & " AND EmpenhoExtra.dtAnoEmissao = Movimento.dtAnoEmissao"
                glbSQL = glbSQL & " AND EmpenhoExtra.nrEmpenho = Movimento.nrEmpenho"
                glbSQL = glbSQL & " AND Movimento.nrSequenciaSubempenho = 0"
                ' Extras are matched with idEmpenho 2 and regular commitments with 1. The Leave
                ' handler uses the same flag when it reads Movimento.
                glbSQL = glbSQL & " AND Movimento.idEmpenho = 2"
                glbSQL = glbSQL & " AND EmpenhoExtra.cdUnidadegestora = " & Val(mskcdUG.Text)
                ' The year limit used for regular commitments is not applied here. This matches
                ' the Leave check, which lets extra documents keep the current year.
                If Trim(txtNrEmpenho.Text) <> "" Then
                    glbSQL = glbSQL & " AND EmpenhoExtra.nrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "'"
                End If
                glbSQL = glbSQL & " AND cdTipoMovimento = 453 AND cdHistoricoSistema <> 455"
                glbSQL = glbSQL & " ORDER BY EmpenhoExtra.dtAnoEmissao, EmpenhoExtra.nrEmpenho"
            ElseIf locidTipoEmpenho <> enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                glbSQL = "SELECT distinct Empenho.dtAnoEmissao, Empenho.nrEmpenho, dtEmissaoEmpenho FROM Empenho, Movimento"
                glbSQL = glbSQL & " WHERE Empenho.cdUnidadegestora = Movimento.cdUnidadegestora"
                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = Movimento.dtAnoEmissao"
                glbSQL = glbSQL & " AND Empenho.nrEmpenho = Movimento.nrEmpenho"
                glbSQL = glbSQL & " AND Movimento.nrSequenciaSubempenho = 0"
                glbSQL = glbSQL & " AND Movimento.idEmpenho = 1"
                glbSQL = glbSQL & " AND Empenho.cdUnidadegestora = " & Val(mskcdUG.Text)
                If Trim(txtNrEmpenho.Text) <> "" Then
                    glbSQL = glbSQL & " AND Empenho.nrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "'"
                End If
                glbSQL = glbSQL & " AND cdTipoMovimento = 453 AND cdHistoricoSistema <> 455"
                glbSQL = glbSQL & " And Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
                glbSQL = glbSQL & " ORDER BY Empenho.dtAnoEmissao, Empenho.nrEmpenho"
            End If

            ' sugConsultaTabela reads all the globals set above, so they must be assigned before
            ' this call.
            Call sugConsultaTabela(glbSQL)

            ' glbItemSelect holds the returned dtAnoEmissao. It is reset to Null6 so a later
            ' lookup does not see this choice, and the TAB key moves focus on, which fires the
            ' Leave validation.
            If glbItemSelect <> "" Then
                mskAnoEmpenho.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills a default year only when the field is empty, so a typed year is never overwritten.
    ''' </summary>
    Private Sub mskAnoEmpenho_Enter() Handles mskAnoEmpenho.Enter

        If mskAnoEmpenho.Text = "" Then
            ' Both restos types default to the previous year, e.g. movement date in 2024 gives
            ' 2023. Every other type gets 2024.
            If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoRestos Or locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                mskAnoEmpenho.Text = Year(glbDtMovimento) - 1
            Else
                mskAnoEmpenho.Text = Year(glbDtMovimento)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs a chain of checks. Each failure shows a message and returns focus to the year field,
    ''' and success ends in CarregaDados with a chosen payment sequence.
    ''' </summary>
    Private Sub mskAnoEmpenho_Leave() Handles mskAnoEmpenho.Leave

        Dim snpConsulta As DAORecordset

        If supValidaCampo(mskAnoEmpenho) Then

            If supCampoPreenchido(txtNrEmpenho) Then
                If supCampoPreenchido(mskAnoEmpenho) Then

                    ' Except for extra documents, the year must be earlier than the movement year.
                    ' With a 2024 movement, typing 2024 is rejected and the field is reset to
                    ' 2023.
                    If locidTipoEmpenho <> enuidTipoEmpenho.enuEmpenhoExtra AndAlso mskAnoEmpenho.Text >= Year(glbDtMovimento) Then
                        Call supSMsgBox("Ano Inválido!", vbInformation)
                        mskAnoEmpenho.Text = Year(glbDtMovimento) - 1
                        Call supVoltaCampo(mskAnoEmpenho)
                        Exit Sub
                    End If

                    ' Confirms the commitment exists in EmpenhoExtra or Empenho for the typed UG,
                    ' year and number before any payments are read.
                    If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Then
                        glbSQL = "Select cdUnidadeGestora From EmpenhoExtra "
                        glbSQL = glbSQL & "Where cdUnidadeGestora = " & Val(mskcdUG.Text) & " And dtAnoEmissao = " & Val(mskAnoEmpenho.Text) & " And nrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "'"
                    Else
                        glbSQL = "Select cdUnidadeGestora From Empenho "
                        glbSQL = glbSQL & "Where cdUnidadeGestora = " & Val(mskcdUG.Text) & " And dtAnoEmissao = " & Val(mskAnoEmpenho.Text) & " And nrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "'"
                    End If

                    ' The code only goes on when supCreateRecordset returns -1. Otherwise the
                    ' handler ends silently.
                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ID_SNAPSHOT, glbPlataforma, snpConsulta) = -1 Then
                        If snpConsulta.EOF Then
                            Call supSMsgBox("M1703 - Empenho não Cadastrado!", vbExclamation)
                            snpConsulta.Close()
                            Call supVoltaCampo(mskAnoEmpenho)
                            Exit Sub
                        End If

                        snpConsulta.Close()

                        ' Only extra and restos commitments get as far as loading payments. Other
                        ' types stop after the existence check.
                        If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Or locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoRestos Then
                            glbSQL = "SELECT nrSequencia, cdContrapartida, dtMovimento, vlMovimento"
                            glbSQL = glbSQL & " FROM Movimento"
                            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                            If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Then
                                glbSQL = glbSQL & " AND idEmpenho = 2"
                            Else
                                glbSQL = glbSQL & " AND idEmpenho = 1"
                            End If
                            If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Or locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoRestos Then
                                glbSQL = glbSQL & " AND cdTipoMovimento = 453"
                            Else
                                glbSQL = glbSQL & " AND cdTipoMovimento = 445"
                            End If
                            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
                            ' Here the number is wrapped in double-quote characters, and
                            ' supDuplicaAspas escapes the typed text.
                            glbSQL = glbSQL & " AND nrEmpenho = " & Chr(34) & supDuplicaAspas(txtNrEmpenho.Text) & Chr(34)
                            glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"
                            glbSQL = glbSQL & " AND cdHistoricoSistema <> 455"
                            glbSQL = glbSQL & " ORDER BY dtMovimento"

                            ' snpMovtoEmpenho is a form-level recordset, not a local. Each exit
                            ' path below closes it before leaving.
                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ID_SNAPSHOT, glbPlataforma, snpMovtoEmpenho) = -1 Then
                                ' No payment rows means there is nothing to edit, so the whole
                                ' form is cleared with supLimpaForm.
                                If snpMovtoEmpenho.EOF Then
                                    snpMovtoEmpenho.Close()
                                    Call supSMsgBox("M1714 - Não há pagamento para este empenho.", vbInformation)
                                    Call supLimpaForm(Me)
                                    Exit Sub
                                End If

                                ' With more than one payment, the user picks one from a lookup.
                                ' With exactly one, its sequence is taken directly from the
                                ' current row.
                                If snpMovtoEmpenho.RecordCount > 1 Then
                                    If glbPlataforma <> 1 Then
                                        glbNomeDatabase = ""
                                        glbConnect = glbDatabaseMvtoODBC.Connect
                                    Else
                                        glbConnect = ""
                                        glbNomeDatabase = glbNomeDataBaseMvto
                                    End If

                                    ' The title shows number and year, e.g. "Pagamentos do Empenho
                                    ' 123/2023".
                                    glbTituloConsulta = "Pagamentos do Empenho " & txtNrEmpenho.Text & "/" & Val(mskAnoEmpenho.Text)
                                    glbNomeTabela = "Movimento"

                                    glbCampo = "nrSequencia @dtMovimento cdContrapartida vlMovimento"
                                    glbRetorno = "nrSequencia"
                                    glbNomeColunas = "[Seqüência] [Data] [Conta] [Valor]"
                                    glbTamanhoColunas = "12 12 10 20"

                                    ' Rebuilds the same filter as the query above so the lookup
                                    ' lists exactly the payments just found.
                                    glbSQL = "SELECT nrSequencia, cdContrapartida, dtMovimento, vlMovimento"
                                    glbSQL = glbSQL & " FROM Movimento"
                                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                                    If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Then
                                        glbSQL = glbSQL & " AND idEmpenho = 2"
                                    Else
                                        glbSQL = glbSQL & " AND idEmpenho = 1"
                                    End If
                                    If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Or locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoRestos Then
                                        glbSQL = glbSQL & " AND cdTipoMovimento = 453"
                                    Else
                                        glbSQL = glbSQL & " AND cdTipoMovimento = 445"
                                    End If
                                    glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
                                    glbSQL = glbSQL & " AND nrEmpenho = " & Chr(34) & supDuplicaAspas(txtNrEmpenho.Text) & Chr(34)
                                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"
                                    glbSQL = glbSQL & " AND cdHistoricoSistema <> 455"
                                    glbSQL = glbSQL & " ORDER BY dtMovimento"

                                    Call sugConsultaTabela(glbSQL)

                                    ' After the lookup, glbNomeDatabase is pointed at an MDB file
                                    ' in glbCaminhoDiretorio chosen by SISTEMA_ENTRADA. Any other
                                    ' value leaves it as the lookup set it.
                                    If SISTEMA_ENTRADA = "CPcetil" Then
                                        glbNomeDatabase = glbCaminhoDiretorio & "\" & "CPC.MDB"
                                    ElseIf SISTEMA_ENTRADA = "STcetil" Then
                                        glbNomeDatabase = glbCaminhoDiretorio & "\" & "CPT.MDB"
                                    ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                                        glbNomeDatabase = glbCaminhoDiretorio & "\" & "CPO.MDB"
                                    End If

                                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                                    ' glbRetorno is nrSequencia here, so the selection is the
                                    ' payment sequence. An empty selection cancels and reopens the
                                    ' year field.
                                    If glbItemSelect <> "" Then
                                        locnrSequenciaPagto = glbItemSelect
                                    Else
                                        snpMovtoEmpenho.Close()
                                        Call supSMsgBox("M1298 - Não foi selecionada nenhuma seqüência de Pagamento!", vbInformation)
                                        mskAnoEmpenho.Enabled = True
                                        Call supVoltaCampo(mskAnoEmpenho)
                                        Exit Sub
                                    End If
                                Else
                                    locnrSequenciaPagto = snpMovtoEmpenho("nrSequencia").Value
                                End If

                                ' Closed before CarregaDados, which is reached only once
                                ' locnrSequenciaPagto has been set.
                                snpMovtoEmpenho.Close()

                                Call CarregaDados()

                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the receiving bank, agency and account for the creditor.
    ''' </summary>
    Private Sub mskcdBancoRecebedor_ButtonClick() Handles mskcdBancoRecebedor.ButtonClick

        ' locBotaoClick works as a one-shot switch: when set, this click does nothing except clear
        ' it.
        If locBotaoClick Then
            locBotaoClick = False
        Else
            ' This lookup reads the CP database, not the movement database used by the year
            ' lookup.
            If glbPlataforma <> 1 Then
                glbConnect = glbDataBaseCPODBC.Connect
                glbNomeDatabase = ""
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseCP
            End If

            Dim locDgContaCorrente As String = ""
            Dim locCdContaCorrente As Object = Nothing
            Dim locCdAgencia As Integer
            Dim locDgAgencia As String = ""

            ' When locCredorSemBanco is set, a plain bank lookup via funConsultaBanco replaces the
            ' creditor-account list. The TAB is sent only when a bank came back.
            If locCredorSemBanco Then 'Credor Único e sem Banco
                mskcdBancoRecebedor.Text = funConsultaBanco()
                If mskcdBancoRecebedor.Text <> "" Then
                    SendKeys("{TAB}", False)
                End If
            Else
                glbTituloConsulta = "Conta Corrente Credor"
                glbNomeTabela = "ContaCorrenteFornecedor"

                glbCampo = "@cdBanco cdAgencia dgAgencia {str(cdContaCorrente)} dgContaCorrente"
                ' Five bracketed return fields. The supRetiraRetorno calls below read them back in
                ' this same order, so the two lists must stay aligned.
                glbRetorno = "[cdBanco] [cdAgencia] [dgAgencia] [cdContaCorrente] [dgContaCorrente]"

                glbSQL = "Select cdBanco, cdAgencia, dgAgencia, cdContaCorrente, dgContaCorrente From ContaCorrenteFornecedor "
                glbSQL = glbSQL & "Where cdFornecedor = " & loccdCredor

                ' Institution type 1 filters accounts by glbCdUgCriacao, while other types use the
                ' UG typed on the form.
                If glbTipoInstituicao = 1 Then
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbCdUgCriacao
                Else
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                End If

                glbNomeColunas = "[Banco] [Agência] [Dg] [Conta] [Dg]"
                glbTamanhoColunas = "7 7 2 18 2"

                Call sugConsultaTabela(glbSQL)

                If glbItemSelect <> "" Then
                    ' Each supRetiraRetorno call consumes the next returned value: bank, agency,
                    ' agency digit, account, account digit.
                    mskcdBancoRecebedor.Text = supRetiraRetorno()
                    locCdAgencia = supRetiraRetorno()
                    locDgAgencia = supRetiraRetorno()
                    locCdContaCorrente = supRetiraRetorno()
                    locDgContaCorrente = supRetiraRetorno()

                    ' A check digit is appended with a hyphen only when present: agency 1234 with
                    ' digit 5 shows "1234-5", and with a blank digit shows "1234". The account
                    ' follows the same rule below.
                    If Trim(locDgAgencia) = "" Then
                        txtAgenciaRecebedora.Text = locCdAgencia
                    Else
                        txtAgenciaRecebedora.Text = locCdAgencia & "-" & locDgAgencia
                    End If

                    If Trim(locDgContaCorrente) = "" Then
                        txtContaRecebedora.Text = locCdContaCorrente
                    Else
                        txtContaRecebedora.Text = locCdContaCorrente & "-" & locDgContaCorrente
                    End If

                    ' Once an account is chosen, the three bank fields are locked so they stay
                    ' consistent with each other, and the TAB key moves focus past them.
                    glbItemSelect = VB6VariantMethods.Null6
                    mskcdBancoRecebedor.Enabled = False
                    txtAgenciaRecebedora.Enabled = False
                    txtContaRecebedora.Enabled = False
                    SendKeys("{TAB}", False)
                End If
            End If
        End If

    End Sub

End Class
