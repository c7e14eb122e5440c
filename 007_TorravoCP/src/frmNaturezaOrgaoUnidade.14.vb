' Computes running totals for a report on expense categories. Each routine sums the chosen value
' column over the rows of snpValores whose category levels match locCategoriaPrincipal down to
' level 4, 5 or 6. Under option 0 it then subtracts the matching vlCorrecao amounts from
' snpDespesaCorrecao. The result is left in the shared field locValor rather than returned, so a
' caller reads it right after the call. Each routine scans forward from the recordset's current
' row and restores the bookmark afterwards, so callers iterating the same recordsets keep their
' position.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUDAO
Imports GARMETIX.Financeira.Aplicacao.RecebimentoDividaAtivaAplicacao

Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUControls.SUForm

#Region "Combos..."
#End Region

#Region "Recordsets..."
#End Region

#Region "Variável..."
#End Region

#Region "Funções..."
    ''' <summary>
    ''' Level-4 total: a row matches when its first four level codes equal those cut from
    ''' locCategoriaPrincipal. No idTipo filter is applied at this level, unlike levels 5 and 6.
    ''' </summary>
    Private Sub totalizaNivel4()
        Dim bkpRecord
        Try
            ' Reset first so a total from the previous call never carries over; if neither
            ' recordset yields a matching row, locValor stays 0.
            locValor = 0
            ' Reading fields at EOF would raise an error, so an exhausted recordset contributes
            ' nothing.
            If Not snpValores.EOF Then
                ' Copy the bookmark bytes so the caller's row can be restored after the forward
                ' scan moves the cursor.
                bkpRecord = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)
                ' Loops while all four levels match. Levels come from fixed positions of
                ' locCategoriaPrincipal: for "1234567890", Mid(1,1)=1, Mid(2,1)=2, Mid(3,2)=34,
                ' Mid(5,2)=56. Only the contiguous run starting at the current row is summed, so
                ' the current row must be the first of its category and rows must be grouped by
                ' these levels. If the current row differs, nothing is added.
                While Not (snpValores("cdCategoriaNivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                           snpValores("cdCategoriaNivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or
                           snpValores("cdCategoriaNivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or
                           snpValores("cdCategoriaNivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)))

                    ' Options 0 and 1 both add ValorOrcado. Each checked branch adds
                    ' independently, and a Null column counts as 0.
                    If optOpcaoRelatorio(0).Value = True Or optOpcaoRelatorio(1).Value = True Then
                        locValor += If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    End If

                    If optOpcaoRelatorio(2).Value = True Then
                        locValor += If(IsNull(snpValores("ValorEmpenhado").Value), 0, snpValores("ValorEmpenhado").Value)
                    End If

                    If optOpcaoRelatorio(3).Value = True Then
                        locValor += If(IsNull(snpValores("ValorPago").Value), 0, snpValores("ValorPago").Value)
                    End If

                    If optOpcaoRelatorio(4).Value = True Then
                        locValor += If(IsNull(snpValores("saldodespesa").Value), 0, snpValores("saldodespesa").Value)
                    End If

                    If optOpcaoRelatorio(5).Value = True Then
                        locValor += If(IsNull(snpValores("ValorLiquidado").Value), 0, snpValores("ValorLiquidado").Value)
                    End If

                    ' EOF is tested right after moving, before the loop condition reads fields of
                    ' a row that does not exist.
                    snpValores.MoveNext()
                    If snpValores.EOF Then Exit While
                End While
                ' Return the cursor to where the caller left it; without this the cursor would
                ' stay past the summed block.
                snpValores.Bookmark = VBLibrary.VB6Support.CloneArray6(bkpRecord)
            End If

            ' Corrections apply only under option 0, so option 1 gives the uncorrected
            ' ValorOrcado. Example: matching ValorOrcado rows of 1000 and 500 with one matching
            ' vlCorrecao of 200 give locValor = 1300.
            If optOpcaoRelatorio(0).Value AndAlso Not snpDespesaCorrecao.EOF Then
                ' bkpRecord can be reused here because the snpValores bookmark has already been
                ' restored.
                bkpRecord = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
                ' Same level match as above, on this recordset's Nivel1..Nivel4 columns; again
                ' only the contiguous run from the current row is read.
                While Not (snpDespesaCorrecao("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                           snpDespesaCorrecao("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or
                           snpDespesaCorrecao("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or
                           snpDespesaCorrecao("Nivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)))

                    ' A Null correction counts as 0.
                    locValor -= If(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)
                    snpDespesaCorrecao.MoveNext()
                    If snpDespesaCorrecao.EOF Then Exit While
                End While
                ' Restoring this bookmark too keeps snpDespesaCorrecao where the caller left it.
                snpDespesaCorrecao.Bookmark = VBLibrary.VB6Support.CloneArray6(bkpRecord)
            End If
        Catch ex As Exception
            ' On any error the message shows the translated error and, when known, the line.
            ' locValor keeps whatever partial total was reached, and the bookmark is not restored.
            SULibrary.modSULIB.supSMsgBox("O seguinte erro aconteceu na Sub: totalizaNivel4" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Level-5 total: works as level 4, but also matches cdCategoriaNivel5 against characters 7-8
    ''' of locCategoriaPrincipal and filters on idTipo.
    ''' </summary>
    Private Sub totalizaNivel5()
        Dim bkpRecord
        Try
            locValor = 0
            If Not snpValores.EOF Then
                bkpRecord = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)
                While Not (snpValores("cdCategoriaNivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                           snpValores("cdCategoriaNivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or
                           snpValores("cdCategoriaNivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or
                           snpValores("cdCategoriaNivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)) Or
                           snpValores("cdCategoriaNivel5").Value <> Val(Mid(locCategoriaPrincipal, 7, 2)))

                    ' When optListar(2) is on and the report shows ValorEmpenhado, ValorPago or
                    ' ValorLiquidado, rows with idTipo 2 are left out of the sum. They are still
                    ' stepped over, so the scan continues past them.
                    If optListar(2).Value And (optOpcaoRelatorio(2).Value Or optOpcaoRelatorio(3).Value Or optOpcaoRelatorio(5).Value) Then
                        If snpValores("idTipo").Value = 2 Then GoTo finalProRegistro
                    End If

                    If optOpcaoRelatorio(0).Value = True Or optOpcaoRelatorio(1).Value = True Then
                        locValor += If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    End If

                    If optOpcaoRelatorio(2).Value = True Then
                        locValor += If(IsNull(snpValores("ValorEmpenhado").Value), 0, snpValores("ValorEmpenhado").Value)
                    End If

                    If optOpcaoRelatorio(3).Value = True Then
                        locValor += If(IsNull(snpValores("ValorPago").Value), 0, snpValores("ValorPago").Value)
                    End If

                    If optOpcaoRelatorio(4).Value = True Then
                        locValor += If(IsNull(snpValores("saldodespesa").Value), 0, snpValores("saldodespesa").Value)
                    End If

                    If optOpcaoRelatorio(5).Value = True Then
                        locValor += If(IsNull(snpValores("ValorLiquidado").Value), 0, snpValores("ValorLiquidado").Value)
                    End If
' Both counted and skipped rows reach this label, so the advance and EOF check run once per row.
finalProRegistro:
                    snpValores.MoveNext()
                    If snpValores.EOF Then Exit While
                End While
                snpValores.Bookmark = VBLibrary.VB6Support.CloneArray6(bkpRecord)
            End If

            ' The correction pass matches Nivel5 as well, so only corrections of this exact
            ' level-5 category are subtracted.
            If optOpcaoRelatorio(0).Value AndAlso Not snpDespesaCorrecao.EOF Then
                bkpRecord = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
                While Not (snpDespesaCorrecao("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                           snpDespesaCorrecao("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or
                           snpDespesaCorrecao("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or
                           snpDespesaCorrecao("Nivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)) Or
                           snpDespesaCorrecao("Nivel5").Value <> Val(Mid(locCategoriaPrincipal, 7, 2)))

                    locValor -= If(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)
                    snpDespesaCorrecao.MoveNext()
                    If snpDespesaCorrecao.EOF Then Exit While
                End While
                snpDespesaCorrecao.Bookmark = VBLibrary.VB6Support.CloneArray6(bkpRecord)
            End If
        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox("O seguinte erro aconteceu na Sub: totalizaNivel5" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Level-6 total: also compares cdCategoriaNivel6 with characters 9-10 of
    ''' locCategoriaPrincipal; for "1234567890" the six codes are 1, 2, 34, 56, 78, 90. Otherwise it
    ''' follows the level-5 routine step by step.
    ''' </summary>
    Private Sub totalizaNivel6()
        Dim bkpRecord
        Try
            locValor = 0
            If Not snpValores.EOF Then
                bkpRecord = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)
                While Not (snpValores("cdCategoriaNivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                           snpValores("cdCategoriaNivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or
                           snpValores("cdCategoriaNivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or
                           snpValores("cdCategoriaNivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)) Or
                           snpValores("cdCategoriaNivel5").Value <> Val(Mid(locCategoriaPrincipal, 7, 2)) Or
                           snpValores("cdCategoriaNivel6").Value <> Val(Mid(locCategoriaPrincipal, 9, 2)))

                    ' Same idTipo 2 exclusion as level 5, applied before any column is added.
                    If optListar(2).Value And (optOpcaoRelatorio(2).Value Or optOpcaoRelatorio(3).Value Or optOpcaoRelatorio(5).Value) Then
                        If snpValores("idTipo").Value = 2 Then GoTo finalProRegistro
                    End If

                    If optOpcaoRelatorio(0).Value = True Or optOpcaoRelatorio(1).Value = True Then
                        locValor += If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    End If

                    If optOpcaoRelatorio(2).Value = True Then
                        locValor += If(IsNull(snpValores("ValorEmpenhado").Value), 0, snpValores("ValorEmpenhado").Value)
                    End If

                    If optOpcaoRelatorio(3).Value = True Then
                        locValor += If(IsNull(snpValores("ValorPago").Value), 0, snpValores("ValorPago").Value)
                    End If

                    If optOpcaoRelatorio(4).Value = True Then
                        locValor += If(IsNull(snpValores("saldodespesa").Value), 0, snpValores("saldodespesa").Value)
                    End If

                    If optOpcaoRelatorio(5).Value = True Then
                        locValor += If(IsNull(snpValores("ValorLiquidado").Value), 0, snpValores("ValorLiquidado").Value)
                    End If

finalProRegistro:
                    snpValores.MoveNext()
                    If snpValores.EOF Then Exit While
                End While
                snpValores.Bookmark = VBLibrary.VB6Support.CloneArray6(bkpRecord)
            End If

            ' Corrections are matched on all six levels and taken off only under option 0.
            If optOpcaoRelatorio(0).Value AndAlso Not snpDespesaCorrecao.EOF Then
                bkpRecord = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
                While Not (snpDespesaCorrecao("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                           snpDespesaCorrecao("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or
                           snpDespesaCorrecao("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or
                           snpDespesaCorrecao("Nivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)) Or
                           snpDespesaCorrecao("Nivel5").Value <> Val(Mid(locCategoriaPrincipal, 7, 2)) Or
                           snpDespesaCorrecao("Nivel6").Value <> Val(Mid(locCategoriaPrincipal, 9, 2)))

                    locValor -= If(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)
                    snpDespesaCorrecao.MoveNext()
                    If snpDespesaCorrecao.EOF Then Exit While
                End While
                snpDespesaCorrecao.Bookmark = VBLibrary.VB6Support.CloneArray6(bkpRecord)
            End If
        Catch ex As Exception
            ' Same handler as the other levels; the routine name in the message tells which level
            ' failed.
            SULibrary.modSULIB.supSMsgBox("O seguinte erro aconteceu na Sub: totalizaNivel6" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbOKOnly + vbCritical)
        End Try
    End Sub
#End Region

End Class
