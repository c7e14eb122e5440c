' Validates, resets and reacts to the creditor ledger filter fields wrapped by this class. Limpar
' restores the defaults. Each field's Leave handler checks the field, looks up the creditor name
' and then calls the Dispara methods so the host's extra checks run last. PodeConsultar tells the
' caller whether the required fields are filled. The supplier-type combo value drives the document
' mask, its visibility and the SQL filter. The UG selection decides which creditor frame is
' visible and which fields are required. The glfSaindoCampo flag carries state from a failed
' lookup to the next Leave.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class RazaoCredorPadraoTela

    Public Function PodeConsultar() As Boolean
        If Not ValidarCampos() Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Both dates are always required. Without a centralized or decentralized UG, the supplier code
    ''' is required. With one, the document number is required only for type 1 or 2. For example, a
    ''' centralized UG with type 9 needs only the two dates.
    ''' </summary>
    Private Function ValidarCampos() As Boolean
        If Not supCampoPreenchido(glfMskdtInicial) Then
            Return False
        End If

        If Not supCampoPreenchido(glfMskdtFinal) Then
            Return False
        End If

        If Not SelecionouUGCentralizadaDescentralizada() Then
            If Not supCampoPreenchido(glfMskCdFornecedor) Then
                Return False
            End If
        ElseIf fugRetornaValorCombo(glfCbotpFornecedor) <= 2 AndAlso Not supCampoPreenchido(glfMsknrDocumento) Then
            Return False
        End If

        Return True
    End Function

    Public Sub Limpar()
        glfMskdtInicial.Text = fugRetornaPrimeiroDiadoMes(1).ToString
        glfMskdtFinal.Text = fugRetornaUltimoDiadoMes(12).ToString
        ' Clearing the flag stops the next Leave of the code or document field from bouncing back
        ' as if it followed a failed lookup.
        glfSaindoCampo = False
        glfMskCdFornecedor.Text = ""
        sugPosicionaCombo(glfCbotpFornecedor, 1)
        ' This runs after the combo is positioned on item 1, so the document caption and mask
        ' match the selected type.
        AjustarDescricaoDocumento()
        glfUnidadeGestora.Limpar()
        ' This runs after the UG lookup is cleared, so frame visibility reflects the cleared UG
        ' selection.
        subHabilitaFiltroCredor()
    End Sub

    Public Function ObterUGsSelecionadaEmTela() As String
        Return glfUnidadeGestora.ObterUGsSelecionadaEmTela()
    End Function

    Public Function SelecionouUGCentralizadaDescentralizada() As Boolean
        Return glfUnidadeGestora.SelecionouUGCentralizadaDescentralizada
    End Function

    Public Function SelecionouUGCentralizada() As Boolean
        Return glfUnidadeGestora.SelecionouUGCentralizada
    End Function

    ''' <summary>
    ''' Returning early when items already exist keeps repeated calls from duplicating entries. The
    ''' item values 1, 2 and 9 are what fugRetornaValorCombo later returns to the validation, mask
    ''' and SQL code.
    ''' </summary>
    Private Sub PreencheComboFornecedor()
        If glfCbotpFornecedor IsNot Nothing Then
            If glfCbotpFornecedor.Items.Count > 0 Then Exit Sub

            sugInsereRegistroCombo(glfCbotpFornecedor, "1 - Física", 1)
            sugInsereRegistroCombo(glfCbotpFornecedor, "2 - Jurídica", 2)
            If glfExecutandoRelatorio Then sugInsereRegistroCombo(glfCbotpFornecedor, "9 - Todos", 9)
        End If
    End Sub

    ''' <summary>
    ''' Text and Mask are cleared before the new mask is applied, so digits typed for one type are
    ''' not reformatted under the other. The name label is emptied because it belonged to the
    ''' previous document. For type 9 no mask is set and the field is hidden.
    ''' </summary>
    Private Sub AjustarDescricaoDocumento()
        glfMsknrDocumento.Text = ""
        glfMsknrDocumento.Mask = ""

        glfLblnmCredorCGC.Caption = ""
        If fugRetornaValorCombo(glfCbotpFornecedor) = 1 Then
            glfMsknrDocumento.Caption = "CPF:"
            glfMsknrDocumento.Mask = "000.000.000-00"
        ElseIf fugRetornaValorCombo(glfCbotpFornecedor) = 2 Then
            glfMsknrDocumento.Caption = "CNPJ:"
            glfMsknrDocumento.Mask = "00.000.000/0000-00"
        End If

        glfMsknrDocumento.Visible = fugRetornaValorCombo(glfCbotpFornecedor) <> 9
    End Sub

    ''' <summary>
    ''' The code frame is the default. When the UG is centralized or decentralized, the CGC frame
    ''' replaces it at the same position, which matches ValidarCampos requiring the document number
    ''' in that case.
    ''' </summary>
    Private Sub subHabilitaFiltroCredor()

        glfFraCodigoCredor.Visible = True
        glfFraCGCCredor.Visible = False

        If glfUnidadeGestora.SelecionouUGCentralizadaDescentralizada Then
            glfFraCodigoCredor.Visible = False
            glfFraCGCCredor.Visible = True
            glfFraCGCCredor.Top = glfFraCodigoCredor.Top
            glfFraCGCCredor.Left = glfFraCodigoCredor.Left
        End If
    End Sub

    ''' <summary>
    ''' This is reached only when the code field is filled and is not 99999. An empty string for an
    ''' unknown supplier is what the Leave handler treats as not registered.
    ''' </summary>
    Private Function ObterDescricaoFornecedor() As String
        Dim servicoFornecedor As IFornecedorServico = New FornecedorServico(False)
        Dim fornecedor = servicoFornecedor.Obter(
            ObterUGCredor(),
            CInt(glfMskCdFornecedor.Text),
            glbDataBasePAODBC)

        Return If(fornecedor IsNot Nothing, fornecedor.nmFornecedor, "")
    End Function

    ''' <summary>
    ''' With a centralized UG only the creation UG is used, wrapped in parentheses; for example, 123
    ''' gives "(123)". Otherwise the selection string from the UG lookup is passed through.
    ''' </summary>
    Private Function ObterUGCredor() As String
        If SelecionouUGCentralizada() Then
            Return $"({glbCdUgCriacao})"
        Else
            Return ObterUGsSelecionadaEmTela()
        End If
    End Function

