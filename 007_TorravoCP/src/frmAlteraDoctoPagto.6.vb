' Handles the document-number field of the payment-document form: its lookup button opens a search
' over paid documents, and leaving the field validates the number and picks the payment sequence.
' Both handlers read the form-level locidTipoEmpenho to choose tables, year filters and movement
' codes. The search is set up by filling shared glb globals (title, table, columns, widths, return
' fields, connection, SQL) before calling sugConsultaTabela. The chosen value comes back through
' glbItemSelect. Choosing a value sends Tab keystrokes, which move focus and so run the Leave
' handler. In the orçamentário case, the Leave handler then ends by setting locnrSequenciaPagto
' and calling CarregaDados.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmAlteraDoctoPagto
    Inherits SUControls.SUForm

    Private Sub txtNrEmpenho_ButtonClick() Handles txtNrEmpenho.ButtonClick

        ' The lookup window is placed next to the button, using the control's Top/Left/Width plus
        ' the form's own position and fixed offsets.
        glbTopCalendario = CType(Me.txtNrEmpenho, VB6UserControl).Top + Me.Top + 1260
        glbLeftCalendario = CType(Me.txtNrEmpenho, VB6UserControl).Left + CType(Me.txtNrEmpenho, VB6UserControl).Width + Me.Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            ' If the computed left edge passes the screen value it is compared with, it is moved
            ' back by a fixed amount.
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        ' When glbPlataforma is 1, the lookup uses the movement database name; otherwise it uses
        ' the ODBC connect string. The unused one of the pair is cleared.
        If glbPlataforma <> 1 Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If

        ' The two subempenho types list from Subempenho. Every other type falls to the Else branch
        ' below, which lists from EmpenhoExtra or Empenho.
        If locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
            glbTituloConsulta = "Empenhos com Subempenhos Pagos"
            glbNomeTabela = "Subempenho"
            If locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Then
                glbCampo = "@nrEmpenho dtEmissaoEmpenho"
                glbNomeColunas = "[Empenho] [Data Emissão]"
                glbTamanhoColunas = "9 12"
                glbRetorno = "nrEmpenho"
            Else
                glbCampo = "@dtAnoEmissao nrEmpenho dtEmissaoEmpenho"
                glbNomeColunas = "[Ano] [Empenho] [Data Emissão]"
                glbTamanhoColunas = "5 9 12"
                glbRetorno = "nrEmpenho dtAnoEmissao"
            End If
            ' A correlated subquery fetches the emission date from the matching Empenho row.
            ' DISTINCT collapses the several Movimento rows one number can have into one line per
            ' year/number.
            glbSQL = "SELECT distinct Subempenho.dtAnoEmissao, Subempenho.nrEmpenho, "
            glbSQL = glbSQL & "(SELECT dtEmissaoEmpenho FROM Empenho"
            glbSQL = glbSQL & " WHERE Subempenho.cdUnidadegestora = Empenho.cdUnidadegestora"
            glbSQL = glbSQL & " And Subempenho.dtAnoEmissao = Empenho.dtAnoEmissao"
            glbSQL = glbSQL & " And Subempenho.nrEmpenho = Empenho.nrEmpenho) as dtEmissaoEmpenho"
            glbSQL = glbSQL & " FROM Subempenho, Movimento"
            glbSQL = glbSQL & " WHERE Subempenho.cdUnidadegestora = Movimento.cdUnidadegestora"
            glbSQL = glbSQL & " And Subempenho.dtAnoEmissao = Movimento.dtAnoEmissao"
            glbSQL = glbSQL & " And Subempenho.nrEmpenho = Movimento.nrEmpenho"
            glbSQL = glbSQL & " And Subempenho.nrSequenciaSubempenho = Movimento.nrSequenciaSubempenho"
            glbSQL = glbSQL & " And Movimento.idEmpenho = 1"
            ' Val turns the UG text into a number, so an empty or non-numeric entry filters on 0.
            glbSQL = glbSQL & " And Subempenho.cdUnidadegestora = " & Val(Me.mskcdUG.Text)
            If locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Then
                ' The orçamentário type lists only the year of glbDtMovimento; the other type
                ' lists only earlier years, using "<".
                glbSQL = glbSQL & " And Subempenho.dtAnoEmissao = " & Year(glbDtMovimento)
            Else
                glbSQL = glbSQL & " And Subempenho.dtAnoEmissao < " & Year(glbDtMovimento)
            End If
            ' Anything already typed narrows the list to that exact number. Single quotes are
            ' doubled so the text stays inside the SQL literal.
            If Trim(Me.txtNrEmpenho.Text) <> "" Then
                glbSQL = glbSQL & " And Subempenho.nrEmpenho = '" & Replace(Me.txtNrEmpenho.Text, "'", "''") & "'"
            End If
            If locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Then
                glbSQL = glbSQL & " AND cdTipoMovimento = 445 AND cdHistoricoSistema <> 455"
            Else
                glbSQL = glbSQL & " AND cdTipoMovimento = 453 AND cdHistoricoSistema <> 455"
            End If
            glbSQL = glbSQL & " ORDER BY Subempenho.dtAnoEmissao, Subempenho.nrEmpenho"

        Else
            If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Then
                glbTituloConsulta = "Documentos Extras Pagos"
                glbNomeTabela = "EmpenhoExtra"
            Else
                glbTituloConsulta = "Empenhos Pagos"
                glbNomeTabela = "Empenho"
            End If
            If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Then
                glbCampo = "@nrEmpenho dtEmissaoEmpenho"
                glbNomeColunas = "[Empenho] [Data Emissão]"
                glbTamanhoColunas = "9 12"
                glbRetorno = "nrEmpenho"
            Else
                glbCampo = "dtAnoEmissao @nrEmpenho dtEmissaoEmpenho"
                glbNomeColunas = "[Ano] [Empenho] [Data Emissão]"
                glbTamanhoColunas = "5 9 12"
                glbRetorno = "nrEmpenho dtAnoEmissao"
            End If
            If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Then
                glbSQL = "SELECT distinct EmpenhoExtra.dtAnoEmissao, EmpenhoExtra.nrEmpenho, dtEmissaoEmpenho FROM EmpenhoExtra, Movimento"
                glbSQL = glbSQL & " WHERE EmpenhoExtra.cdUnidadegestora = Movimento.cdUnidadegestora"
                glbSQL = glbSQL & " AND EmpenhoExtra.dtAnoEmissao = Movimento.dtAnoEmissao"
                glbSQL = glbSQL & " AND EmpenhoExtra.nrEmpenho = Movimento.nrEmpenho"
                ' Only movements with nrSequenciaSubempenho 0 are joined, so movements recorded
                ' against a subempenho are left out of these lists.
                glbSQL = glbSQL & " AND Movimento.nrSequenciaSubempenho = 0"
                glbSQL = glbSQL & " AND Movimento.idEmpenho = 2"
                glbSQL = glbSQL & " AND EmpenhoExtra.cdUnidadegestora = " & Val(Me.mskcdUG.Text)
                If Trim(Me.txtNrEmpenho.Text) <> "" Then
                    glbSQL = glbSQL & " AND EmpenhoExtra.nrEmpenho = '" & Replace(Me.txtNrEmpenho.Text, "'", "''") & "'"
                End If

                glbSQL = glbSQL & " AND cdTipoMovimento = 453 AND cdHistoricoSistema <> 455"
                glbSQL = glbSQL & " ORDER BY EmpenhoExtra.dtAnoEmissao, EmpenhoExtra.nrEmpenho"
            Else
                glbSQL = "SELECT distinct Empenho.dtAnoEmissao, Empenho.nrEmpenho, dtEmissaoEmpenho FROM Empenho, Movimento"
                glbSQL = glbSQL & " WHERE Empenho.cdUnidadegestora = Movimento.cdUnidadegestora"
                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = Movimento.dtAnoEmissao"
                glbSQL = glbSQL & " AND Empenho.nrEmpenho = Movimento.nrEmpenho"
                glbSQL = glbSQL & " AND Movimento.nrSequenciaSubempenho = 0"
                glbSQL = glbSQL & " AND Movimento.idEmpenho = 1"
                glbSQL = glbSQL & " AND Empenho.cdUnidadegestora = " & Val(Me.mskcdUG.Text)
                If Trim(Me.txtNrEmpenho.Text) <> "" Then
                    glbSQL = glbSQL & " AND Empenho.nrEmpenho = '" & Replace(Me.txtNrEmpenho.Text, "'", "''") & "'"
                End If
                ' The year filter follows the same rule as the subempenho branch: equal to the
                ' movement year for the orçamentário type, earlier years otherwise.
                If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoOrcamentario Then
                    glbSQL = glbSQL & " AND cdTipoMovimento = 445 AND cdHistoricoSistema <> 455"
                    glbSQL = glbSQL & " And Empenho.dtAnoEmissao = " & Year(glbDtMovimento)
                Else
                    glbSQL = glbSQL & " AND cdTipoMovimento = 453 AND cdHistoricoSistema <> 455"
                    glbSQL = glbSQL & " And Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
                End If
                glbSQL = glbSQL & " ORDER BY Empenho.dtAnoEmissao, Empenho.nrEmpenho"
            End If
        End If

        ' sugConsultaTabela takes only the SQL as argument; everything else it needs was placed in
        ' the globals above.
        sugConsultaTabela(glbSQL)

        If glbItemSelect <> "" Then
            ' For single-field returns, glbItemSelect is the number itself. One Tab leaves the
            ' field and fires txtNrEmpenho_Leave below.
            If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Then
                Me.txtNrEmpenho.Text = glbItemSelect
                modRotinas.SendKeys("{TAB}", False)
            Else
                ' For the two-field return "nrEmpenho dtAnoEmissao", the number is taken from
                ' supRetiraRetorno and glbItemSelect is written to the year box. Two Tabs move
                ' focus past both fields.
                Me.txtNrEmpenho.Text = supRetiraRetorno()
                Me.mskAnoEmpenho.Text = glbItemSelect
                modRotinas.SendKeys("{TAB}", False)
                modRotinas.SendKeys("{TAB}", False)
            End If
            ' glbItemSelect is reset so that later "<> ''" checks, here and in the Leave handler,
            ' do not react to this selection.
            glbItemSelect = VB6VariantMethods.Null6
        End If


    End Sub

    Private Sub txtNrEmpenho_Leave() Handles txtNrEmpenho.Leave
        Dim snpCodigo As DAORecordset

        ' Nothing is checked when supValidaCampo fails or the field is empty.
        If Not supValidaCampo(Me.txtNrEmpenho) Then Exit Sub
        If Not supCampoPreenchido(Me.txtNrEmpenho) Then Exit Sub

        ' The number is left-padded with zeros to six characters, e.g. "123" becomes "000123", so
        ' it matches stored numbers.
        Me.txtNrEmpenho.Text = VB6Methods.String6(6 - VB6Methods.Len6(Trim(Me.txtNrEmpenho.Text)), "0") & Trim(Me.txtNrEmpenho.Text)

        ' Both orçamentário types must exist in Empenho for the UG and year typed. If none is
        ' found, the user is warned and focus goes back to the number.
        If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Then
            glbSQL = "Select * From Empenho "
            glbSQL = glbSQL & "Where cdUnidadeGestora = " & Val(Me.mskcdUG.Text)
            glbSQL = glbSQL & " And dtAnoEmissao = " & Val(Me.mskAnoEmpenho.Text)
            glbSQL = glbSQL & " And nrEmpenho = '" & Replace(Me.txtNrEmpenho.Text, "'", "''") & "'"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eForwardOnly, glbPlataforma, snpCodigo) Then Exit Sub
            If snpCodigo.EOF Then
                supSMsgBox("M1703 - Empenho não Cadastrado!", 48)
                snpCodigo.Close()
                supVoltaCampo(Me.txtNrEmpenho)
                Exit Sub
            End If
            snpCodigo.Close()
        End If

        ' Only the orçamentário type goes on to look up its payment movements and load data.
        If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoOrcamentario Then
            glbSQL = "SELECT nrSequencia, cdContrapartida, dtMovimento, vlMovimento"
            glbSQL = glbSQL & " FROM Movimento"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(Me.mskcdUG.Text)
            glbSQL = glbSQL & " AND idEmpenho = 1"
            glbSQL = glbSQL & " AND cdTipoMovimento = 445"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(Me.mskAnoEmpenho.Text)
            ' This query delimits the number with Chr(34) and escapes it through supDuplicaAspas,
            ' unlike the single-quoted literals above.
            glbSQL = glbSQL & " AND nrEmpenho = " & Chr(34) & supDuplicaAspas(Me.txtNrEmpenho.Text) & Chr(34)
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"
            glbSQL = glbSQL & " AND cdHistoricoSistema <> 455"
            glbSQL = glbSQL & " ORDER BY dtMovimento"

            ' snpMovtoEmpenho is a form-level recordset. Every path out of this block closes it
            ' before leaving.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eForwardOnly, glbPlataforma, Me.snpMovtoEmpenho) Then Exit Sub
            ' No matching payment movement clears the whole form through supLimpaForm.
            If Me.snpMovtoEmpenho.EOF Then
                Me.snpMovtoEmpenho.Close()
                supSMsgBox("M1714 - Não há pagamento para este empenho.", 64)
                supLimpaForm(Me)
                Exit Sub
            End If

            ' With more than one payment, the user must pick the sequence from a lookup. With
            ' exactly one, its nrSequencia is taken directly.
            If Me.snpMovtoEmpenho.RecordCount > 1 Then

                If glbPlataforma <> 1 Then
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseMvtoODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseMvto
                End If

                glbTituloConsulta = "Pagamentos do Empenho " & Me.txtNrEmpenho.Text & "/" & Val(mskAnoEmpenho.Text)
                glbNomeTabela = "Movimento"
                glbCampo = "nrSequencia @dtMovimento cdContaContabil vlMovimento"
                glbRetorno = "nrSequencia"
                glbNomeColunas = "[Seqüência] [Data] [Conta] [Valor]"
                glbTamanhoColunas = "12 12 10 20"

                ' Same filters as the query above, but it returns cdContaContabil instead of
                ' cdContrapartida, matching the "Conta" column in glbCampo.
                glbSQL = "SELECT nrSequencia, cdContaContabil, dtMovimento, vlMovimento"
                glbSQL = glbSQL & " FROM Movimento"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(Me.mskcdUG.Text)
                glbSQL = glbSQL & " AND idEmpenho = 1"
                glbSQL = glbSQL & " AND cdTipoMovimento = 445"
                glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(Me.mskAnoEmpenho.Text)
                glbSQL = glbSQL & " AND nrEmpenho = " & Chr(34) & supDuplicaAspas(Me.txtNrEmpenho.Text) & Chr(34)
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"
                glbSQL = glbSQL & " AND cdHistoricoSistema <> 455"
                glbSQL = glbSQL & " ORDER BY dtMovimento"

                sugConsultaTabela(glbSQL)

                ' After the lookup, glbNomeDatabase is pointed at a file in glbCaminhoDiretorio
                ' chosen by SISTEMA_ENTRADA. For any other value, it keeps what was set at the
                ' start of this block.
                If SISTEMA_ENTRADA = "CPcetil" Then
                    glbNomeDatabase = glbCaminhoDiretorio & "\" & "CPC.MDB"
                ElseIf SISTEMA_ENTRADA = "STcetil" Then
                    glbNomeDatabase = glbCaminhoDiretorio & "\" & "CPT.MDB"
                ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                    glbNomeDatabase = glbCaminhoDiretorio & "\" & "CPO.MDB"
                End If

                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                ' If the lookup is cancelled (empty selection), the payment is not chosen. The
                ' year box is re-enabled and focus returns to the number.
                If glbItemSelect <> "" Then
                    locnrSequenciaPagto = glbItemSelect
                Else
                    Me.snpMovtoEmpenho.Close()
                    supSMsgBox("M1298 - Não foi selecionada nenhuma seqüência de Pagamento!", 64)
                    Me.mskAnoEmpenho.Enabled = True
                    supVoltaCampo(Me.txtNrEmpenho)
                    Exit Sub
                End If
            Else
                locnrSequenciaPagto = Me.snpMovtoEmpenho("nrSequencia").Value
            End If
            Me.snpMovtoEmpenho.Close()
            ' CarregaDados runs only after locnrSequenciaPagto has been set by one of the two
            ' paths and the recordset is closed.
            CarregaDados()
        End If

    End Sub

End Class
