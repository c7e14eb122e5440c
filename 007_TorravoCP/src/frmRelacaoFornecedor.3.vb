' Prints the body of the supplier listing and its closing comment block. imprimeAlfaCompleta reads
' the already open supplier recordset snpFornecedor row by row. For each supplier it queries
' SaldoFornecedor for the budget and extra-budget balances, can add monthly lines through
' buscaSaldoMensal or completaSaldoMesAnterior, and ends with grand totals. ImprimeComentarioFinal
' then prints up to three configured comment lines at a column set by their length. Both build
' each 132-column line in the shared locLinha with supMontaLinha and print it with
' supImprimeLinha, while glbLinhasRestantes and glbSaltouPagina hold the page state.
Imports System.Data.SqlClient
Imports CP.Constantes
Imports Torravo.CP.Dominio
Imports SULibrary
Imports SULibrary.modSUPRINT

Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmRelacaoFornecedor
    Inherits SUControls.SUForm



    ''' <summary>
    ''' Prints one summary line per supplier, with an activity heading above each group when
    ''' grouping applies, and a final line with the totals summed over every supplier printed.
    ''' </summary>
    Private Sub imprimeAlfaCompleta()

        ' The group description, per-supplier balances and grand totals are reset so a second run
        ' of the report starts from zero.
        locdsAtividade = ""

        locSaldoOrcamentario = 0
        locSaldoExtra = 0
        locTotalSaldo = 0

        locTotalOrcamentario = 0
        locTotalExtra = 0

        locLinha = String6(132, " ")

        ' Exit Do only leaves the loop, so a cancelled report still prints the total line for the
        ' suppliers already printed.
        Do While Not snpFornecedor.EOF

            If glbRelatorioCancelado Then
                Exit Do
            End If

            ' With monthly detail a supplier takes several lines, so a new page is forced when
            ' fewer than six remain, and the flag makes the header print below.
            If chkCredorSaldo.Value = CheckBoxConstants.vbChecked And glbLinhasRestantes < 6 Then
                supNovaPagina()
                glbSaltouPagina = -1
            End If

            ' The header is printed whenever glbSaltouPagina is nonzero, which covers pages
            ' started here and pages started elsewhere.
            If glbSaltouPagina <> 0 Then
                supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
                supImprimeLinha(locLinha, "")
                supImprimeLinha(locLinha, "")
                ' A UG code of 9000 or more selects the full layout, which adds a UG column in
                ' front of the supplier code.
                If Val(mskcdUG.Text) >= 9000 Then   'full
                    supImprimeLinha(" UG Credor  Nome                                                  Saldo Orçamentário    Extra-orçamentário                 Total", "<N>")
                Else
                    supImprimeLinha("    Credor  Nome                                                  Saldo Orçamentário    Extra-orçamentário                 Total", "<N>")
                End If

                If chkCredorSaldo.Value = CheckBoxConstants.vbChecked Then
                    supImprimeLinha("                         Janeiro           Fevereiro               Março               Abril                Maio               Junho", "<N>")
                    supImprimeLinha("                           Julho              Agosto            Setembro              Outubro           Novembro            Dezembro", "<N>")
                End If

                supImprimeLinha("", "")
            End If

            locLinha = String6(132, " ")

            ' Grouping by activity applies when the type box is checked or the activity filter is
            ' not 999, and only to rows whose cdAtividade is above zero.
            If (chkTipo.Value = CheckBoxConstants.vbChecked Or Val(mskcdAtividade.Text) <> 999) And snpFornecedor("cdAtividade").Value > 0 Then
                ' A description line is printed only when the activity code differs from the
                ' previous row's, so the rows must arrive sorted by activity.
                If locTipoCredor <> snpFornecedor("cdAtividade").Value Then
                    locTipoCredor = snpFornecedor("cdAtividade").Value
                    glbSQL = "SELECT * FROM AtividadeFornecedor WHERE cdAtividade = " & locTipoCredor
                    ' If the lookup fails, the routine resets the mouse pointer and returns, so
                    ' the total line is never printed.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbafForwardOnly, glbPlataforma, SnpAtividadeFornecedor) Then
                        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    If Not SnpAtividadeFornecedor.EOF Then
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                        supMontaLinha(locLinha, SnpAtividadeFornecedor("dsAtividade").Value, 40, "E", 1)
                        locdsAtividade = SnpAtividadeFornecedor("dsAtividade").Value
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                    End If
                    SnpAtividadeFornecedor.Close()
                ElseIf glbSaltouPagina And locdsAtividade <> "" Then
                    supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                    supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, locdsAtividade, 40, "E", 1)
                    supImprimeLinha(locLinha, "")
                    locLinha = String6(132, " ")

                End If
            End If
            ' The balances are cleared first, so a supplier whose query returns no row prints
            ' zeros and adds nothing to the totals.
            locSaldoOrcamentario = 0
            locSaldoExtra = 0

            locTotalSaldo = 0

            If Val(mskcdUG.Text) >= 9000 Then   'full
                supMontaLinha(locLinha, Format6(snpFornecedor("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 1)
            End If
            supMontaLinha(locLinha, snpFornecedor("cdFornecedor").Value, 5, "D", 6)
            locCredor = snpFornecedor("cdFornecedor").Value

            supMontaLinha(locLinha, Strings.Left(snpFornecedor("nmFornecedor").Value, 50), 50, "E", 13)

            glbSQL = "SELECT SUM(vlLiquidado) AS SomaLiquidado,"
            glbSQL = glbSQL & " SUM(vlPago) AS SomaPago,"
            glbSQL = glbSQL & " SUM(VlEmpenhadoExtra) AS SomaEmpenhadoExtra,"
            glbSQL = glbSQL & " SUM(vlPagoExtra) AS SomaPagoExtra"
            glbSQL = glbSQL & " FROM SaldoFornecedor"
            If Val(mskcdUG.Text) >= 9000 Then   'full
                glbSQL = glbSQL & ", UnidadeGestora"
            End If
            ' When the code is 9000 or more, a supplier row whose UG equals locCdUG adds up every
            ' UG with idFormaContabilizacao = 1. Any other row adds up only its own UG. Otherwise
            ' the UG typed in mskcdUG is used.
            glbSQL = glbSQL & " WHERE cdFornecedor = " & locCredor
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If Val(mskcdUG.Text) >= 9000 Then   'full
                glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                If snpFornecedor("cdUnidadeGestora").Value = locCdUG Then
                    glbSQL = glbSQL & " AND UnidadeGestora.idFormaContabilizacao = 1"
                Else
                    glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora = " & snpFornecedor("cdUnidadeGestora").Value
                End If
            Else
                glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora = " & Val(mskcdUG.Text)
            End If

            ' Without a recordset argument the result is read from glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbafForwardOnly, glbPlataforma) Then
                VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then

                ' SUM gives NULL when no rows match, so each NULL counts as 0. Example: liquidado
                ' 1,500.00 and pago 1,200.00 give 300.00; extra 50.00 and paid extra 20.00 give
                ' 30.00; the total is 330.00.
                locSaldoOrcamentario = If(IsNull(glbSnapShot("SomaLiquidado").Value), 0, glbSnapShot("SomaLiquidado").Value) - If(IsNull(glbSnapShot("SomaPago").Value), 0, glbSnapShot("SomaPago").Value)
                locSaldoExtra = If(IsNull(glbSnapShot("SomaEmpenhadoExtra").Value), 0, glbSnapShot("SomaEmpenhadoExtra").Value) - If(IsNull(glbSnapShot("SomaPagoExtra").Value), 0, glbSnapShot("SomaPagoExtra").Value)
                locTotalSaldo = locSaldoOrcamentario + locSaldoExtra
                locTotalOrcamentario += locSaldoOrcamentario
                locTotalExtra += locSaldoExtra
            End If
            glbSnapShot.Close()

            ' The three balances go into 19-character fields at columns 66, 88 and 110, under the
            ' headings printed above.
            supMontaLinha(locLinha, Format6(locSaldoOrcamentario, "####,###,###,##0.00", 0, 0), 19, "D", 66)
            supMontaLinha(locLinha, Format6(locSaldoExtra, "####,###,###,##0.00", 0, 0), 19, "D", 88)
            supMontaLinha(locLinha, Format6(locTotalSaldo, "####,###,###,##0.00", 0, 0), 19, "D", 110)

            If chkCredorSaldo.Value = CheckBoxConstants.vbChecked Then

                ' With monthly detail the summary line is printed now and locLinha is cleared. The
                ' print at the end of the loop then sends whatever the monthly routines leave
                ' behind.
                supImprimeLinha(locLinha, "")

                locLinha = String6(132, " ")

                ' This query repeats the balance query's filters, so a change to the UG rules must
                ' be made in both.
                glbSQL = "SELECT cdFornecedor, dtMesMovimento, vlEmpenhado, vlPago"
                glbSQL = glbSQL & " FROM SaldoFornecedor"
                If Val(mskcdUG.Text) >= 9000 Then   'full
                    glbSQL = glbSQL & ", UnidadeGestora"
                End If
                glbSQL = glbSQL & " WHERE cdFornecedor = " & locCredor
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                If Val(mskcdUG.Text) >= 9000 Then   'full
                    glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                    If snpFornecedor("cdUnidadeGestora").Value = locCdUG Then
                        glbSQL = glbSQL & " AND UnidadeGestora.idFormaContabilizacao = 1"
                    Else
                        glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora = " & snpFornecedor("cdUnidadeGestora").Value
                    End If
                Else
                    glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora = " & Val(mskcdUG.Text)
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbafForwardOnly, glbPlataforma, snpSaldoFornecedor) Then
                    VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' When there is no monthly data, the Empenhado and Pago lines are still printed,
                ' each built by completaSaldoMesAnterior from month 1 at column 12, with
                ' locMesSaldo set to 13.
                If snpSaldoFornecedor.EOF Then
                    locMesSaldo = 13
                    locLinha = String6(132, " ")
                    supMontaLinha(locLinha, "Empenhado", 9, "E", 1)
                    locMes = 1
                    locColuna = 12
                    LocControle = 1
                    completaSaldoMesAnterior()
                    supImprimeLinha(locLinha, "")
                    locLinha = String6(132, " ")
                    locLinha = String6(132, " ")
                    supMontaLinha(locLinha, "Pago", 9, "E", 1)
                    locMes = 1
                    locColuna = 12
                    LocControle = 1
                    completaSaldoMesAnterior()
                    supImprimeLinha(locLinha, "")
                    locLinha = String6(132, " ")
                Else
                    ' buscaSaldoMensal reads snpSaldoFornecedor, so it must run before the close
                    ' below.
                    buscaSaldoMensal()
                End If

                snpSaldoFornecedor.Close()

            End If


            supImprimeLinha(locLinha, "")
            ' MoveNext comes last because every query above reads fields of the current supplier
            ' row.
            snpFornecedor.MoveNext()

        Loop

        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Total ...:", 10, "E", 54)
        supMontaLinha(locLinha, Format6(locTotalOrcamentario, "####,###,###,##0.00", 0, 0), 19, "D", 66)
        supMontaLinha(locLinha, Format6(locTotalExtra, "####,###,###,##0.00", 0, 0), 19, "D", 88)
        ' locTotalSaldo still holds the last supplier's total, so it is worked out again from the
        ' two grand totals.
        locTotalSaldo = locTotalOrcamentario + locTotalExtra
        supMontaLinha(locLinha, Format6(locTotalSaldo, "####,###,###,##0.00", 0, 0), 19, "D", 110)
        supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' Prints the configured blank lines, then each non-blank comment, all starting at one shared
    ''' column.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim intTamanho As Short
        Dim RecebeLen As Short
        Dim intColunaFinal As Short
        Dim Str1 As String
        Dim IntI As Short

        ' The number of blank lines comes from the report configuration; zero prints none.
        IntI = ConfiguracaoRelatorio.NumeroLinhasSalto
        For intTamanho = 1 To IntI
            Str1 = " "
            supImprimeLinha(Str1, "")
        Next

        ' The longest right-trimmed comment decides the column, so trailing spaces do not count.
        intTamanho = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
        RecebeLen = Len6(RTrim(ConfiguracaoRelatorio.Comentario2))
        intTamanho = IIf(intTamanho > RecebeLen, intTamanho, RecebeLen)
        RecebeLen = Len6(RTrim(ConfiguracaoRelatorio.Comentario3))
        intTamanho = IIf(intTamanho > RecebeLen, intTamanho, RecebeLen)

        ' Each whole 20 characters moves the block 10 columns left. Example: a longest comment of
        ' 45 gives Int(2.25) = 2, so the column is 1 + 4 * 10 = 41; an empty one gives 61.
        intColunaFinal = 1 + (6 - Int(intTamanho / 20)) * 10
        'Cada 20 letras a mais a impressão começa mais para a direita.

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            ' Chr(12) is a form feed, sent when fewer lines remain than the comment lines about to
            ' print, so the block starts on a new page.
            If glbLinhasRestantes < 3 Then
                Str1 = VB6VariantMethods.Chr6(CShort(12))
                supImprimeLinha(Str1, "")
            End If
        Else
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                If glbLinhasRestantes < 2 Then
                    Str1 = VB6VariantMethods.Chr6(CShort(12))
                    supImprimeLinha(Str1, "")
                End If
            End If
        End If

        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = String6(132, " ")
            ' The trimmed text starts after as many extra columns as it had leading spaces.
            ' Example: "  Visto" starts at intColunaFinal + 2.
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", intColunaFinal + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
            supImprimeLinha(locLinha, "")
        End If
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", intColunaFinal + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
            supImprimeLinha(locLinha, "")
        End If
        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", intColunaFinal + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
            supImprimeLinha(locLinha, "")
        End If

    End Sub

End Class 'frmRelacaoFornecedor
