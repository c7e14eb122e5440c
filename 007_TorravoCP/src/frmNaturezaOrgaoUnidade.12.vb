' Walks a result set of budget values ordered by category and decides whether the row after the
' current one is a sub-level of it. When it is, the method takes the current row's amount and
' advances. Category codes are 12-character strings built from seven level columns, with zeros
' filling the levels below the depth typed in mskcdNivel. The method depends on form fields shared
' with other code. locCategoriaValores must hold the current row's code on entry, and
' temSubNiveis, locValorSubNivel and locCategoriaCorrecao are left for the caller to read. Under
' the first report option a second cursor, snpDespesaCorrecao, advances alongside and its
' correction amounts reduce the value.
Imports SULibrary.modSULIB
Imports SUControls.SUPictureBox
Imports SUControls.SUTextBox
Imports SUControls.SUControlArray
Imports SULibrary.supManipularArquivos
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Aplicacao.NcAplicacao
Imports SUControls

Partial Public Class frmNaturezaOrgaoUnidade
        Inherits SUForm


        ''' <summary>
        ''' Peeks at the next row of snpValores and then steps back before deciding. When a
        ''' sub-level is found, the cursor is moved forward for good, so a caller looping over rows
        ''' finds it already on the next record.
        ''' </summary>
        Private Sub testa_se_tem_subNiveis()

            'Para ver se tem sub níveis abaixo
            Dim locCategoria As String = ""

            Try
                ' Reset first, so a peek that hits EOF or finds a non-matching row reports no
                ' sub-levels.
                temSubNiveis = 0
                locCategoria = locCategoriaValores

                Dim locTamanho As Int16
                locTamanho = 12
                ' Counts the significant leading characters by stripping zero groups from the
                ' right. Positions 11-12, 9-10, 7-8, 5-6 and 3-4 hold levels 7 down to 3, and
                ' position 2 holds level 2. Example: "311000000000" has "00" in 11-12, 9-10, 7-8
                ' and 5-6 but "10" in 3-4, so locTamanho ends at 4.
                If Mid(locCategoria, 11, 2) = "00" Then
                    locTamanho = 10
                    If Mid(locCategoria, 9, 2) = "00" Then
                        locTamanho = 8
                        If Mid(locCategoria, 7, 2) = "00" Then
                            locTamanho = 6
                            If Mid(locCategoria, 5, 2) = "00" Then
                                locTamanho = 4
                                If Mid(locCategoria, 3, 2) = "00" Then
                                    locTamanho = 2
                                    ' This is reached only when everything after position 2 is
                                    ' zero. A zero level-2 character then leaves only the first
                                    ' character significant, so locTamanho is never below 1.
                                    If Mid(locCategoria, 2, 1) = "0" Then
                                        locTamanho = 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If


                ' Peek at the following row so its code can be compared against this row's
                ' significant prefix.
                snpValores.MoveNext()

                If Not snpValores.EOF Then

                    If Val(mskcdNivel.Text) = 7 Then
                        ' Rebuilds the peeked row's code in the same 12-character layout, with
                        ' levels 3 to 7 formatted by the "00" pattern and zeros for levels deeper
                        ' than the chosen depth. For a depth of 1 or any unlisted value, no branch
                        ' runs and locCategoria keeps the current row's own code.
                        locCategoria = snpValores("cdCategoriaNivel1").Value & snpValores("cdCategoriaNivel2").Value & Format6(snpValores("cdCategoriaNivel3").Value, "00") & Format6(snpValores("cdCategoriaNivel4").Value, "00") & Format6(snpValores("cdCategoriaNivel5").Value, "00") & Format6(snpValores("cdCategoriaNivel6").Value, "00") & Format6(snpValores("cdCategoriaNivel7").Value, "00")
                    ElseIf Val(mskcdNivel.Text) = 6 Then
                        locCategoria = snpValores("cdCategoriaNivel1").Value & snpValores("cdCategoriaNivel2").Value & Format6(snpValores("cdCategoriaNivel3").Value, "00") & Format6(snpValores("cdCategoriaNivel4").Value, "00") & Format6(snpValores("cdCategoriaNivel5").Value, "00") & Format6(snpValores("cdCategoriaNivel6").Value, "00") & "00"
                    ElseIf Val(mskcdNivel.Text) = 5 Then
                        locCategoria = snpValores("cdCategoriaNivel1").Value & snpValores("cdCategoriaNivel2").Value & Format6(snpValores("cdCategoriaNivel3").Value, "00") & Format6(snpValores("cdCategoriaNivel4").Value, "00") & Format6(snpValores("cdCategoriaNivel5").Value, "00") & "0000"
                    ElseIf Val(mskcdNivel.Text) = 4 Then
                        locCategoria = snpValores("cdCategoriaNivel1").Value & snpValores("cdCategoriaNivel2").Value & Format6(snpValores("cdCategoriaNivel3").Value, "00") & Format6(snpValores("cdCategoriaNivel4").Value, "00") & "000000"
                    ElseIf Val(mskcdNivel.Text) = 3 Then
                        locCategoria = snpValores("cdCategoriaNivel1").Value & snpValores("cdCategoriaNivel2").Value & Format6(snpValores("cdCategoriaNivel3").Value, "00") & "00000000"
                    ElseIf Val(mskcdNivel.Text) = 2 Then
                        locCategoria = snpValores("cdCategoriaNivel1").Value & snpValores("cdCategoriaNivel2").Value & "0000000000"
                    End If

                    ' The peeked row can count as a sub-level only when it starts with the same
                    ' significant prefix, e.g. "3110" for the example above.
                    If Mid(locCategoria, 1, locTamanho) = Mid(locCategoriaValores, 1, locTamanho) Then

                        ' The text checked starts at position locTamanho and is 12 - locTamanho
                        ' characters long, and the flag is set when it differs from "0". At
                        ' locTamanho 12 that text is empty, so a matching prefix always sets the
                        ' flag.
                        If Mid(locCategoria, locTamanho, 12 - locTamanho) <> "0" Then
                            temSubNiveis = True

                        End If
                    End If

                End If
                ' Steps back so the amount columns below are read from the row the method started
                ' on, not from the peeked one.
                snpValores.MovePrevious()

                If temSubNiveis Then


                    ' The selected report option picks which amount column becomes
                    ' locValorSubNivel, and a null column counts as 0. Options 0 and 1 share the
                    ' budgeted column. The checks are independent, so if several options were on,
                    ' the last matching one would win.
                    If optOpcaoRelatorio(0).Value Or optOpcaoRelatorio(1).Value Then
                        locValorSubNivel = If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    End If
                    If optOpcaoRelatorio(2).Value Then
                        locValorSubNivel = If(IsNull(snpValores("ValorEmpenhado").Value), 0, snpValores("ValorEmpenhado").Value)
                    End If
                    If optOpcaoRelatorio(3).Value Then
                        locValorSubNivel = If(IsNull(snpValores("ValorPago").Value), 0, snpValores("ValorPago").Value)
                    End If
                    If optOpcaoRelatorio(4).Value Then
                        locValorSubNivel = If(IsNull(snpValores("saldodespesa").Value), 0, snpValores("saldodespesa").Value)
                    End If
                    If optOpcaoRelatorio(5).Value Then 'Valor liquidado
                        locValorSubNivel = If(IsNull(snpValores("ValorLiquidado").Value), 0, snpValores("ValorLiquidado").Value)
                    End If

                    'Pega o próximo registro
                    snpValores.MoveNext()
                    ' The current row is now consumed and the cursor stays on the next one.
                    ' locCategoriaValores is refreshed to that row's code so the next call starts
                    ' correctly, and at EOF it keeps the old code.
                    If Not snpValores.EOF Then

                        If Val(mskcdNivel.Text) = 7 Then
                            locCategoriaValores = snpValores("cdCategoriaNivel1").Value & snpValores("cdCategoriaNivel2").Value & Format6(snpValores("cdCategoriaNivel3").Value, "00") & Format6(snpValores("cdCategoriaNivel4").Value, "00") & Format6(snpValores("cdCategoriaNivel5").Value, "00") & Format6(snpValores("cdCategoriaNivel6").Value, "00") & Format6(snpValores("cdCategoriaNivel7").Value, "00")
                        ElseIf Val(mskcdNivel.Text) = 6 Then
                            locCategoriaValores = snpValores("cdCategoriaNivel1").Value & snpValores("cdCategoriaNivel2").Value & Format6(snpValores("cdCategoriaNivel3").Value, "00") & Format6(snpValores("cdCategoriaNivel4").Value, "00") & Format6(snpValores("cdCategoriaNivel5").Value, "00") & Format6(snpValores("cdCategoriaNivel6").Value, "00") & "00"
                        ElseIf Val(mskcdNivel.Text) = 5 Then
                            locCategoriaValores = snpValores("cdCategoriaNivel1").Value & snpValores("cdCategoriaNivel2").Value & Format6(snpValores("cdCategoriaNivel3").Value, "00") & Format6(snpValores("cdCategoriaNivel4").Value, "00") & Format6(snpValores("cdCategoriaNivel5").Value, "00") & "0000"
                        ElseIf Val(mskcdNivel.Text) = 4 Then
                            locCategoriaValores = snpValores("cdCategoriaNivel1").Value & snpValores("cdCategoriaNivel2").Value & Format6(snpValores("cdCategoriaNivel3").Value, "00") & Format6(snpValores("cdCategoriaNivel4").Value, "00") & "000000"
                        ElseIf Val(mskcdNivel.Text) = 3 Then
                            locCategoriaValores = snpValores("cdCategoriaNivel1").Value & snpValores("cdCategoriaNivel2").Value & Format6(snpValores("cdCategoriaNivel3").Value, "00") & "00000000"
                        ElseIf Val(mskcdNivel.Text) = 2 Then
                            locCategoriaValores = snpValores("cdCategoriaNivel1").Value & snpValores("cdCategoriaNivel2").Value & "0000000000"
                        End If

                    End If

                    '### Atenção ! Deve ser corrigido também no IRAguardarPesquisa do frmTela  #### '
                    If optOpcaoRelatorio(0).Value Then
                        ' Corrections apply only under option 0 and only while snpDespesaCorrecao
                        ' still has rows. Each such pass consumes one correction row, with a null
                        ' vlCorrecao subtracting 0.
                        If Not snpDespesaCorrecao.EOF Then
                            'O valor sera menor para ficar proporcional
                            locValorSubNivel = locValorSubNivel - If(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)

                            'Pega o próximo registro
                            snpDespesaCorrecao.MoveNext()
                            ' locCategoriaCorrecao is rebuilt from the new correction row's Nivel1
                            ' to Nivel7 columns in the same layout, for the caller to compare. At
                            ' EOF it keeps its previous value.
                            If Not snpDespesaCorrecao.EOF Then

                                If Val(mskcdNivel.Text) = 7 Then
                                    locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & Format6(snpDespesaCorrecao("Nivel3").Value, "00") & Format6(snpDespesaCorrecao("Nivel4").Value, "00") & Format6(snpDespesaCorrecao("Nivel5").Value, "00") & Format6(snpDespesaCorrecao("Nivel6").Value, "00") & Format6(snpDespesaCorrecao("Nivel7").Value, "00")
                                ElseIf Val(mskcdNivel.Text) = 6 Then
                                    locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & Format6(snpDespesaCorrecao("Nivel3").Value, "00") & Format6(snpDespesaCorrecao("Nivel4").Value, "00") & Format6(snpDespesaCorrecao("Nivel5").Value, "00") & Format6(snpDespesaCorrecao("Nivel6").Value, "00") & "00"
                                ElseIf Val(mskcdNivel.Text) = 5 Then
                                    locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & Format6(snpDespesaCorrecao("Nivel3").Value, "00") & Format6(snpDespesaCorrecao("Nivel4").Value, "00") & Format6(snpDespesaCorrecao("Nivel5").Value, "00") & "0000"
                                ElseIf Val(mskcdNivel.Text) = 4 Then
                                    locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & Format6(snpDespesaCorrecao("Nivel3").Value, "00") & Format6(snpDespesaCorrecao("Nivel4").Value, "00") & "000000"
                                ElseIf Val(mskcdNivel.Text) = 3 Then
                                    locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & Format6(snpDespesaCorrecao("Nivel3").Value, "00") & "00000000"
                                ElseIf Val(mskcdNivel.Text) = 2 Then
                                    locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & "0000000000"
                                End If
                            End If

                        End If
                    End If

                End If

            Catch ex As Exception
                ' Any error is shown in a critical message box with the translated error text,
                ' plus the Erl line when it is positive. Nothing is rethrown, so the cursors and
                ' flags stay wherever the failure left them.
                supSMsgBox("O seguinte erro aconteceu na Sub: testa_se_tem_subNiveis" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), vbCritical)
            End Try

        End Sub


    End Class
