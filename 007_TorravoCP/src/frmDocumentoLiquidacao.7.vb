' Validates the amount typed into txtValor when focus leaves it. The amount is checked against
' what is still left to prove on the liquidation and, for reversals, against the value of the
' matching document. The rules split on glbUFPrefeitura: "RO" and "PA" each run their own sequence
' of lookups, and every other value takes a common path driven by glfTipoLiquidacao and
' glfOperacaoLiquidacao. All lookups go through glfDocumentoLiquidacaoServico, keyed by the form
' fields (UG, year, empenho, subempenho, liquidation, reversal) and glbDatabaseMvtoODBC. A failed
' check shows a message, sends focus back to the field at fault and exits, so the Grava button is
' enabled only after the value passes and is above zero.
Imports System.Math
Imports SULibrary.modSULIB
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm

    '*********************************************************************************
    'Definição de Variáveis globais da janela.
    '*********************************************************************************

    '*********************************************************************************
    'Definição dos eventos da janela
    '*********************************************************************************

    Private Sub txtValor_Leave() Handles txtValor.Leave

        ' Shared by every lookup below; each Obter call overwrites it, and Nothing means no record
        ' matched the key.
        Dim locDocumentoLiquidacao As DocumentoLiquidacaoViewModel

        ' Both helpers gate the rest: when either returns False the handler leaves at once, before
        ' any lookup and without touching the Grava button.
        If Not supValidaCampo(txtValor) Then
            Exit Sub
        End If

        If Not supNumericoPreenchido(txtValor, False) Then
            Exit Sub
        End If

        '##### Prefeitura de Rondônia
        If glbUFPrefeitura = "RO" Then
            ' Key fields pass through Val, so blank subempenho, liquidation or reversal numbers
            ' become 0. The year goes straight to CInt, so it must hold an integer or the
            ' conversion throws. Unlike the PA and default paths, this total is asked for with no
            ' document type or number.
            locTotalComprovado = CDec(glfDocumentoLiquidacaoServico.ObterValorComprovado(CInt(Val(mskcdUG.Text)), CInt(mskdtAnoEmissao.Text), txtNrEmpenho.Text, CInt(Val(mskNrSubempenho.Text)), CInt(Val(txtnrLiquidacao.Text)), CInt(Val(txtnrEstorno.Text)), glbDatabaseMvtoODBC, -1, 0, 0, "", 0, False))

            ' The amount left to prove is glfVlLiquidado minus (proven total minus
            ' glfVlComprometidoSubtrai). For example, 1,000.00 liquidated, 700.00 proven and
            ' 100.00 to subtract leave 1,000 - 600 = 400.00, so 400.00 passes and 450.00 is
            ' rejected.
            If CCur(txtValor.Text) > CCur((glfVlLiquidado - (locTotalComprovado - CDec(glfVlComprometidoSubtrai)))) Then
                SULibrary.modSULIB.supSMsgBox("M9999 - Valor maior que o Total a Comprovar!", 64)
                SULibrary.modSULIB.supVoltaCampo(txtValor)
                Exit Sub
            End If

            'valida se o valor estornado é maior do que o Valor Liquidado/Subempenho para cada documento
            If Val(txtnrEstorno.Text) > 0 Then

                ' Holds the document value found on the liquidation itself; it becomes the ceiling
                ' for the second reversal check.
                Dim locVlEstorno As Decimal = 0


                ' First lookup, with reversal number 0, finds the document on the original
                ' liquidation. When nothing is found, the document number is re-enabled and focus
                ' moves there, because the typed document does not belong to this liquidation.
                locDocumentoLiquidacao = glfDocumentoLiquidacaoServico.Obter(CInt(Val(mskcdUG.Text)), CInt(mskdtAnoEmissao.Text), txtNrEmpenho.Text, CInt(Val(mskNrSubempenho.Text)), CInt(Val(txtnrLiquidacao.Text)), fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, "", "", 0, glbDatabaseMvtoODBC, 0, If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID), "", "", 0)
                If Not locDocumentoLiquidacao Is Nothing Then
                    If locDocumentoLiquidacao.vlDocumento < CDec(txtValor.Text) Then

                        ' List index 0 or 1 gets the plain wording; any higher index gets the
                        ' "Restos" wording. The same choice repeats in every message pair of this
                        ' branch.
                        If cboEstorno.ListIndex <= 1 Then
                            SULibrary.modSULIB.supSMsgBox("Valor estornado maior que o Liquidado/Subempenho para este documento!", 64)
                        Else
                            SULibrary.modSULIB.supSMsgBox("Valor estornado maior que o Liquidado de Restos/Subempenho de Restos para este documento!", 64)
                        End If
                        SULibrary.modSULIB.supVoltaCampo(txtValor)
                        Exit Sub
                    End If
                    locVlEstorno = locDocumentoLiquidacao.vlDocumento
                Else
                    txtNrDocumento.Enabled = True
                    If cboEstorno.ListIndex <= 1 Then
                        SULibrary.modSULIB.supSMsgBox("Documento não corresponde a Liquidação/Subempenho!", 64)
                    Else
                        SULibrary.modSULIB.supSMsgBox("Documento não corresponde a Liquidação de Restos/Subempenho de Restos!", 64)
                    End If
                    SULibrary.modSULIB.supVoltaCampo(txtNrDocumento)
                    Exit Sub
                End If

                ' Second lookup searches for the same document under the reversal number, with 0
                ' in the liquidation argument and the liquidation number moved to the last
                ' argument.
                locDocumentoLiquidacao = glfDocumentoLiquidacaoServico.Obter(CInt(Val(mskcdUG.Text)), CInt(mskdtAnoEmissao.Text), txtNrEmpenho.Text, CInt(Val(mskNrSubempenho.Text)), 0, fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, "", "", CInt(Val(txtnrEstorno.Text)), glbDatabaseMvtoODBC, 0, If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID), "", "", CInt(Val(txtnrLiquidacao.Text)))
                ' If the document already exists on the reversal, the ceiling stays the
                ' liquidation document's value; otherwise the amount already proven for this
                ' document is deducted from it first.
                If Not locDocumentoLiquidacao Is Nothing Then
                    If locVlEstorno < CDec(txtValor.Text) Then

                        If cboEstorno.ListIndex <= 1 Then
                            SULibrary.modSULIB.supSMsgBox("Valor estornado maior que o Liquidado/Subempenho para este documento!", 64)
                        Else
                            SULibrary.modSULIB.supSMsgBox("Valor estornado maior que o Liquidado de Restos/Subempenho de Restos para este documento!", 64)
                        End If
                        SULibrary.modSULIB.supVoltaCampo(txtValor)
                        Exit Sub
                    End If
                Else
                    Dim locVlComprovado As Decimal = CDec(glfDocumentoLiquidacaoServico.ObterValorComprovado(CInt(Val(mskcdUG.Text)), CInt(mskdtAnoEmissao.Text), txtNrEmpenho.Text, CInt(Val(mskNrSubempenho.Text)), 0, 0, glbDatabaseMvtoODBC, -1, Val(txtnrLiquidacao.Text), fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, 0, False))
                    ' Example: a document of 500.00 with 320.00 already proven leaves 180.00, so
                    ' 200.00 is rejected.
                    If CDec(locVlEstorno - locVlComprovado) < CCur(txtValor.Text) Then

                        If cboEstorno.ListIndex <= 1 Then
                            SULibrary.modSULIB.supSMsgBox("Valor estornado maior que o Liquidado/Subempenho para este documento!", 64)
                        Else
                            SULibrary.modSULIB.supSMsgBox("Valor estornado maior que o Liquidado de Restos/Subempenho de Restos para este documento!", 64)
                        End If
                        SULibrary.modSULIB.supVoltaCampo(txtValor)
                        Exit Sub
                    End If
                End If

                ' Indexes 1 and 3 repeat the check against the liquidation document. The wording
                ' says "Anular"/"Subempenho" when a subempenho number is above zero, else
                ' "Estornar"/"Liquidado". If no document is found, this step raises no error.
                If cboEstorno.ListIndex = 1 OrElse cboEstorno.ListIndex = 3 Then
                    locDocumentoLiquidacao = glfDocumentoLiquidacaoServico.Obter(CInt(Val(mskcdUG.Text)), CInt(mskdtAnoEmissao.Text), txtNrEmpenho.Text, CInt(Val(mskNrSubempenho.Text)), CInt(Val(txtnrLiquidacao.Text)), fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, "", "", 0, glbDatabaseMvtoODBC, 0, If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID), "", "", 0)
                    If Not locDocumentoLiquidacao Is Nothing Then
                        If CCur(txtValor.Text) > CCur(locDocumentoLiquidacao.vlDocumento) Then
                            If Val(mskNrSubempenho.Text) > 0 Then
                                If cboEstorno.ListIndex <= 1 Then
                                    SULibrary.modSULIB.supSMsgBox("Valor a Anular maior que o Subempenho para este documento!", 64)
                                Else
                                    SULibrary.modSULIB.supSMsgBox("Valor a Anular maior que o Subempenho de Restos para este documento!", 64)
                                End If
                            Else
                                If cboEstorno.ListIndex <= 1 Then
                                    SULibrary.modSULIB.supSMsgBox("Valor a Estornar maior que o Liquidado para este documento!", 64)
                                Else
                                    SULibrary.modSULIB.supSMsgBox("Valor a Estornar maior que o Liquidado de Restos para este documento!", 64)
                                End If
                            End If
                            SULibrary.modSULIB.supVoltaCampo(txtValor)
                            Exit Sub
                        End If
                    End If
                End If
            End If

            '##### Prefeitura de Pará
        ElseIf glbUFPrefeitura = "PA" Then
            ' Rewrites the field with thousands separators and two decimals before any comparison,
            ' so the CCur conversions below read the formatted text.
            txtValor.Text = VBLibrary.VB6Methods.Format6(txtValor.Text, "#,###,###,###,##0.00", 0, 0)
            locTotalComprovado = 0

            ' Unlike RO, this total is limited to the chosen document type and number.
            locTotalComprovado = CDec(glfDocumentoLiquidacaoServico.ObterValorComprovado(CInt(Val(mskcdUG.Text)), CInt(mskdtAnoEmissao.Text), txtNrEmpenho.Text, CInt(Val(mskNrSubempenho.Text)), CInt(Val(txtnrLiquidacao.Text)), CInt(Val(txtnrEstorno.Text)), glbDatabaseMvtoODBC, -1, 0, fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, 0, False))

            If CCur(txtValor.Text) > CCur((glfVlLiquidado - (locTotalComprovado - CDec(glfVlComprometidoSubtrai)))) Then
                SULibrary.modSULIB.supSMsgBox("Valor maior que o Total a Comprovar!", 64)
                ' Unlike the other branches, PA writes the remaining allowed amount into the field
                ' before sending focus back. The user is left with the largest value that would
                ' pass, e.g. 400.00 in the 1,000/700/100 case.
                txtValor.Text = (glfVlLiquidado - (locTotalComprovado - CDec(glfVlComprometidoSubtrai)))
                SULibrary.modSULIB.supVoltaCampo(txtValor)
                Exit Sub
            Else
                'valida se o valor estornado é maior do que o Valor Liquidado/Subempenho para cada documento
                If Val(txtnrEstorno.Text) > 0 Then
                    ' Same check as the RO first lookup. Here a document value below the typed
                    ' amount is the only limit; no second lookup under the reversal follows.
                    locDocumentoLiquidacao = glfDocumentoLiquidacaoServico.Obter(CInt(Val(mskcdUG.Text)), CInt(mskdtAnoEmissao.Text), txtNrEmpenho.Text, CInt(Val(mskNrSubempenho.Text)), CInt(Val(txtnrLiquidacao.Text)), fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, "", "", 0, glbDatabaseMvtoODBC, 0, If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID), "", "", 0)
                    If Not locDocumentoLiquidacao Is Nothing Then
                        If locDocumentoLiquidacao.vlDocumento < CDec(txtValor.Text) Then
                            SULibrary.modSULIB.supSMsgBox("Valor estornado maior que o Liquidado/Subempenho para este documento!", 64)
                            SULibrary.modSULIB.supVoltaCampo(txtValor)
                            Exit Sub
                        End If
                    Else
                        txtNrDocumento.Enabled = True
                        SULibrary.modSULIB.supSMsgBox("Documento não corresponde a Liquidação/Subempenho!", 64)
                        SULibrary.modSULIB.supVoltaCampo(txtNrDocumento)
                        Exit Sub
                    End If
                    ' Reset after the reversal check; only the index 1 lookup below assigns it
                    ' again.
                    locDocumentoLiquidacao = Nothing
                End If
            End If

            If cboEstorno.ListIndex = 1 Then
                ' This lookup takes only the key down to the liquidation number, with no document
                ' type or number. Its vlDocumento is the ceiling when index 1 is selected, and no
                ' record means no error.
                locDocumentoLiquidacao = glfDocumentoLiquidacaoServico.ObterDadosSomaValor(CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), txtNrEmpenho.Text, CInt(Val(mskNrSubempenho.Text)), CInt(Val(txtnrLiquidacao.Text)), glbDatabaseMvtoODBC)
                If Not locDocumentoLiquidacao Is Nothing Then
                    If CCur(txtValor.Text) > CCur(locDocumentoLiquidacao.vlDocumento) Then
                        If Val(mskNrSubempenho.Text) > 0 Then
                            SULibrary.modSULIB.supSMsgBox("Valor a Anular maior que o Subempenho para este documento!", 64)
                        Else
                            SULibrary.modSULIB.supSMsgBox("Valor a Estornar maior que o Liquidado para este documento!", 64)
                        End If
                        SULibrary.modSULIB.supVoltaCampo(txtValor)
                        Exit Sub
                    End If
                End If
            End If

            '##### Outras Prefeituras
        Else
            ' Default path for every other glbUFPrefeitura value.
            If glfTipoLiquidacao = 0 AndAlso glfOperacaoLiquidacao = 0 AndAlso cboTipoSerieDocFiscal.ListIndex = -1 AndAlso glfTipoLiquidacao = -1 Then
                Exit Sub
            Else
                Dim locNrSubempenho As Integer

                ' For reversal-type liquidations the subempenho is forced to 0, both for the
                ' proven total and for the document lookup.
                If glfTipoLiquidacao <> TipoLiquidacaoEnum.Estorno Then
                    locNrSubempenho = CInt(Val(mskNrSubempenho.Text))
                Else
                    locNrSubempenho = 0
                End If
                Dim locSerie As String
                ' No series selected gives an empty string; otherwise the combo text is mapped to
                ' its stored value through GetComboValue.
                If cboTipoSerieDocFiscal.ListIndex = -1 Then
                    locSerie = ""
                Else
                    locSerie = CStr(glfDoctoLiquidacao.GetComboValue(cboTipoSerieDocFiscal.Text, enumComboDoctoLiquidacao.enuComboTipoSerieNF))
                End If
                ' The result goes to glfTotalComprovado, not locTotalComprovado, and is compared
                ' with the same formula as in the other branches.
                glfTotalComprovado = CDec(glfDocumentoLiquidacaoServico.ObterValorComprovado(CInt(Val(mskcdUG.Text)), CInt(mskdtAnoEmissao.Text), txtNrEmpenho.Text, locNrSubempenho, CInt(Val(txtnrLiquidacao.Text)), CInt(Val(txtnrEstorno.Text)), glbDatabaseMvtoODBC, -1, 0, fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, 0, False))

                If CCur(txtValor.Text) > CCur(glfVlLiquidado - (glfTotalComprovado - CDec(glfVlComprometidoSubtrai))) Then
                    SULibrary.modSULIB.supSMsgBox("Valor maior que o Total a Comprovar.", 64)
                    SULibrary.modSULIB.supVoltaCampo(txtValor)
                    Exit Sub
                End If
                ' The lookup runs before the reversal test because its result also feeds the
                ' glfOperacaoLiquidacao = 1 check. Unlike RO and PA, it adds the series code and
                ' the formatted series text to the key.
                locDocumentoLiquidacao = glfDocumentoLiquidacaoServico.Obter(CInt(Val(mskcdUG.Text)), CInt(mskdtAnoEmissao.Text), txtNrEmpenho.Text, locNrSubempenho, CInt(Val(txtnrLiquidacao.Text)), CInt(glfDoctoLiquidacao.GetComboValue(cboTipoDocumento.Text, enumComboDoctoLiquidacao.enuComboTipoDocumento)), txtNrDocumento.Text, "", "", 0, glbDatabaseMvtoODBC, 0, If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID), locSerie, glfDoctoLiquidacao.funRetornaCampoSerieFormatado(txtdsSerie.Text, cboTipoDocumento.ListIndex), 0)
                If Val(txtnrEstorno.Text) > 0 Then
                    If Not locDocumentoLiquidacao Is Nothing Then
                        If locDocumentoLiquidacao.vlDocumento < CDec(txtValor.Text) Then
                            ' The message includes the document value in "##,###.00" form, e.g.
                            ' 1234.5 shows as 1,234.50, so the user sees the ceiling.
                            SULibrary.modSULIB.supSMsgBox("Valor estornado maior que o Liquidado " & funComplementoTitulo("") & "(" & VBLibrary.VB6Methods.Format6(locDocumentoLiquidacao.vlDocumento, "##,###.00", 0, 0) & ") para este documento.", 64)
                            SULibrary.modSULIB.supVoltaCampo(txtValor)
                            Exit Sub
                        End If
                    Else
                        txtNrDocumento.Enabled = True
                        ' funComplementoTitulo("") is appended after both "Liquidação" and
                        ' "/Subempenho" in the text.
                        SULibrary.modSULIB.supSMsgBox("Documento não corresponde a Liquidação" & funComplementoTitulo("") & "/Subempenho" & funComplementoTitulo("") & ".", 64)
                        SULibrary.modSULIB.supVoltaCampo(txtNrDocumento)
                        Exit Sub
                    End If
                End If
                ' Runs whether or not a reversal number is set. It is skipped when no document was
                ' found, so a missing document only blocks the user when a reversal number is
                ' present.
                If glfOperacaoLiquidacao = 1 AndAlso Not locDocumentoLiquidacao Is Nothing Then
                    If CCur(txtValor.Text) > CCur(locDocumentoLiquidacao.vlDocumento) Then
                        If Val(mskNrSubempenho.Text) > 0 Then
                            SULibrary.modSULIB.supSMsgBox("Valor a Anular maior que o Subempenho" & funComplementoTitulo("") & " para este documento.", 64)
                        Else
                            SULibrary.modSULIB.supSMsgBox("Valor a Estornar maior que o Liquidado" & funComplementoTitulo("") & " para este documento.", 64)
                        End If
                        SULibrary.modSULIB.supVoltaCampo(txtValor)
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Reached only when every check above passed. A value of zero or less leaves the base
        ' field and the Grava button as they were.
        If CCur(txtValor.Text) > 0 Then
            If sTabDocumentos.TabVisible(2) Then
                ' The base is seeded only when the third tab is shown and the base reads as zero
                ' through Val (blank counts as zero), so a base the user already typed is kept.
                If Val(txtVlBase.Text) = 0 Then
                    txtVlBase.Text = txtValor.Text
                End If
            End If
            sbbButtonBar.ButtonEnabled("Grava") = True
        End If

    End Sub

End Class
