' Builds part of a revenue-versus-expense statement written to a spreadsheet, where each row pairs
' a revenue line in columns 1 to 4 with an expense line in columns 5 to 8. MontaSQLReceita loads
' revenue totals per economic category into snpRelatorio, and the row routines walk that cursor
' and snpDespesa side by side, printing a description, a value, and either a group subtotal or a
' percentage of locTotalReceita. Corrections from snpReceitaCorrecao and snpDespesaCorrecao are
' subtracted merge-style: each correction cursor advances only when its key matches the current
' row, so it must be sorted in the same order as the main cursor. Form-level counters and running
' totals (row counts, group sizes, section totals and the locImp flags) are shared by these
' routines and decide when section headers and subtotals appear.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.FuncoesVBLibrary

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Windows.Forms
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports Microsoft.VisualBasic

Partial Public Class frmDemonstReceitaDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints the current snpDespesa row as a current intra-budget expense in columns 5 to 8, then
    ''' advances snpDespesa, so each call consumes exactly one expense record.
    ''' </summary>
    Private Sub DespesaCorrenteIntra()

        Try

            locVlTemporario = 0
            ' The section header is written only once, on the first Tipo 4 record; locImpCorIntra
            ' stays True afterwards and suppresses it for the rest of the group.
            If locImpCorIntra = False And snpDespesa!Tipo.Value = 4 Then
                locImpCorIntra = True
                If chkPercentual.Value = 0 Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                End If
                ' Closes the row already in progress with merges and borders before moving down,
                ' so the header sits on a row of its own and the first data row follows it.
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.xlContinuo, -4138, 0, SULibrary.XL_BORDAINTERNA.xlDescontinuo, -4138, 0)
                supXLSPulaLinha(1, locLinhaXLS)
                supXLSImprimeCelula("Receitas Correntes Intraorçamentárias", locLinhaXLS, 1, "E")
                supXLSImprimeCelula("Despesas Correntes Intraorçamentárias", locLinhaXLS, 5, "E")
                If chkPercentual.Value = 0 Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.xlContinuo, -4138, 0, SULibrary.XL_BORDAINTERNA.xlDescontinuo, -4138, 0)
                supXLSPulaLinha(1, locLinhaXLS)
            End If

            ' locContaDespesa counts rows printed within the group and is compared with
            ' locDespesaCorrente below to detect the group's last row.
            locContaDespesa += 1
            locdsCatEconomica = funBuscaCatEconomica(snpDespesa!cdCategoriaNivel1.Value, snpDespesa!cdCategoriaNivel2.Value, 0, 0, 0, 0, 0, 0)
            ' An empty description means no economic category was found for the two category
            ' codes, so a placeholder is printed; otherwise only the first 25 characters are kept
            ' to fit the column.
            If locdsCatEconomica = "" Then
                supXLSImprimeCelula(" Cat. Econômica inválida", locLinhaXLS, 5, "E")
            Else
                supXLSImprimeCelula(" " & Mid$(locdsCatEconomica, 1, 25), locLinhaXLS, 5, "E")
            End If
            ' A null amount counts as zero, so the row still prints and the totals stay numeric.
            locVlTemporario = If(IsNull(snpDespesa!vlDespesa.Value), 0, snpDespesa!vlDespesa.Value)
            ' Corrections are applied only in the first report option, and only when the
            ' correction cursor still has records.
            If optOpcao(0).Value Then
                If Not snpDespesaCorrecao.EOF Then
                    If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1) Then
                        ' Keys are compared as concatenated strings; for example Tipo 4 with
                        ' categories 3 and 1 gives "431" on both sides when they match. The cursor
                        ' moves only on a match, so a correction with no matching expense blocks
                        ' all later corrections.
                        If snpDespesa!Tipo.Value & snpDespesa!cdCategoriaNivel1.Value & snpDespesa!cdCategoriaNivel2.Value = snpDespesaCorrecao!Tipo.Value & snpDespesaCorrecao!cdCategoriaNivel1.Value & snpDespesaCorrecao!cdCategoriaNivel2.Value Then
                            locVlTemporario -= If(IsNull(snpDespesaCorrecao!vlCorrecao.Value), 0, snpDespesaCorrecao!vlCorrecao.Value)
                            snpDespesaCorrecao.MoveNext()
                        End If
                    Else
                        ' Outside the intra-budget layout the key leaves out Tipo and uses only
                        ' the two category codes.
                        If snpDespesa!cdCategoriaNivel1.Value & snpDespesa!cdCategoriaNivel2.Value = snpDespesaCorrecao!cdCategoriaNivel1.Value & snpDespesaCorrecao!cdCategoriaNivel2.Value Then
                            locVlTemporario -= If(IsNull(snpDespesaCorrecao!vlCorrecao.Value), 0, snpDespesaCorrecao!vlCorrecao.Value)
                            snpDespesaCorrecao.MoveNext()
                        End If
                    End If
                End If
            End If

            ' The net value after correction goes in column 6.
            SubImprimeCelulaNumericoDecimal(locLinhaXLS, 6, locVlTemporario)

            ' In percentage mode column 8 holds the row's share of total revenue, for example 250
            ' against 1000 gives 25; a zero value or zero revenue prints 0 and avoids dividing by
            ' zero.
            If chkPercentual.Value = 1 Then
                If locVlTemporario <> 0 And locTotalReceita <> 0 Then
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, locVlTemporario / locTotalReceita * 100)
                Else
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, 0)
                End If
            End If

            ' locVlDespesa accumulates across every expense section, while locTotalDesCorIntra
            ' holds only this group.
            locVlDespesa += locVlTemporario
            locTotalDesCorIntra += locVlTemporario

            ' Without percentages the group subtotal goes in column 7 on the group's last row
            ' only, in the merged 7 to 8 cell.
            If chkPercentual.Value = 0 Then
                If locContaDespesa = locDespesaCorrente Then
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locTotalDesCorIntra)
                End If
            End If

            snpDespesa.MoveNext()

            ' locSnpDespesa tells the callers that no expense rows remain to pair with revenue
            ' rows.
            If snpDespesa.EOF Then locSnpDespesa = False

        Catch ex As Exception
            ' Errors are shown to the user rather than raised, so the caller continues with
            ' whatever state the routine had reached.
            supSMsgBox("O seguinte erro aconteceu na Sub: DespesaCorrenteIntra" & vbNewLine & vbNewLine & vbNewLine _
            & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the revenue query into glbSQL and opens it as snpRelatorio; the first two options use
    ''' planned values and the third uses collected values over a month range.
    ''' </summary>
    Private Sub MontaSQLReceita()


        ' Options 0 and 1 sum the planned revenue plus every planned deduction column from Receita
        ' joined to SaldoReceita.
        If optOpcao(0).Value Or optOpcao(1).Value Then

            glbSQL = "SELECT Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, idContaRedutora,"
            ' With the intra-budget layout a Tipo column maps category 7 to 2, 2 to 3 and 8 to 4,
            ' keeping 1 as 1, so ordering by Tipo yields categories 1, 7, 2, 8: current,
            ' intra-budget current, capital, intra-budget capital.
            If Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1 Then
                glbSQL += " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
                glbSQL += " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
                glbSQL += " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
                glbSQL += " Receita.cdCategoriaNivel1))) AS Tipo, "
            End If
            glbSQL += " (SUM(SaldoReceita.vlPrevDedRenuncia) + "
            glbSQL += " SUM(SaldoReceita.vlPrevDedRestituicao) + "
            glbSQL += " SUM(SaldoReceita.vlPrevDedDescontoConcedido) + "
            glbSQL += " SUM(SaldoReceita.vlPrevDedCompensacao) + "
            glbSQL += " SUM(SaldoReceita.vlPrevDedOutrasDeducoes) + "
            glbSQL += " SUM(SaldoReceita.vlPrevDedFUNDEB) + "
            glbSQL += " SUM(SaldoReceita.vlPrevDedRetificacao) + "
            glbSQL += " SUM(SaldoReceita.vlReceitaPrevista)) as vlReceita"
            glbSQL += " FROM Receita, SaldoReceita "
            glbSQL += " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
            glbSQL += " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
            ' Option 1 is cumulative up to the final month; option 0 has no month filter.
            If optOpcao(1).Value Then
                glbSQL += " AND dtMesMovimento <= " & Val(mskdtMesFinal.Text)
            End If

            ' When the unit group is not consolidated, rows are limited to the group's unit list,
            ' which is appended as-is after IN.
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL += " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            ' Categories 7 and 8 are fetched only in the intra-budget layout; otherwise the query
            ' returns categories 1 and 2 and has no Tipo column.
            If Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1 Then
                glbSQL += " AND Receita.cdCategoriaNivel1 IN(1,2,7,8) "
            Else
                glbSQL += " AND Receita.cdCategoriaNivel1 IN(1,2)"
            End If
            glbSQL += " GROUP BY Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, idContaRedutora "
            glbSQL += " ORDER BY "
            ' Tipo is the leading sort key only when it was selected; the row routines read Tipo,
            ' so they rely on this layout.
            If Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1 Then glbSQL += " Tipo, "
            glbSQL += " Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2 "

        ElseIf optOpcao(2).Value Then

            ' Option 2 derives both category levels from the revenue nature code through
            ' dbo.funRetornaNivel and reads dataview_receita instead of Receita.
            glbSQL = "SELECT dbo.funRetornaNivel(Receita.cdNaturezaReceita, 1) as cdCategoriaNivel1, "
            glbSQL += " dbo.funRetornaNivel(Receita.cdNaturezaReceita, 2) as cdCategoriaNivel2, "
            glbSQL += " idContaRedutora , "
            If Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1 Then
                glbSQL += " IIF(dbo.funRetornaNivel(Receita.cdNaturezaReceita, 1) = 7, 2, "
                glbSQL += " IIF(dbo.funRetornaNivel(Receita.cdNaturezaReceita, 1) = 2, 3, "
                glbSQL += " IIF(dbo.funRetornaNivel(Receita.cdNaturezaReceita, 1) = 8, 4, "
                glbSQL += " dbo.funRetornaNivel(Receita.cdNaturezaReceita, 1)))) AS Tipo, "
            End If
            ' Collected revenue is added to the deduction columns, and the range is limited
            ' between the initial and final months.
            glbSQL += " (SUM(vlReceitaArrecadada) + SUM(vlDedRenuncia) + SUM(vlDedRestituicao) +"
            glbSQL += " SUM(vlDedDescontoConcedido) + SUM(vlDedCompensacao) + SUM(vlDedOutrasDeducoes) +"
            glbSQL += " SUM(vlDedFUNDEB) + SUM(vlDedRetificacao)) as vlReceita"
            glbSQL += " FROM dataview_receita Receita, SaldoReceita "
            glbSQL += " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
            glbSQL += " AND dtMesMovimento Between " & Val(mskdtMesInicial.Text) & " And " & Val(mskdtMesFinal.Text)
            glbSQL += " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL += " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1 Then
                glbSQL += " AND dbo.funRetornaNivel(Receita.cdNaturezaReceita, 1) IN(1,2,7,8) "
            Else
                glbSQL += " AND dbo.funRetornaNivel(Receita.cdNaturezaReceita, 1) IN(1,2)"
            End If
            glbSQL += " GROUP BY dbo.funRetornaNivel(Receita.cdNaturezaReceita, 1), dbo.funRetornaNivel(Receita.cdNaturezaReceita, 2), idContaRedutora "
            glbSQL += " ORDER BY "
            If Val(mskcdUG.Text) < 9000 Or chkIntra.Value = 1 Then glbSQL += " Tipo, "
            glbSQL += " dbo.funRetornaNivel(Receita.cdNaturezaReceita, 1), " & _
                      "dbo.funRetornaNivel(Receita.cdNaturezaReceita, 2) "
        End If
        ' A zero return from supCreateRecordset means the recordset was not opened, and the
        ' routine leaves without further work.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpRelatorio) = 0 Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Prints the current snpRelatorio row as an intra-budget capital revenue in columns 1 to 4
    ''' and, when a capital intra expense is pending, fills the same row's expense side through
    ''' DespesaCapitalIntra.
    ''' </summary>
    Private Sub ReceitaCapitalIntra()

        Try

            ' A change of revenue category starts a new section; locCatReceita holds the category
            ' of the previous row.
            If locCatReceita <> snpRelatorio!cdCategoriaNivel1.Value Then
                ' Coming from current revenue (category 1 or 7) while expenses are already in
                ' category 3, the current block is totalled and the general capital header is
                ' printed before the intra-budget one.
                If (locCatReceita = "1" Or locCatReceita = "7") And locCatDespesa = "3" Then
                    TotalCorrente()
                    supXLSImprimeCelula("Receitas de Capital", locLinhaXLS, 1, "E")
                    supXLSImprimeCelula("Despesas de Capital", locLinhaXLS, 5, "E")
                    If chkPercentual.Value = 0 Then
                        supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                        supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                    End If
                    supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.xlContinuo, -4138, 0, SULibrary.XL_BORDAINTERNA.xlDescontinuo, -4138, 0)
                    supXLSPulaLinha(1, locLinhaXLS)
                End If
                ' Per-section counters restart, so locContaReceita and locvlReceitaIntra count and
                ' sum only this section.
                locContaReceita = 0
                locvlReceitaIntra = 0
                locCatReceita = snpRelatorio!cdCategoriaNivel1.Value
                locImpCapIntra = True
                If chkPercentual.Value = 0 Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.xlContinuo, -4138, 0, SULibrary.XL_BORDAINTERNA.xlDescontinuo, -4138, 0)
                supXLSPulaLinha(1, locLinhaXLS)

                supXLSImprimeCelula("Receitas de Capital Intraorçamentária", locLinhaXLS, 1, "E")
                supXLSImprimeCelula("Despesas de Capital Intraorçamentária", locLinhaXLS, 5, "E")
                If chkPercentual.Value = 0 Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.xlContinuo, -4138, 0, SULibrary.XL_BORDAINTERNA.xlDescontinuo, -4138, 0)
                supXLSPulaLinha(1, locLinhaXLS)
                ' Set to -1 (True) so that the capital total is printed later.
                locImprimeTotCapital = -1
            End If
            locContaReceita += 1
            locdsCatEconomica = funBuscaCatEconomica(snpRelatorio!cdCategoriaNivel1.Value, snpRelatorio!cdCategoriaNivel2.Value, 0, 0, 0, 0, 0, 0)
            If locdsCatEconomica = "" Then
                supXLSImprimeCelula(" Cat. Econômica inválida", locLinhaXLS, 1, "E")
            Else
                supXLSImprimeCelula(" " & Mid$(locdsCatEconomica, 1, 25), locLinhaXLS, 1, "E")
            End If
            ' Null revenue counts as zero; in option 0 a matching correction (same Tipo and
            ' categories) is then subtracted and the correction cursor advances.
            locVlTemporario = If(IsNull(snpRelatorio!vlReceita.Value), 0, snpRelatorio!vlReceita.Value)
            If optOpcao(0).Value Then
                If Not snpReceitaCorrecao.EOF Then
                    If snpRelatorio!Tipo.Value & snpRelatorio!cdCategoriaNivel1.Value & snpRelatorio!cdCategoriaNivel2.Value = snpReceitaCorrecao!Tipo.Value & snpReceitaCorrecao!cdCategoriaNivel1.Value & snpReceitaCorrecao!cdCategoriaNivel2.Value Then
                        locVlTemporario -= If(IsNull(snpReceitaCorrecao!vlCorrecao.Value), 0, snpReceitaCorrecao!vlCorrecao.Value)
                        snpReceitaCorrecao.MoveNext()
                    End If
                End If
            End If


            ' Value in column 2; in percentage mode column 4 receives its share of total revenue,
            ' guarded against zero as on the expense side.
            SubImprimeCelulaNumericoDecimal(locLinhaXLS, 2, locVlTemporario)

            If chkPercentual.Value = 1 Then
                If locVlTemporario <> 0 And locTotalReceita <> 0 Then
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, locVlTemporario / locTotalReceita * 100)
                Else
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, 0)
                End If
            End If
            locvlReceitaIntra += locVlTemporario

            ' On the section's last row (count equals locRecCapIntra) the subtotal goes in column
            ' 3 unless percentages are shown, and the section sum is added to locTotalRecCapIntra.
            If locContaReceita = locRecCapIntra Then
                If chkPercentual.Value = 0 Then
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locvlReceitaIntra)
                End If
                locTotalRecCapIntra += locvlReceitaIntra
            End If

            ' The expense side is filled only while capital expenses remain to be printed and the
            ' next expense record is Tipo 6, keeping both sides on the same spreadsheet row.
            If locContaDespesa < locDespesaCapital Then
                If Not snpDespesa.EOF Then
                    If snpDespesa!Tipo.Value = 6 Then
                        DespesaCapitalIntra()
                    End If
                End If
            End If


        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: ReceitaCapitalIntra" & vbNewLine & vbNewLine & vbNewLine _
            & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbCritical + vbOKOnly)
        End Try

    End Sub

End Class
