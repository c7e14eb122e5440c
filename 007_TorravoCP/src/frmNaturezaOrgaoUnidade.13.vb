' Builds the subtotal lines for each category level of a report on this form. TotalizaNiveis reads
' the current heading code in locCategoriaPrincipal and works out its level from which digit
' groups are non-zero. It then calls the matching totalizaNivelN, which sums the chosen value
' column from snpValores into the shared field locValor, and prints the line through ImprimeLinha.
' Each totalizaNivelN scans forward from the recordset's current position while the level codes
' match the heading, then moves back to that position. Under report option 0, correction amounts
' from snpDespesaCorrecao are subtracted from the sum.
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports <xmlns:ns="http://schemas.microsoft.com/office/2006/excel/main">

Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao.CP_RelatoriosAplicacao
Imports GARMETIX.Financeira.CP.Aplicacao.CP_ConsultasAplicacao
Imports GARMETIX.Financeira.CP.Dominio.CP_RelatoriosDominio
Imports GARMETIX.Financeira.CP.Dominio.CP_ConsultasDominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUForm

#Region "Variaveis e Objetos"

#End Region

#Region "Metodos"
#Region "PRIVADOS"
    ''' <summary>
    ''' Checks the heading code against each level in turn, from level 1 to level 6. Levels 2 and up
    ''' are checked only when the depth typed in mskcdNivel is at least that level. A code is
    ''' treated as level N when its level-N digit group is non-zero, the digits after it evaluate to
    ''' zero, and its first positions equal those of locCategoriaValores. The heading prints only
    ''' when the values recordset has reached the same category prefix. More than one block can run
    ''' for the same code, each printing its own line.
    ''' </summary>
    Private Sub TotalizaNiveis()
        Try
            ' Level-1 test. The first digit must not be "0", the next eight characters must
            ' evaluate to zero, and the first digit must match the values code. For example,
            ' "300000000000" passes when locCategoriaValores also starts with "3".
            If Mid(locCategoriaPrincipal, 1, 1) <> "0" And Val(Mid(locCategoriaPrincipal, 2, 8)) = 0 And Mid(locCategoriaPrincipal, 1, 1) = Mid(locCategoriaValores, 1, 1) Then
                ' listaLinhaEmBranco is set to True by the level-2 block. Because of this, a blank
                ' separator line is printed before every level-1 heading except one that comes
                ' straight after another level-1 heading. The flag is cleared once it has been
                ' used.
                If listaLinhaEmBranco Then
                    supImprimeLinha(locLinha, "")
                End If
                listaLinhaEmBranco = False

                ' totalizaNivel1 overwrites locValor, so the grand totals below must be added
                ' after this call and before ImprimeLinha.
                totalizaNivel1()
                ' Only level-1 sums go into the grand totals, so each amount is counted once.
                ' totalOrcado is added to for option 0 on its own, or for option 1 together with
                ' optListar(2). TotalEmpenhado and totalSaldo are added to only when optListar(2)
                ' is also set.
                If (optOpcaoRelatorio(0).Value) Or (optOpcaoRelatorio(1).Value And optListar(2).Value) Then
                    totalOrcado += locValor
                End If
                If (optOpcaoRelatorio(2).Value And optListar(2).Value) Then
                    TotalEmpenhado += locValor
                End If
                If (optOpcaoRelatorio(4).Value And optListar(2).Value) Then
                    totalSaldo += locValor
                End If
                ImprimeLinha()
            End If

            ' Val of an empty or non-numeric depth gives 0, so in that case only level-1 headings
            ' are totalled.
            If Val(mskcdNivel.Text) >= 2 Then
                ' Level-2 test. For example, with "310000000000", the second digit "1" is non-zero
                ' and Val("0000000") is 0, so the line prints when the values code starts with
                ' "31".
                If Mid(locCategoriaPrincipal, 2, 1) <> "0" And Val(Mid(locCategoriaPrincipal, 3, 7)) = 0 And Mid(locCategoriaPrincipal, 1, 2) = Mid(locCategoriaValores, 1, 2) Then
                    ' Sets the flag so that the next level-1 heading is printed after a blank
                    ' line.
                    listaLinhaEmBranco = True
                    totalizaNivel2()
                    ImprimeLinha()
                End If
            End If

            If Val(mskcdNivel.Text) >= 3 Then
                ' Level-3 test. The two-character group at positions 3 to 4 is compared as text
                ' with "0", and the tail from position 5 must evaluate to zero.
                If Mid(locCategoriaPrincipal, 3, 2) <> "0" And Val(Mid(locCategoriaPrincipal, 5, 8)) = 0 And Mid(locCategoriaPrincipal, 1, 4) = Mid(locCategoriaValores, 1, 4) Then
                    totalizaNivel3()
                    ImprimeLinha()
                End If
            End If

            If Val(mskcdNivel.Text) >= 4 Then
                ' Levels 4 to 6 follow the same pattern, each moving two characters further along
                ' the code. Their sums come from totalizaNivel4 to totalizaNivel6.
                If Mid(locCategoriaPrincipal, 5, 2) <> "0" And Val(Mid(locCategoriaPrincipal, 7, 6)) = 0 And Mid(locCategoriaPrincipal, 1, 6) = Mid(locCategoriaValores, 1, 6) Then
                    totalizaNivel4()
                    ImprimeLinha()
                End If
            End If

            If Val(mskcdNivel.Text) >= 5 Then
                If Mid(locCategoriaPrincipal, 7, 2) <> "0" And Val(Mid(locCategoriaPrincipal, 9, 4)) = 0 And Mid(locCategoriaPrincipal, 1, 8) = Mid(locCategoriaValores, 1, 8) Then
                    totalizaNivel5()
                    ImprimeLinha()
                End If
            End If

            If Val(mskcdNivel.Text) >= 6 Then
                If Mid(locCategoriaPrincipal, 9, 2) <> "0" And Val(Mid(locCategoriaPrincipal, 11, 2)) = 0 And Mid(locCategoriaPrincipal, 1, 10) = Mid(locCategoriaValores, 1, 10) Then
                    totalizaNivel6()
                    ImprimeLinha()
                End If
            End If


        Catch e As Exception
            ' Any error is shown to the user and the sub returns normally. The report carries on
            ' with whatever lines and totals were already produced.
            supSMsgBox("O seguinte erro aconteceu na Sub: " & "TotalizaNiveis" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & IIf(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbCritical)

        End Try
    End Sub

#Region "totalizaNivel1"
    ''' <summary>
    ''' Sums the level-1 amounts into locValor. It adds up the contiguous run of snpValores rows,
    ''' starting at the current record, whose cdCategoriaNivel1 equals the heading's first digit.
    ''' Both recordsets end up back at the record where they started, so the same rows can be
    ''' scanned again for the deeper levels.
    ''' </summary>
    Private Sub totalizaNivel1()
        Dim lInicialMovimentoCorrecao, lInicialMovimentoDespesa As Object
        Try

            ' Starts from zero, so when the recordset is at EOF, or no row matches, the printed
            ' value is 0.
            locValor = 0

            ' The current bookmark is saved before scanning so the position can be restored
            ' afterwards. Otherwise the deeper-level calls would start after the rows they need.
            If Not snpValores.EOF Then
                lInicialMovimentoDespesa = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)  'Na primeira execução, vai ser o primeiro registro.
                Do
                    ' Stops at the first row whose level-1 code differs. Rows that match but come
                    ' after a non-matching row are not included.
                    If (snpValores("cdCategoriaNivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1))) Then
                        Exit Do
                    End If
                    ' When optListar(2) is chosen together with option 2, 3 or 5, rows with idTipo
                    ' = 2 are skipped. They are still passed over by MoveNext.
                    If Not ((optListar(2).Value And (optOpcaoRelatorio(2).Value Or optOpcaoRelatorio(3).Value Or optOpcaoRelatorio(5).Value)) AndAlso snpValores("idTipo").Value = 2) Then
                        If (optOpcaoRelatorio(0).Value Or optOpcaoRelatorio(1).Value) Then
                            ' Each option adds its own column, and a Null value counts as 0. For
                            ' example, ValorOrcado values 100, Null and 50 give locValor = 150.
                            locValor += If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                        End If
                        If (optOpcaoRelatorio(2).Value) Then
                            locValor += If(IsNull(snpValores("ValorEmpenhado").Value), 0, snpValores("ValorEmpenhado").Value)
                        End If
                        If (optOpcaoRelatorio(3).Value) Then
                            locValor += If(IsNull(snpValores("ValorPago").Value), 0, snpValores("ValorPago").Value)
                        End If
                        If (optOpcaoRelatorio(4).Value) Then
                            locValor += If(IsNull(snpValores("saldodespesa").Value), 0, snpValores("saldodespesa").Value)
                        End If
                        If (optOpcaoRelatorio(5).Value) Then
                            locValor += If(IsNull(snpValores("ValorLiquidado").Value), 0, snpValores("ValorLiquidado").Value)
                        End If
                    End If
                    ' The EOF check comes straight after MoveNext, so the next pass never reads
                    ' fields from a position past the last row.
                    snpValores.MoveNext()
                    If snpValores.EOF Then
                        Exit Do
                    End If
                Loop
                ' Moves back to the row where the scan started.
                snpValores.Bookmark = VB6Support.CloneArray6(lInicialMovimentoDespesa)
            End If

            'Depois do movimento da Despesa, faz o do Movimento de Correção Monetária
            If optOpcaoRelatorio(0).Value Then 'Correção de Moeda - Somente para o Orçamento
                ' Only runs under option 0. For example, a sum of 150 with correction rows of 20
                ' and Null gives locValor = 130.
                If Not snpDespesaCorrecao.EOF Then
                    lInicialMovimentoCorrecao = VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False) 'Na primeira execução, vai ser o primeiro registro.
                    Do
                        ' Uses the same contiguous-run rule as above, this time on the Nivel1
                        ' column of the correction recordset.
                        If (snpDespesaCorrecao("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1))) Then
                            Exit Do
                        End If
                        ' Correction amounts are subtracted, not added, and a Null counts as 0.
                        locValor -= If(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)
                        snpDespesaCorrecao.MoveNext()
                        If snpDespesaCorrecao.EOF Then
                            Exit Do
                        End If
                    Loop
                    ' Restores the correction recordset to its starting row, for the same reason
                    ' as the values recordset.
                    snpDespesaCorrecao.Bookmark = VB6Support.CloneArray6(lInicialMovimentoCorrecao)
                End If
            End If
        Catch e As Exception
            ' An error here leaves locValor with the partial sum reached so far. The caller still
            ' prints that value and, for level 1, still adds it to the grand totals.
            supSMsgBox("O seguinte erro aconteceu na Sub: " & "totalizaNivel1" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbCritical)
        End Try
    End Sub
#End Region

#Region "totalizaNivel2"
    ''' <summary>
    ''' Works the same way as totalizaNivel1, except that a row must match both the first and the
    ''' second digit of the heading.
    ''' </summary>
    Private Sub totalizaNivel2()
        Dim lInicialMovimentoCorrecao, lInicialMovimentoDespesa As Object
        Try
            locValor = 0

            If Not snpValores.EOF Then
                'Faz o laço para o movimento da Despesa
                lInicialMovimentoDespesa = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)  'Na primeira execução, vai ser o primeiro registro.
                Do
                    ' A row with the same first digit but a different second digit ends the run.
                    ' For example, for heading "31...", a row at level 1 = 3, level 2 = 2 stops
                    ' the scan.
                    If (snpValores("cdCategoriaNivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or snpValores("cdCategoriaNivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1))) Then
                        Exit Do
                    End If
                    ' Uses the same idTipo = 2 exclusion and the same per-option column choice as
                    ' level 1.
                    If Not ((optListar(2).Value And (optOpcaoRelatorio(2).Value Or optOpcaoRelatorio(3).Value Or optOpcaoRelatorio(5).Value)) AndAlso snpValores("idTipo").Value = 2) Then
                        If (optOpcaoRelatorio(0).Value Or optOpcaoRelatorio(1).Value) Then
                            locValor += If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                        End If
                        If (optOpcaoRelatorio(2).Value) Then
                            locValor += If(IsNull(snpValores("ValorEmpenhado").Value), 0, snpValores("ValorEmpenhado").Value)
                        End If
                        If (optOpcaoRelatorio(3).Value) Then
                            locValor += If(IsNull(snpValores("ValorPago").Value), 0, snpValores("ValorPago").Value)
                        End If
                        If (optOpcaoRelatorio(4).Value) Then
                            locValor += If(IsNull(snpValores("saldodespesa").Value), 0, snpValores("saldodespesa").Value)
                        End If
                        If (optOpcaoRelatorio(5).Value) Then
                            locValor += If(IsNull(snpValores("ValorLiquidado").Value), 0, snpValores("ValorLiquidado").Value)
                        End If
                    End If
                    snpValores.MoveNext()
                    If snpValores.EOF Then
                        Exit Do
                    End If
                Loop
                ' Restores the starting row so that the level-3 and deeper calls scan the same
                ' group again.
                snpValores.Bookmark = VB6Support.CloneArray6(lInicialMovimentoDespesa)
            End If

            'Depois do movimento da Despesa, faz o do Movimento de Correção Monetária
            If optOpcaoRelatorio(0).Value Then 'Correção de Moeda - Somente para o Orçamento
                If Not snpDespesaCorrecao.EOF Then
                    lInicialMovimentoCorrecao = VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False) 'Na primeira execução, vai ser o primeiro registro.
                    Do
                        ' The correction run for level 2 needs both Nivel1 and Nivel2 to match the
                        ' heading.
                        If (snpDespesaCorrecao("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or snpDespesaCorrecao("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1))) Then
                            Exit Do
                        End If
                        locValor -= If(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)
                        snpDespesaCorrecao.MoveNext()
                        If snpDespesaCorrecao.EOF Then
                            Exit Do
                        End If
                    Loop
                    snpDespesaCorrecao.Bookmark = VB6Support.CloneArray6(lInicialMovimentoCorrecao)
                End If
            End If
        Catch e As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: " & "totalizaNivel2" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbCritical)
        End Try
    End Sub