#Region "EVENTOS"


    '----------------------------------------------------------------------------------------'
    '- FUNCAO....: glfCbotpFornecedor_Click                                                  -'
    '----------------------------------------------------------------------------------------'
    Private Sub glfCbotpFornecedor_Click() Handles glfCbotpFornecedor.Click
        AjustarDescricaoDocumento()
    End Sub

    '----------------------------------------------------------------------------------------'
    '- EVENTO....: glfMskdtInicial_ButtonClick                                               -'
    '----------------------------------------------------------------------------------------'
    Private Sub glfMskdtInicial_ButtonClick() Handles glfMskdtInicial.ButtonClick
        If Not fugMostraTelaCalendario(glfFormulario, glfMskdtInicial) Then
            supVoltaCampo((glfMskdtInicial))
        End If
    End Sub

    '----------------------------------------------------------------------------------------'
    '- EVENTO....: glfMskdtInicial_Leave                                                     -'
    '----------------------------------------------------------------------------------------'
    Private Sub glfMskdtInicial_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles glfMskdtInicial.Leave
        If Not fugValidacoesPadraoData((glfMskdtInicial), glbExercicio) Then
            supVoltaCampo((glfMskdtInicial))
        End If
    End Sub

    '----------------------------------------------------------------------------------------'
    '- EVENTO....: glfMskdtFinal_ButtonClick                                                 -'
    '----------------------------------------------------------------------------------------'
    Private Sub glfMskdtFinal_ButtonClick() Handles glfMskdtFinal.ButtonClick
        If Not fugMostraTelaCalendario(glfFormulario, glfMskdtFinal) Then
            supVoltaCampo((glfMskdtFinal))
        End If
    End Sub

    '----------------------------------------------------------------------------------------'
    '- EVENTO....: glfMskdtFinal_Leave                                                       -'
    '----------------------------------------------------------------------------------------'
    Private Sub glfMskdtFinal_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles glfMskdtFinal.Leave
        ' The final date is checked against the initial date only when the initial date is filled.
        ' Otherwise no validation runs on leaving this field.
        If supCampoPreenchido(glfMskdtInicial) Then
            If Not fugValidacoesPadraoData((glfMskdtFinal), CDate(Me.glfMskdtInicial.Text), glbExercicio, False) Then
                supVoltaCampo((glfMskdtFinal))
            End If
        End If
    End Sub

    '----------------------------------------------------------------------------------------'
    '- EVENTO....: glfMskCdFornecedor_ButtonClick                                            -'
    '----------------------------------------------------------------------------------------'
    Private Sub glfMskCdFornecedor_ButtonClick() Handles glfMskCdFornecedor.ButtonClick
        Dim objCre As New objCredor
        objCre.subChamaConsultaCredor(glfMskCdFornecedor, glfMskcdUG.Text, "")
    End Sub

    '----------------------------------------------------------------------------------------'
    '- EVENTO....: glfMsknrDocumento_ButtonClick                                             -'
    '----------------------------------------------------------------------------------------'
    Private Sub glfMsknrDocumento_ButtonClick() Handles glfMsknrDocumento.ButtonClick
        ' The lookup is configured through globals read by supConsultaTabela2. glbCampo defines
        ' the displayed name, the document kind derived from IdTipoFornecedor, and the number
        ' formatted per kind. glbRetorno names the column whose value comes back in glbItemSelect.
        Dim strSQL As String
        strSQL = "Select nmFornecedor, idTipoFornecedor, nrCGCCPF AS Numero"
        glbConnect = glbDataBasePAODBC.Connect

        glbTituloConsulta = "Credor"
        glbNomeTabela = "Fornecedor"
        glbCampo = "@nmFornecedor "
        glbCampo = glbCampo & " { IIF(IdTipoFornecedor = 1,""CPF"",IIF(IdTipoFornecedor = 2,""CNPJ"",IIF(IdTipoFornecedor = 3,""CTPS"",IIF(IdTipoFornecedor = 4,""RG"",""Outros"")))) } "
        glbCampo = glbCampo & " { IIF(IdTipoFornecedor = 1,Format(Numero, ""000\.000\.000-00""), IIF(IdTipoFornecedor = 2,Format(Numero, ""00\.000\.000/0000-00""), IIF(IdTipoFornecedor = 3,Numero, IIF(IdTipoFornecedor = 4,Numero, IIF(Numero = 0,"" "", Format(Numero,""#"") ) )))) }"
        glbRetorno = "Numero"

        glbNomeColunas = "[Nome] [Docto.] [Número]"
        glbTamanhoColunas = "55 7 15"

        strSQL = strSQL & "  FROM PPAFornecedor "
        ' The list is limited to suppliers of the type currently selected in the combo.
        strSQL = strSQL & " WHERE idTipoFornecedor = " & fugRetornaValorCombo(Me.glfCbotpFornecedor)
        strSQL = strSQL & " ORDER BY NmFornecedor"

        supConsultaTabela2("", strSQL, 8500, Nothing)
        ' After a selection the global is reset so later lookups do not see a stale value. TAB is
        ' then sent to move off the field, which triggers the Leave handler's name lookup.
        If glbItemSelect <> "" Then
            glfMsknrDocumento.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    '----------------------------------------------------------------------------------------'
    '- EVENTO....: glfMsknrDocumento_Leave                                                   -'
    '----------------------------------------------------------------------------------------'
    Private Sub glfMsknrDocumento_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles glfMsknrDocumento.Leave
        Dim rsRecord As DAORecordset = Nothing
        Dim strSQL As String

        Try
            If Not supValidaCampo(Me.glfMsknrDocumento) Then Exit Sub

            ' After a not-found message the flag is True. The Leave that follows clears it and
            ' sends the field back without running a second query or showing the message again.
            If Me.glfSaindoCampo Then
                Me.glfSaindoCampo = False
                supVoltaCampo(Me.glfMsknrDocumento)
                Exit Sub
            End If

            If Not supCampoPreenchido(glfMsknrDocumento) Then
                Me.glfLblnmCredorCGC.Caption = ""
                Exit Sub
            End If

            ' TOP 1 ordered by cdUnidadeGestora means that when the same document exists under
            ' several UGs, the name under the lowest UG code is shown.
            strSQL = "SELECT TOP 1 nmFornecedor FROM PPAFornecedor" & _
                     " WHERE idTipoFornecedor = " & fugRetornaValorCombo(Me.glfCbotpFornecedor) & _
                     "   AND nrCGCCPF = " & Val(Me.glfMsknrDocumento.Text) & _
                     " ORDER BY cdUnidadeGestora"

            ' If the query fails, the handler exits silently; the Finally block still runs.
            If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, rsRecord) Then Exit Sub

            If rsRecord.EOF Then
                supSMsgBox("Credor não cadastrado.", vbInformation + vbOKOnly)
                supVoltaCampo(Me.glfMsknrDocumento)
                Me.glfSaindoCampo = True
                Exit Sub
            End If

            Me.glfLblnmCredorCGC.Caption = rsRecord!nmFornecedor.Value.ToString

            ' The host's extra checks run only after the creditor name has been found and shown.
            DisparaValidacoesAdicionaisLeaveNumeroDocumento(sender)
        Finally
            ' Finally closes the recordset on every path, including the early Exit Sub statements.
            If rsRecord IsNot Nothing Then
                rsRecord.Close()
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------------------------'
    '- EVENTO....: glfUnidadeGestora_ValidacoesAdicionaisLeaveUnidadeGestora	                -'
    '----------------------------------------------------------------------------------------'
    Private Sub glfUnidadeGestora_ValidacoesAdicionaisLeaveUnidadeGestora(sender As Object, e As UnidadeGestoraCamposEventArgs) Handles glfUnidadeGestora.ValidacoesAdicionaisLeaveUnidadeGestora
        ' Leaving the UG field re-evaluates which creditor frame is visible.
        subHabilitaFiltroCredor()
    End Sub

    '----------------------------------------------------------------------------------------'
    '- EVENTO....: glfMskCdFornecedor_Leave                                                  -'
    '----------------------------------------------------------------------------------------'
    Private Sub glfMskCdFornecedor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles glfMskCdFornecedor.Leave
        If supValidaCampo(Me.glfMskCdFornecedor) Then

            If Me.glfSaindoCampo Then
                Me.glfSaindoCampo = False
                supVoltaCampo(Me.glfMskCdFornecedor)
                Exit Sub
            ElseIf supCampoPreenchido(Me.glfMskCdFornecedor) Then

                glfMskCdFornecedor.Description = ""

                If Me.glfMskCdFornecedor.Text = CODIGO_TODOS_CREDORES Then
                    Me.glfMskCdFornecedor.Description = $"{CODIGO_TODOS_CREDORES} - Todos"
                Else
                    Me.glfMskCdFornecedor.Description = ObterDescricaoFornecedor()
                End If

                ' Whitespace is treated like empty here, so a blank name counts as not registered.
                ' This sets the same glfSaindoCampo handshake used by the document field.
                If String.IsNullOrWhiteSpace(glfMskCdFornecedor.Description) Then
                    supSMsgBox("Credor não cadastrado.", vbInformation + vbOKOnly)
                    supVoltaCampo(Me.glfMskCdFornecedor)
                    Me.glfSaindoCampo = True
                    Exit Sub
                End If

                DisparaValidacoesAdicionaisLeaveCodigoFornecedor(sender)
            End If
        End If

    End Sub

    '----------------------------------------------------------------------------------------'
    '- EVENTO....: glfCbotpFornecedor_Leave                                                  -'
    '----------------------------------------------------------------------------------------'
    Private Sub glfCbotpFornecedor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles glfCbotpFornecedor.Leave
        ' The extra event is raised only when the combo passes supValidaCampo. Mask changes for
        ' the chosen type happen in the Click handler, not here.
        If supValidaCampo(Me.glfCbotpFornecedor) Then
            DisparaValidacoesAdicionaisLeaveTipoFornecedor(sender)
        End If
    End Sub
#End Region
End Class
