' Handles enter, leave and lookup-button events for the receiving bank, payment document number,
' managing unit and subempenho sequence fields of this form. The bank handlers read the creditor's
' rows from ContaCorrenteFornecedor, filtered by managing unit, and write agency and account as
' "number" or "number-digit". The unit handlers narrow choices by glbPermissaoUG and
' glbTipoInstituicao. Queries are built in the shared glbSQL, and lookups pass data through shared
' globals, so each lookup sets glbCampo, glbRetorno and the others just before its call, then
' resets glbItemSelect after reading it.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmAlteraDoctoPagto
    Inherits SUControls.SUForm

    ''' <summary>
    ''' On entering an empty bank field, fills bank, agency and account from the creditor's
    ''' registered accounts when the chosen document type requires a receiving bank. One row fills
    ''' the fields directly, several rows open a pick list, and no rows leave locCredorSemBanco
    ''' True.
    ''' </summary>
    Private Sub mskcdBancoRecebedor_Enter() Handles mskcdBancoRecebedor.Enter
        Dim locBanco As Object = Nothing
        Dim locCCorrente As String = ""
        Dim locAgencia As Integer
        Dim locDgAgencia As String = ""

        ' The check runs only while the field is blank, so a bank already typed or filled earlier
        ' is never overwritten on re-entry.
        If Trim(mskcdBancoRecebedor.Text) = "" AndAlso glfTipoDocumentoPagtoSRV.BancoRecebedorEhObrigatorio(fugRetornaValorCombo(cboTipoDocumento), False) Then
            locCredorSemBanco = True
            glbSQL = "Select * From ContaCorrenteFornecedor Where cdFornecedor = " & CStr(loccdCredor)
            ' Institution type 1 filters by the creation unit glbCdUgCriacao; any other type uses
            ' the unit typed in mskcdUG, where Val turns an empty field into 0.
            If glbTipoInstituicao = 1 Then
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbCdUgCriacao
            Else
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            End If

            ' Not of the result equals zero only when the call returned True (-1), so the block
            ' runs only after the recordset opens.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ADOpenDynamic, glbPlataforma, snpCtaCorrenteFornecedor)) = 0 Then
                If Not snpCtaCorrenteFornecedor.EOF Then
                    locCredorSemBanco = False
                    If snpCtaCorrenteFornecedor.RecordCount > 1 Then
                        locBotaoClick = True
                        If glbPlataforma <> Plataforma.Access Then
                            glbConnect = glbDataBaseCPODBC.Connect()
                            glbNomeDatabase = ""
                        Else
                            glbConnect = ""
                            glbNomeDatabase = glbNomeDataBaseCP
                        End If
                        If locCredorSemBanco Then
                            mskcdBancoRecebedor.Text = funConsultaBanco()
                            If mskcdBancoRecebedor.Text = "" Then Exit Sub
                            SendKeys("{TAB}", False)
                            Exit Sub
                        Else
                            'CHAMA A CONSULTA NA TABELA DE FORNECEDOR CONTA CORRENTE
                            glbTituloConsulta = "Conta Corrente Credor"
                            glbNomeTabela = "ContaCorrenteFornecedor"
                            glbCampo = "@cdBanco cdAgencia dgAgencia {str(cdContaCorrente)} dgContaCorrente"
                            glbRetorno = "[cdBanco] [cdAgencia] [dgAgencia] [cdContaCorrente] [dgContaCorrente]"
                            glbSQL = "Select cdBanco, cdAgencia, dgAgencia, cdContaCorrente, dgContaCorrente From ContaCorrenteFornecedor "
                            glbSQL = glbSQL & "Where cdFornecedor = " & CStr(loccdCredor)
                            If glbTipoInstituicao = 1 Then
                                glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbCdUgCriacao
                            Else
                                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                            End If
                            glbNomeColunas = "[Banco] [Agência] [Dg] [Conta] [Dg]"
                            glbTamanhoColunas = "7 7 2 18 2"
                            sugConsultaTabela(glbSQL)
                            If glbItemSelect <> "" Then
                                ' These reads must follow glbRetorno's order: bank, agency, agency
                                ' digit, account, account digit. Here locBanco ends up holding the
                                ' account number and locCCorrente its digit.
                                mskcdBancoRecebedor.Text = supRetiraRetorno()
                                locAgencia = supRetiraRetorno()
                                locDgAgencia = supRetiraRetorno()
                                locBanco = supRetiraRetorno()
                                locCCorrente = supRetiraRetorno()
                                ' A blank digit leaves the bare number; otherwise a hyphen joins
                                ' them, e.g. agency 1234 with digit 5 becomes "1234-5".
                                If Trim(locDgAgencia) = "" Then
                                    txtAgenciaRecebedora.Text = locAgencia
                                Else
                                    txtAgenciaRecebedora.Text = locAgencia & "-" & locDgAgencia
                                End If
                                If Trim(locCCorrente) = "" Then
                                    txtContaRecebedora.Text = locBanco
                                Else
                                    txtContaRecebedora.Text = locBanco & "-" & locCCorrente
                                End If
                                ' Clearing the selection stops a later lookup from reading this
                                ' pick as its own.
                                glbItemSelect = VB6VariantMethods.Null6
                                mskcdBancoRecebedor.Enabled = False
                                txtAgenciaRecebedora.Enabled = False
                                txtContaRecebedora.Enabled = False
                                SendKeys("{TAB}", False)
                            End If
                            Exit Sub
                        End If
                    Else
                        ' Exactly one account row: copy it straight into the three fields, using
                        ' the same number-digit joining as the pick list.
                        mskcdBancoRecebedor.Text = CStr(snpCtaCorrenteFornecedor("cdBanco").Value)
                        If Trim(CStr(snpCtaCorrenteFornecedor("dgAgencia").Value)) = "" Then
                            txtAgenciaRecebedora.Text = CStr(snpCtaCorrenteFornecedor("cdAgencia").Value)
                        Else
                            txtAgenciaRecebedora.Text = snpCtaCorrenteFornecedor("cdAgencia").Value & "-" & snpCtaCorrenteFornecedor("dgAgencia").Value
                        End If
                        If Trim(CStr(snpCtaCorrenteFornecedor("dgContaCorrente").Value)) = "" Then
                            txtContaRecebedora.Text = CStr(snpCtaCorrenteFornecedor("cdContaCorrente").Value)
                        Else
                            txtContaRecebedora.Text = snpCtaCorrenteFornecedor("cdContaCorrente").Value & "-" & snpCtaCorrenteFornecedor("dgContaCorrente").Value
                        End If
                    End If
                End If
                snpCtaCorrenteFornecedor.Close()
                ' Once a bank is set, the three fields are locked so the creditor's registered
                ' account cannot be edited, and focus moves on.
                If Trim(mskcdBancoRecebedor.Text) <> "" Then
                    mskcdBancoRecebedor.Enabled = False
                    txtAgenciaRecebedora.Enabled = False
                    txtContaRecebedora.Enabled = False
                    SendKeys("{TAB}", False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' On leaving the bank field, requires the empenho data, checks that the bank exists, then
    ''' looks for that bank among the creditor's accounts. The first matching row fills agency and
    ''' account; if rows exist but none match, it opens the bank lookup instead.
    ''' </summary>
    Private Sub mskcdBancoRecebedor_Leave() Handles mskcdBancoRecebedor.Leave

        Dim locContaCorrente As Boolean

        If supValidaCampo(mskcdBancoRecebedor) Then
            If supCampoPreenchido(txtNrEmpenho) Then
                ' Extra, restos and subempenho-restos empenhos also need a year; orçamentário and
                ' restos subempenhos also need a sequence. A missing value stops validation here.
                If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Or locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoRestos Or locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                    If supCampoPreenchido(mskAnoEmpenho) = False Then Exit Sub
                End If
                If locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                    If supCampoPreenchido(mskNrSequenciaSubempenho) = False Then Exit Sub
                End If
                If glfTipoDocumentoPagtoSRV.BancoRecebedorEhObrigatorio(fugRetornaValorCombo(cboTipoDocumento), False) Then
                    If supCampoPreenchido(mskcdBancoRecebedor) = False Then Exit Sub
                End If
                ' Val of an empty or non-numeric text is 0, so a blank bank skips both the
                ' existence check and the account search.
                If Val(mskcdBancoRecebedor.Text) > 0 Then
                    If funProcuraBanco(Val(mskcdBancoRecebedor.Text)) = "" Then
                        supSMsgBox("Banco não cadastrado!", vbInformation)
                        supVoltaCampo(mskcdBancoRecebedor)
                        Exit Sub
                    End If
                    locContaCorrente = False
                    glbSQL = "Select * From ContaCorrenteFornecedor Where cdFornecedor = " & CStr(loccdCredor)
                    If glbTipoInstituicao = 1 Then
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbCdUgCriacao
                    Else
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                    End If
                    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ADOpenDynamic, glbPlataforma, snpCtaCorrenteFornecedor)) = 0 Then
                        If Not snpCtaCorrenteFornecedor.EOF Then
                            ' Compares the typed bank numerically, so "001" matches a stored 1;
                            ' the text is then rewritten from the row's value.
                            Do While Not snpCtaCorrenteFornecedor.EOF
                                If Val(mskcdBancoRecebedor.Text) = snpCtaCorrenteFornecedor("cdBanco").Value Then
                                    locContaCorrente = True
                                    mskcdBancoRecebedor.Text = CStr(snpCtaCorrenteFornecedor("cdBanco").Value)
                                    If Trim(CStr(snpCtaCorrenteFornecedor("dgAgencia").Value)) = "" Then
                                        txtAgenciaRecebedora.Text = CStr(snpCtaCorrenteFornecedor("cdAgencia").Value)
                                    Else
                                        txtAgenciaRecebedora.Text = snpCtaCorrenteFornecedor("cdAgencia").Value & "-" & snpCtaCorrenteFornecedor("dgAgencia").Value
                                    End If
                                    If Trim(CStr(snpCtaCorrenteFornecedor("dgContaCorrente").Value)) = "" Then
                                        txtContaRecebedora.Text = CStr(snpCtaCorrenteFornecedor("cdContaCorrente").Value)
                                    Else
                                        txtContaRecebedora.Text = snpCtaCorrenteFornecedor("cdContaCorrente").Value & "-" & snpCtaCorrenteFornecedor("dgContaCorrente").Value
                                    End If
                                    Exit Do
                                End If
                                snpCtaCorrenteFornecedor.MoveNext()
                            Loop
                            ' Rows exist but none match the typed bank, so the recordset is closed
                            ' before mskcdBancoRecebedor_ButtonClick runs. A creditor with no rows
                            ' at all keeps the typed bank and leaves agency and account as they
                            ' were.
                            If locContaCorrente = False Then
                                snpCtaCorrenteFornecedor.Close()
                                mskcdBancoRecebedor_ButtonClick()
                                Exit Sub
                            End If
                        End If
                        snpCtaCorrenteFornecedor.Close()
                    Else
                        Exit Sub
                    End If
                End If
                mskcdBancoRecebedor.Text = mskcdBancoRecebedor.Text
            End If
        End If


    End Sub

    ''' <summary>
    ''' Validates the payment document number on leave, applying the same empenho, year and sequence
    ''' requirements as the bank field before checking the value's size.
    ''' </summary>
    Private Sub msknrDoctoPagto_Leave() Handles msknrDoctoPagto.Leave

        If supValidaCampo(msknrDoctoPagto) AndAlso supCampoPreenchido(txtNrEmpenho) Then

            If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Or locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoRestos Or
                locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                If supCampoPreenchido(mskAnoEmpenho) = False Then Exit Sub
            End If
            If locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                If supCampoPreenchido(mskNrSequenciaSubempenho) = False Then Exit Sub
            End If

            If supCampoPreenchido(msknrDoctoPagto) Then
                msknrDoctoPagto.Text = msknrDoctoPagto.Text
                ' Val reads the leading digits, so "922337203685478" goes over the limit, triggers
                ' the message and returns focus to the field.
                If Val(msknrDoctoPagto.Text) > 922337203685477 Then
                    supSMsgBox("Este campo não comporta um valor superior a 922.337.203.685.477 entre em contato com o fornecedor!", vbInformation)
                    supVoltaCampo(msknrDoctoPagto)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the managing-unit lookup. A glbPermissaoUG of 9999 allows every unit below 9998; any
    ''' other value limits the list to that single unit.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        If glbPermissaoUG = 9999 Then
            If glbTipoInstituicao = 1 Then
                ' For institution type 1, only nonzero units with idFormaContabilizacao = 1 are
                ' offered, plus unit 0.
                glbWhere = "(cdUnidadeGestora < 9998 And cdUnidadeGestora <> 0 And idFormaContabilizacao = 1) or cdUnidadeGestora = 0 "
            Else
                glbWhere = "cdUnidadeGestora < 9998"
            End If
        Else
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        End If

        funConsultaTabela("UnidadeGestora", True)
        mskcdUG.Enabled = True
        ' The field is cleared before the result is checked, so cancelling the lookup leaves it
        ' empty.
        mskcdUG.Text = ""
        If glbItemSelect <> "" Then
            mskcdUG.Text = CStr(glbItemSelect)
            ' Pads the choice to four digits, e.g. 12 becomes "0012".
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Validates the managing unit on leave. It runs these checks in order: default, range,
    ''' existence, accounting form for institution type 1, and user permission. Each failure shows a
    ''' message and returns focus.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Dim snpMvto As DAORecordset
        If supValidaCampo(mskcdUG) = True Then
            ' A blank field falls back to the creation unit before being padded to four digits.
            If Trim(mskcdUG.Text) = "" Then mskcdUG.Text = glbCdUgCriacao
            mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
            ' Any code above 9000 is rejected before the database is queried, e.g. 9001.
            If Val(mskcdUG.Text) > 9000 Then
                supSMsgBox("M1200 - Unidade gestora inválida!", vbExclamation)
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
            glbSQL = "SELECT * FROM UnidadeGestora"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ADOpenDynamic, glbPlataforma, snpMvto)) = 0 Then
                If snpMvto.EOF Then
                    supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation)
                    snpMvto.Close()
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
                ' Shows the unit's name beside the field before the remaining checks run, so a
                ' unit rejected later still shows its description.
                mskcdUG.Description = CStr(snpMvto("dsUnidadeGestora").Value)
                If glbTipoInstituicao = 1 And snpMvto("idFormaContabilizacao").Value <> 1 Then
                    supSMsgBox("M1204 - Unidade Gestora com processamento descentralizado ou autônomo, não poderá ser usada!", vbInformation)
                    snpMvto.Close()
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
                snpMvto.Close()
                ' A user limited to one unit may keep only that unit; 9999 means no restriction.
                If glbPermissaoUG <> 9999 Then
                    If Val(mskcdUG.Text) <> glbPermissaoUG Then
                        supSMsgBox("M1205 - Unidade Gestora não Autorizada para este Usuário!", vbExclamation)
                        supVoltaCampo(mskcdUG)
                    End If
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Opens a list of paid subempenhos for the typed empenho and puts the chosen sequence number
    ''' into mskNrSequenciaSubempenho.
    ''' </summary>
    Private Sub mskNrSequenciaSubempenho_ButtonClick() Handles mskNrSequenciaSubempenho.ButtonClick


        ' Only subempenho-restos needs the year here. For orçamentário, the year is not checked,
        ' and an empty year reaches the filter as 0.
        If supCampoPreenchido(txtNrEmpenho) = False Then Exit Sub
        If locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
            If supCampoPreenchido(mskAnoEmpenho) = False Then Exit Sub
        End If
        ' The connection globals point at the movement database, ODBC connect string or Access
        ' file name, before the lookup below runs.
        If glbPlataforma <> Plataforma.Access Then
            glbConnect = glbDatabaseMvtoODBC.Connect()
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If
        glbTituloConsulta = "Subempenhos Pagos"
        glbNomeTabela = "Subempenho"
        glbCampo = "@nrEmpenho nrSequenciaSubempenho dtEmissaoSubempenho"
        glbNomeColunas = "[Empenho] [Subempenho] [Data Emissão]"
        glbTamanhoColunas = "9 12 12"
        glbRetorno = "nrSequenciaSubempenho"

        ' DISTINCT collapses the several Movimento rows that one subempenho can join to, so each
        ' sequence appears once.
        glbSQL = "SELECT distinct Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho, dtEmissaoSubempenho FROM Subempenho, Movimento"
        glbSQL = glbSQL & " WHERE Subempenho.cdUnidadegestora = Movimento.cdUnidadegestora"
        glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = Movimento.dtAnoEmissao"
        glbSQL = glbSQL & " AND Subempenho.nrEmpenho = Movimento.nrEmpenho"
        glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = Movimento.nrSequenciaSubempenho"
        glbSQL = glbSQL & " AND Movimento.idEmpenho = 1"
        glbSQL += " AND Subempenho.cdUnidadegestora = " & Val(mskcdUG.Text) & " And Subempenho.dtAnoEmissao = " & Val(mskAnoEmpenho.Text)
        ' Doubling single quotes keeps the empenho text inside its SQL string literal, e.g. O'X
        ' becomes O''X.
        glbSQL += " AND Subempenho.nrEmpenho = '" & Replace(txtNrEmpenho.Text, "'", "''") & "'"
        ' Orçamentário subempenhos match movement type 445 and all other types match 453. Both
        ' exclude system history 455.
        If locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Then
            glbSQL += " AND cdTipoMovimento = 445 AND cdHistoricoSistema <> 455"
        Else
            glbSQL += " AND cdTipoMovimento = 453 AND cdHistoricoSistema <> 455"
        End If
        glbSQL += " ORDER BY Subempenho.nrSequenciaSubempenho"

        sugConsultaTabela(glbSQL)
        If glbItemSelect <> "" Then
            mskNrSequenciaSubempenho.Text = CStr(glbItemSelect)
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

End Class