#End Region

#Region "totalizaNivel3"
    ''' <summary>
    ''' Works the same way as totalizaNivel2, adding a match on the two-digit level-3 group at
    ''' positions 3 to 4 of the heading.
    ''' </summary>
    Private Sub totalizaNivel3()
        Dim lInicialMovimentoCorrecao, lInicialMovimentoDespesa As Object
        Try
            locValor = 0

            If Not snpValores.EOF Then
                'Faz o laço para o movimento da Despesa
                lInicialMovimentoDespesa = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)  'Na primeira execução, vai ser o primeiro registro.
                Do
                    ' Val of the two-character group turns "05" into 5, so it is compared
                    ' numerically with cdCategoriaNivel3.
                    If (snpValores("cdCategoriaNivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or snpValores("cdCategoriaNivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) _
                        Or snpValores("cdCategoriaNivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2))) Then
                        Exit Do
                    End If
                    If Not ((optListar(2).Value And (optOpcaoRelatorio(2).Value Or optOpcaoRelatorio(3).Value Or optOpcaoRelatorio(5).Value)) AndAlso snpValores("idTipo").Value = 2) Then
                        If (optOpcaoRelatorio(0).Value Or optOpcaoRelatorio(1).Value) Then
                            locValor += If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                        End If
                        If (optOpcaoRelatorio(2).Value) Then
                            locValor += If(IsNull(snpValores("ValorEmpenhado").Value), 0, snpValores("ValorEmpenhado").Value)
                        End If
                        If (optOpcaoRelatorio(3).Value) Then
                            locValor += If(IsNull(snpValores("ValorPago").Value), 0, snpValores("ValorPago").Value)
                        End If
                        If (optOpcaoRelatorio(4).Value) Then
                            locValor += If(IsNull(snpValores("saldodespesa").Value), 0, snpValores("saldodespesa").Value)
                        End If
                        If (optOpcaoRelatorio(5).Value) Then
                            locValor += If(IsNull(snpValores("ValorLiquidado").Value), 0, snpValores("ValorLiquidado").Value)
                        End If
                    End If
                    snpValores.MoveNext()
                    If snpValores.EOF Then
                        Exit Do
                    End If
                Loop
                snpValores.Bookmark = VB6Support.CloneArray6(lInicialMovimentoDespesa)
            End If

            'Depois do movimento da Despesa, faz o do Movimento de Correção Monetária
            If optOpcaoRelatorio(0).Value Then 'Correção de Moeda - Somente para o Orçamento
                If Not snpDespesaCorrecao.EOF Then
                    lInicialMovimentoCorrecao = VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False) 'Na primeira execução, vai ser o primeiro registro.
                    Do
                        ' The correction run for level 3 needs all three level codes to match the
                        ' heading.
                        If (snpDespesaCorrecao("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or snpDespesaCorrecao("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or _
                            snpDespesaCorrecao("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2))) Then
                            Exit Do
                        End If
                        locValor -= If(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)
                        snpDespesaCorrecao.MoveNext()
                        If snpDespesaCorrecao.EOF Then
                            Exit Do
                        End If
                    Loop
                    snpDespesaCorrecao.Bookmark = VB6Support.CloneArray6(lInicialMovimentoCorrecao)
                End If
            End If
        Catch e As Exception
            ' Uses the same error handling as the other levels, so a failure still lets the caller
            ' print the partial locValor.
            supSMsgBox("O seguinte erro aconteceu na Sub: " & "totalizaNivel3" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbCritical)
        End Try
    End Sub
#End Region

#End Region
#End Region

End Class
