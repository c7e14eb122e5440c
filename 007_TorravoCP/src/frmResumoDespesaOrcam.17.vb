' Within a budget expense summary form, decides whether the current category row of the report
' recordset has child categories beneath it and, if so, totals their amounts into form-level
' subtotal fields. The parent code, held in locCatEconomica as a 12-character string built from
' seven level columns, is trimmed of trailing "00" pairs to find its significant prefix. The
' recordset is peeked one row ahead and then scanned forward over each following row that shares
' that prefix. When grouping by funding source or application code, those must match too. The
' cursor is then put back on the starting row by bookmark, and callers read locTemSubNiveis and
' the locvl...Sub fields afterward.
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary.SUFuncoes
Imports SULibrary.modRotExcel
Imports GARMETIX.Financeira.Dominio.Contas.CP
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Tabelas
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports Microsoft.Office.Interop
Imports VBLibrary

Partial Public Class frmResumoDespesaOrcam
    Inherits SUForm
    ''' <summary>
    ''' Takes no arguments and returns nothing: it reports only through locTemSubNiveis and the
    ''' subtotal fields, which it resets at the start of every call. snpRelatorio must be on the
    ''' parent row and support MovePrevious and bookmarks.
    ''' </summary>
    Private Sub testa_se_tem_subNiveis()
        Dim locCatEconomicaAux As String
        Dim locTam As Short
        Dim locMarca As Object


        ' A working copy is used so locCatEconomica keeps the parent code for every prefix
        ' comparison, while locCatEconomicaAux is reused for the rows being scanned.
        locCatEconomicaAux = locCatEconomica

        ' The default of 12 keeps the whole code as the prefix when the last two-digit level is
        ' not "00".
        locTam = 12
        locMarca = ""

        ' Subtotals are cleared on every call, so a row without children leaves them at zero
        ' instead of carrying the previous group's sums.
        locvlOrcadoSub = 0
        locvlSuplementadoSub = 0
        locvlReducaoSub = 0
        locvlReservadoSub = 0
        locvlCreditoSub = 0
        locvlDisponivelSub = 0
        locvlEmpenhadoAnoSub = 0
        locvlEmpenhadoMesSub = 0
        locvlLiquidadoAnoSub = 0
        locvlLiquidadoMesSub = 0
        locvlPagoAnoSub = 0
        locvlPagoMesSub = 0
        locvlAEfetuarSub = 0
        locvlAPagarSub = 0
        locvlAnuladoAnoSub = 0
        ' These two are reset here as well, but nothing in this method adds to them.
        locVlCalculo = 0
        locReversao = 0

        ' Zero is False; the flag becomes True only when the peeked row turns out to be a child.
        locTemSubNiveis = 0

        ' Each nested test strips one trailing "00" pair, so locTam ends as the length of the
        ' identifying prefix. Example: levels 3, 1, 90, 39, 0, 0, 0 give "319039000000". The pairs
        ' at positions 11, 9 and 7 are "00" but the pair at 5 is "39", so locTam is 6 and children
        ' are rows starting with "319039".
        If VB.Mid(locCatEconomicaAux, 11, 2) = "00" Then
            locTam = 10

            If VB.Mid(locCatEconomicaAux, 9, 2) = "00" Then
                locTam = 8

                If VB.Mid(locCatEconomicaAux, 7, 2) = "00" Then
                    locTam = 6

                    If VB.Mid(locCatEconomicaAux, 5, 2) = "00" Then
                        locTam = 4

                        If VB.Mid(locCatEconomicaAux, 3, 2) = "00" Then
                            locTam = 2

                            ' This test is reached only when every pair from position 3 on is
                            ' "00"; the second character alone then picks 1 or 0.
                            If VB.Mid(locCatEconomicaAux, 2, 1) = "0" Then
                                locTam = 1
                            Else
                                locTam = 0
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Peeks at the following row. Hitting EOF here means the current row is the last one, and
        ' the flag stays False.
        snpRelatorio.MoveNext()
        If Not snpRelatorio.EOF Then
            ' Built the same way as the parent code: the first two levels are joined as they are,
            ' then five levels are each formatted to two digits, so positions line up between
            ' codes.
            locCatEconomicaAux = snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel7").Value, "00", 0, 0)
            ' The next row can only be a child if it shares the parent's significant prefix.
            If Mid(locCatEconomicaAux, 1, locTam) = Mid(locCatEconomica, 1, locTam) Then
                ' The rest of the code after the prefix is compared with "0". Any other text, such
                ' as "010000" for a child of the example above, marks sub-levels.
                If Mid(locCatEconomicaAux, locTam + 1, 12 - locTam) <> "0" Then
                    locTemSubNiveis = True
                End If
            End If
        End If

        ' Steps back to the parent row, including after an EOF peek, so the bookmark taken next
        ' belongs to the parent.
        snpRelatorio.MovePrevious()

        If locTemSubNiveis Then
            ' The parent's bookmark is copied into locMarca so the cursor can be returned to it
            ' after the forward scan.
            locMarca = VB6Support.CloneArray6(Of Byte)(snpRelatorio.Bookmark, False)
            ' Moves onto the first child. locCatEconomicaAux already holds that row's code from
            ' the peek, so the first loop test needs no rebuild.
            snpRelatorio.MoveNext()
            ' With more than one funding source, the scan also stops at the first row whose source
            ' differs from locFonteRecurso.
            If PorFonteRecurso And locQtdeFonte > 1 Then
                If PorCodigoAplicacao Then
                    ' Stops at the first row whose prefix, funding source or application code
                    ' differs. Rows are summed only while all three still match, so only children
                    ' adjacent to the parent are counted.
                    Do Until Mid(locCatEconomicaAux, 1, locTam) <> Mid(locCatEconomica, 1, locTam) Or snpRelatorio("cdFonteRecurso").Value <> locFonteRecurso Or snpRelatorio("cdAplicacao").Value <> AplicacaoAnterior

                        ' When option 5 is selected, only the monthly columns are summed. The
                        ' month's annulled amount goes into the reduction subtotal in place of the
                        ' Reducao column.
                        If optOpcao(5).Value Then
                            ' IIf turns a Null column into 0, so a missing amount adds nothing
                            ' instead of breaking the sum.
                            locvlReducaoSub = locvlReducaoSub + IIf(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                            locvlEmpenhadoMesSub = locvlEmpenhadoMesSub + IIf(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locvlLiquidadoMesSub = locvlLiquidadoMesSub + IIf(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locvlPagoMesSub = locvlPagoMesSub + IIf(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                        Else
                            ' Otherwise every annual and monthly column is added into its matching
                            ' subtotal.
                            locvlOrcadoSub = locvlOrcadoSub + IIf(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                            locvlSuplementadoSub = locvlSuplementadoSub + IIf(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                            locvlReducaoSub = locvlReducaoSub + IIf(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
                            locvlReservadoSub = locvlReservadoSub + IIf(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
                            locvlAnuladoAnoSub = locvlAnuladoAnoSub + IIf(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
                            locvlCreditoSub = locvlCreditoSub + IIf(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                            locvlDisponivelSub = locvlDisponivelSub + IIf(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
                            locvlEmpenhadoMesSub = locvlEmpenhadoMesSub + IIf(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locvlLiquidadoMesSub = locvlLiquidadoMesSub + IIf(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locvlPagoMesSub = locvlPagoMesSub + IIf(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                            locvlAPagarSub = locvlAPagarSub + IIf(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
                            locvlEmpenhadoAnoSub = locvlEmpenhadoAnoSub + IIf(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                            locvlLiquidadoAnoSub = locvlLiquidadoAnoSub + IIf(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
                            locvlPagoAnoSub = locvlPagoAnoSub + IIf(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
                            locvlAEfetuarSub = locvlAEfetuarSub + IIf(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
                        End If

                        ' Advances first, then leaves on EOF before any column is read, since
                        ' there is no current row past the end.
                        snpRelatorio.MoveNext()
                        If snpRelatorio.EOF Then Exit Do

                        ' Rebuilds the code for the new row so the Until test compares it against
                        ' the parent prefix.
                        locCatEconomicaAux = snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel7").Value, "00", 0, 0)
                    Loop
                Else
                    ' The same scan with only the funding source checked; a change of application
                    ' code does not stop it.
                    Do Until Mid(locCatEconomicaAux, 1, locTam) <> Mid(locCatEconomica, 1, locTam) Or snpRelatorio("cdFonteRecurso").Value <> locFonteRecurso

                        If optOpcao(5).Value Then
                            locvlReducaoSub = locvlReducaoSub + IIf(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                            locvlEmpenhadoMesSub = locvlEmpenhadoMesSub + IIf(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locvlLiquidadoMesSub = locvlLiquidadoMesSub + IIf(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locvlPagoMesSub = locvlPagoMesSub + IIf(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                        Else
                            locvlOrcadoSub = locvlOrcadoSub + IIf(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                            locvlSuplementadoSub = locvlSuplementadoSub + IIf(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                            locvlReducaoSub = locvlReducaoSub + IIf(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
                            locvlReservadoSub = locvlReservadoSub + IIf(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
                            locvlAnuladoAnoSub = locvlAnuladoAnoSub + IIf(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
                            locvlCreditoSub = locvlCreditoSub + IIf(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                            locvlDisponivelSub = locvlDisponivelSub + IIf(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
                            locvlEmpenhadoMesSub = locvlEmpenhadoMesSub + IIf(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locvlLiquidadoMesSub = locvlLiquidadoMesSub + IIf(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locvlPagoMesSub = locvlPagoMesSub + IIf(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                            locvlAPagarSub = locvlAPagarSub + IIf(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
                            locvlEmpenhadoAnoSub = locvlEmpenhadoAnoSub + IIf(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                            locvlLiquidadoAnoSub = locvlLiquidadoAnoSub + IIf(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
                            locvlPagoAnoSub = locvlPagoAnoSub + IIf(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
                            locvlAEfetuarSub = locvlAEfetuarSub + IIf(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
                        End If

                        ' Same advance-then-check order as the loop above, for the same reason.
                        snpRelatorio.MoveNext()
                        If snpRelatorio.EOF Then Exit Do

                        locCatEconomicaAux = snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel7").Value, "00", 0, 0)
                    Loop
                End If
            Else
                ' Without source grouping, only the category prefix decides where the children
                ' end.
                Do While Mid(locCatEconomicaAux, 1, locTam) = Mid(locCatEconomica, 1, locTam)

                    ' Same column split as the grouped loops: monthly columns only under option 5,
                    ' all columns otherwise.
                    If optOpcao(5).Value Then
                        locvlReducaoSub = locvlReducaoSub + IIf(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                        locvlEmpenhadoMesSub = locvlEmpenhadoMesSub + IIf(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                        locvlLiquidadoMesSub = locvlLiquidadoMesSub + IIf(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                        locvlPagoMesSub = locvlPagoMesSub + IIf(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                    Else
                        locvlOrcadoSub = locvlOrcadoSub + IIf(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                        locvlSuplementadoSub = locvlSuplementadoSub + IIf(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                        locvlReducaoSub = locvlReducaoSub + IIf(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
                        locvlReservadoSub = locvlReservadoSub + IIf(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
                        locvlAnuladoAnoSub = locvlAnuladoAnoSub + IIf(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
                        locvlCreditoSub = locvlCreditoSub + IIf(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                        locvlDisponivelSub = locvlDisponivelSub + IIf(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
                        locvlEmpenhadoMesSub = locvlEmpenhadoMesSub + IIf(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                        locvlLiquidadoMesSub = locvlLiquidadoMesSub + IIf(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                        locvlPagoMesSub = locvlPagoMesSub + IIf(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                        locvlAPagarSub = locvlAPagarSub + IIf(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
                        locvlEmpenhadoAnoSub = locvlEmpenhadoAnoSub + IIf(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                        locvlLiquidadoAnoSub = locvlLiquidadoAnoSub + IIf(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
                        locvlPagoAnoSub = locvlPagoAnoSub + IIf(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
                        locvlAEfetuarSub = locvlAEfetuarSub + IIf(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
                    End If

                    ' Leaving on EOF skips the rebuild, so the loop condition is never evaluated
                    ' past the last row.
                    snpRelatorio.MoveNext()
                    If snpRelatorio.EOF Then Exit Do

                    locCatEconomicaAux = snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdCategoriaNivel7").Value, "00", 0, 0)
                Loop
            End If
            ' Returns the cursor to the parent row, including after an EOF exit, so the caller's
            ' own iteration continues from where it called this method.
            snpRelatorio.Bookmark = VB6Support.CloneArray6(locMarca)
        End If


    End Sub

End Class
