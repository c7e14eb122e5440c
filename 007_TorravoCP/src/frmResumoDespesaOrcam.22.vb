' Totals one level-5 category for a printed report and prints its heading line, which holds the
' category code and its description. The method reads ahead from the current row of snpRelatorio,
' and of snpMovimento when optOpcao(2) is checked, for as long as rows keep matching the category
' in locCategoria. When PorFonteRecurso applies and there is more than one resource source, rows
' must also match locFonteRecurso, and AplicacaoAnterior too when PorCodigoAplicacao is set. Each
' matching row's amounts are added into the shared array locValores, and each recordset is then
' returned to its bookmark, so the caller's cursor does not move. The line is built in locLinha
' from locCategoria and snpCatEconomica, and page state comes from glbLinhasRestantes and
' glbSaltouPagina. Option Strict Off allows the late-bound field reads and the comparisons of
' field values with Val results.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUPRINT

Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Nothing here clears locValores, so every total is added on top of whatever the array holds
    ''' at the call. Rows are read from each recordset's current position, and the loops stop at the
    ''' first row that does not match, so the recordsets are expected to be sorted by the grouping
    ''' keys and positioned on the group's first row.
    ''' </summary>
    Private Sub TotalNivel5()

        ' When fewer than 5 lines are left on the page, a form feed (Chr(12)) is printed and the
        ' header is repeated before any totals are gathered. This happens even when optOpcao(2) is
        ' off and the category line is not printed below.
        If glbLinhasRestantes < 5 Then
            '---------------------------------
            'Pula página
            '---------------------------------
            supImprimeLinha(Chr(12), "")
            '---------------------------------
            'Cabeçalho
            '---------------------------------
            ImprimeCabecalho()
        End If

        ' With more than one resource source and per-source grouping on, a group ends where the
        ' source code changes, not only where the category changes. Otherwise only the five
        ' category levels decide the group. VB And does not short-circuit, but both operands are
        ' plain values here.
        If PorFonteRecurso And locQtdeFonte > 1 Then
            '---------------------------------
            locChavePrev = ""

            '---------------------------------
            'Totalizadores de relatório
            '---------------------------------
            If Not (snpRelatorio.EOF) Then

                ' The bookmark is saved so that the read-ahead below can be undone and the caller
                ' keeps its own position in snpRelatorio.
                locChavePrev = snpRelatorio.Bookmark

                If PorCodigoAplicacao Then
                    ' The loop runs while every key matches. locCategoria is split by position:
                    ' character 1 gives level 1, character 2 level 2, characters 3–4 level 3, 5–6
                    ' level 4 and 7–8 level 5. For example, "31900401" gives Val results 3, 1, 90,
                    ' 4 and 1. Val drops leading zeros, which lets the text pieces compare equal
                    ' to numeric field values. Here the application code must also equal
                    ' AplicacaoAnterior.
                    While Not (snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpRelatorio("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpRelatorio("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) Or snpRelatorio("cdCategoriaNivel5").Value <> Val(Mid(locCategoria, 7, 2)) Or snpRelatorio("cdFonteRecurso").Value <> locFonteRecurso Or snpRelatorio("cdAplicacao").Value <> AplicacaoAnterior)

                        ' Option 5 selects the partial layout, where only slots 1–4 are filled
                        ' with the month's committed, cancelled, settled and paid amounts. The
                        ' full layout uses slots 1–6 and 8–16. A Null field adds 0, so a row with
                        ' a Null EmpenhadoMes leaves slot 1 unchanged.
                        If optOpcao(5).Value = True Then
                            '---------------------------------
                            'Execução Parcial
                            '---------------------------------
                            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("EmpenhadoMes").Value) = True, 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("AnuladoMes").Value) = True, 0, snpRelatorio("AnuladoMes").Value)
                            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("LiquidadoMes").Value) = True, 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("PagoMes").Value) = True, 0, snpRelatorio("PagoMes").Value)
                        Else

                            '---------------------------------
                            'Execução Total
                            '---------------------------------
                            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("Orcado").Value) = True, 0, snpRelatorio("Orcado").Value)
                            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("Suplementado").Value) = True, 0, snpRelatorio("Suplementado").Value)
                            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("Reducao").Value) = True, 0, snpRelatorio("Reducao").Value)
                            ' Slot 16 is filled out of numeric order but is only another
                            ' accumulator. The order of these additions does not affect the sums.
                            locValores(16) = locValores(16) + If(IsNull(snpRelatorio("Reserva").Value) = True, 0, snpRelatorio("Reserva").Value)
                            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("Creditos").Value) = True, 0, snpRelatorio("Creditos").Value)
                            locValores(5) = locValores(5) + If(IsNull(snpRelatorio("Disponivel").Value) = True, 0, snpRelatorio("Disponivel").Value)
                            ' EmpenhadoMes goes into slot 6 in this layout, while the partial
                            ' layout puts it into slot 1. Code that prints the array must read the
                            ' slot that matches the option chosen.
                            locValores(6) = locValores(6) + If(IsNull(snpRelatorio("EmpenhadoMes").Value) = True, 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(8) = locValores(8) + If(IsNull(snpRelatorio("ValorAnuladoAno").Value) = True, 0, snpRelatorio("ValorAnuladoAno").Value)
                            locValores(9) = locValores(9) + If(IsNull(snpRelatorio("LiquidadoMes").Value) = True, 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(14) = locValores(14) + If(IsNull(snpRelatorio("PagoMes").Value) = True, 0, snpRelatorio("PagoMes").Value)
                            locValores(10) = locValores(10) + If(IsNull(snpRelatorio("APagar").Value) = True, 0, snpRelatorio("APagar").Value)

                            ' Slots 11–13 and 15 take the Empenhado, Liquidado, Pago and AEfetuar
                            ' columns, next to the monthly columns stored in slots 6, 9 and 14.
                            locValores(11) = locValores(11) + If(IsNull(snpRelatorio("Empenhado").Value) = True, 0, snpRelatorio("Empenhado").Value)
                            locValores(12) = locValores(12) + If(IsNull(snpRelatorio("Liquidado").Value) = True, 0, snpRelatorio("Liquidado").Value)
                            locValores(13) = locValores(13) + If(IsNull(snpRelatorio("Pago").Value) = True, 0, snpRelatorio("Pago").Value)
                            locValores(15) = locValores(15) + If(IsNull(snpRelatorio("AEfetuar").Value) = True, 0, snpRelatorio("AEfetuar").Value)


                            '---------------------------------
                        End If

                        ' The EOF check has to follow MoveNext, because the While condition reads
                        ' field values, which a recordset past its last row cannot supply.
                        snpRelatorio.MoveNext()
                        If snpRelatorio.EOF Then
                            Exit While
                        End If
                    End While

                Else

                    ' This is the same read-ahead as above without the application-code key, so
                    ' rows with different application codes are summed together within one
                    ' category and source.
                    While Not (snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpRelatorio("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpRelatorio("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) Or snpRelatorio("cdCategoriaNivel5").Value <> Val(Mid(locCategoria, 7, 2)) Or snpRelatorio("cdFonteRecurso").Value <> locFonteRecurso)
                        If optOpcao(5).Value = True Then
                            '---------------------------------
                            'Execução Parcial
                            '---------------------------------
                            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("EmpenhadoMes").Value) = True, 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("AnuladoMes").Value) = True, 0, snpRelatorio("AnuladoMes").Value)
                            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("LiquidadoMes").Value) = True, 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("PagoMes").Value) = True, 0, snpRelatorio("PagoMes").Value)
                        Else
                            '---------------------------------
                            'Execução Total
                            '---------------------------------
                            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("Orcado").Value) = True, 0, snpRelatorio("Orcado").Value)
                            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("Suplementado").Value) = True, 0, snpRelatorio("Suplementado").Value)
                            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("Reducao").Value) = True, 0, snpRelatorio("Reducao").Value)
                            locValores(16) = locValores(16) + If(IsNull(snpRelatorio("Reserva").Value) = True, 0, snpRelatorio("Reserva").Value)
                            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("Creditos").Value) = True, 0, snpRelatorio("Creditos").Value)
                            locValores(5) = locValores(5) + If(IsNull(snpRelatorio("Disponivel").Value) = True, 0, snpRelatorio("Disponivel").Value)
                            locValores(6) = locValores(6) + If(IsNull(snpRelatorio("EmpenhadoMes").Value) = True, 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(8) = locValores(8) + If(IsNull(snpRelatorio("ValorAnuladoAno").Value) = True, 0, snpRelatorio("ValorAnuladoAno").Value)
                            locValores(9) = locValores(9) + If(IsNull(snpRelatorio("LiquidadoMes").Value) = True, 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(14) = locValores(14) + If(IsNull(snpRelatorio("PagoMes").Value) = True, 0, snpRelatorio("PagoMes").Value)
                            locValores(10) = locValores(10) + If(IsNull(snpRelatorio("APagar").Value) = True, 0, snpRelatorio("APagar").Value)

                            locValores(11) = locValores(11) + If(IsNull(snpRelatorio("Empenhado").Value) = True, 0, snpRelatorio("Empenhado").Value)
                            locValores(12) = locValores(12) + If(IsNull(snpRelatorio("Liquidado").Value) = True, 0, snpRelatorio("Liquidado").Value)
                            locValores(13) = locValores(13) + If(IsNull(snpRelatorio("Pago").Value) = True, 0, snpRelatorio("Pago").Value)
                            locValores(15) = locValores(15) + If(IsNull(snpRelatorio("AEfetuar").Value) = True, 0, snpRelatorio("AEfetuar").Value)
                        End If

                        snpRelatorio.MoveNext()
                        If snpRelatorio.EOF Then
                            Exit While
                        End If
                    End While
                End If

                ' The recordset goes back to the group's first row, so the totals are a look-ahead
                ' and the caller's traversal still visits these rows.
                snpRelatorio.Bookmark = locChavePrev
            End If

            ''---------------------------------
            'Totalizadores de Movimento
            '---------------------------------
            locChavePrev = ""
            ' Movement rows are only read when option 2 is checked. Their "valor" amounts go into
            ' slot 7, which the snpRelatorio loops never touch, so slot 7 stays as it was when
            ' option 2 is off.
            If optOpcao(2).Value = True Then
                If Not (snpMovimento.EOF) Then
                    locChavePrev = snpMovimento.Bookmark

                    If PorCodigoAplicacao Then

                        ' The movement group is bounded by the same keys as the report rows in
                        ' this branch: category levels, source and application code.
                        While Not (snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpMovimento("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpMovimento("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) Or snpMovimento("cdCategoriaNivel5").Value <> Val(Mid(locCategoria, 7, 2)) Or snpMovimento("cdFonteRecurso").Value <> locFonteRecurso Or snpMovimento("cdAplicacao").Value <> AplicacaoAnterior)
                            locValores(7) = locValores(7) + If(IsNull(snpMovimento("valor").Value) = True, 0, snpMovimento("valor").Value)
                            snpMovimento.MoveNext()
                            If snpMovimento.EOF Then
                                Exit While
                            End If
                        End While

                    Else
                        While Not (snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpMovimento("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpMovimento("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) Or snpMovimento("cdCategoriaNivel5").Value <> Val(Mid(locCategoria, 7, 2)) Or snpMovimento("cdFonteRecurso").Value <> locFonteRecurso)

                            locValores(7) = locValores(7) + If(IsNull(snpMovimento("valor").Value) = True, 0, snpMovimento("valor").Value)
                            snpMovimento.MoveNext()
                            If snpMovimento.EOF Then
                                Exit While
                            End If
                        End While
                    End If

                    ' snpMovimento is restored to its saved position for the same reason as
                    ' snpRelatorio.
                    snpMovimento.Bookmark = locChavePrev
                End If
            End If
        Else

            '--------------------------------------------------------------
            'Totalizadores
            '--------------------------------------------------------------
            locChavePrev = ""
            ' Without per-source grouping, only the five category levels bound the group. All
            ' sources and application codes under the category are summed together.
            If Not (snpRelatorio.EOF) Then
                locChavePrev = snpRelatorio.Bookmark
                ' The loop continues while all five levels match locCategoria, using the same
                ' position split as above.
                While Not (snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpRelatorio("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpRelatorio("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) Or snpRelatorio("cdCategoriaNivel5").Value <> Val(Mid(locCategoria, 7, 2)))
                    If optOpcao(5).Value = True Then
                        '---------------------------------
                        'Execução Parcial
                        '---------------------------------
                        locValores(1) = locValores(1) + If(IsNull(snpRelatorio("EmpenhadoMes").Value) = True, 0, snpRelatorio("EmpenhadoMes").Value)
                        locValores(2) = locValores(2) + If(IsNull(snpRelatorio("AnuladoMes").Value) = True, 0, snpRelatorio("AnuladoMes").Value)
                        locValores(3) = locValores(3) + If(IsNull(snpRelatorio("LiquidadoMes").Value) = True, 0, snpRelatorio("LiquidadoMes").Value)
                        locValores(4) = locValores(4) + If(IsNull(snpRelatorio("PagoMes").Value) = True, 0, snpRelatorio("PagoMes").Value)
                    Else
                        '---------------------------------
                        'Execução Total
                        '---------------------------------
                        locValores(1) = locValores(1) + If(IsNull(snpRelatorio("Orcado").Value) = True, 0, snpRelatorio("Orcado").Value)
                        locValores(2) = locValores(2) + If(IsNull(snpRelatorio("Suplementado").Value) = True, 0, snpRelatorio("Suplementado").Value)
                        locValores(3) = locValores(3) + If(IsNull(snpRelatorio("Reducao").Value) = True, 0, snpRelatorio("Reducao").Value)
                        locValores(16) = locValores(16) + If(IsNull(snpRelatorio("Reserva").Value) = True, 0, snpRelatorio("Reserva").Value)
                        locValores(4) = locValores(4) + If(IsNull(snpRelatorio("Creditos").Value) = True, 0, snpRelatorio("Creditos").Value)
                        locValores(5) = locValores(5) + If(IsNull(snpRelatorio("Disponivel").Value) = True, 0, snpRelatorio("Disponivel").Value)
                        locValores(6) = locValores(6) + If(IsNull(snpRelatorio("EmpenhadoMes").Value) = True, 0, snpRelatorio("EmpenhadoMes").Value)
                        locValores(8) = locValores(8) + If(IsNull(snpRelatorio("ValorAnuladoAno").Value) = True, 0, snpRelatorio("ValorAnuladoAno").Value)
                        locValores(9) = locValores(9) + If(IsNull(snpRelatorio("LiquidadoMes").Value) = True, 0, snpRelatorio("LiquidadoMes").Value)
                        locValores(14) = locValores(14) + If(IsNull(snpRelatorio("PagoMes").Value) = True, 0, snpRelatorio("PagoMes").Value)
                        locValores(10) = locValores(10) + If(IsNull(snpRelatorio("APagar").Value) = True, 0, snpRelatorio("APagar").Value)

                        locValores(11) = locValores(11) + If(IsNull(snpRelatorio("Empenhado").Value) = True, 0, snpRelatorio("Empenhado").Value)
                        locValores(12) = locValores(12) + If(IsNull(snpRelatorio("Liquidado").Value) = True, 0, snpRelatorio("Liquidado").Value)
                        locValores(13) = locValores(13) + If(IsNull(snpRelatorio("Pago").Value) = True, 0, snpRelatorio("Pago").Value)
                        locValores(15) = locValores(15) + If(IsNull(snpRelatorio("AEfetuar").Value) = True, 0, snpRelatorio("AEfetuar").Value)

                    End If

                    ' Leaving at EOF keeps the condition from reading fields past the last row,
                    ' and the bookmark restore below still runs.
                    snpRelatorio.MoveNext()
                    If snpRelatorio.EOF Then
                        Exit While
                    End If
                End While

                snpRelatorio.Bookmark = locChavePrev
            End If

            ''---------------------------------
            'Totalizadores de Movimento
            '---------------------------------
            locChavePrev = ""
            ' As in the per-source branch, movement amounts are gathered only when option 2 is
            ' checked and always land in slot 7.
            If optOpcao(2).Value = True Then
                If Not (snpMovimento.EOF) Then
                    locChavePrev = snpMovimento.Bookmark
                    ' The movement group here is bounded only by the category levels.
                    While Not (snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) Or snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) Or snpMovimento("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) Or snpMovimento("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) Or snpMovimento("cdCategoriaNivel5").Value <> Val(Mid(locCategoria, 7, 2)))

                        locValores(7) = locValores(7) + If(IsNull(snpMovimento("valor").Value) = True, 0, snpMovimento("valor").Value)

                        snpMovimento.MoveNext()
                        If snpMovimento.EOF Then
                            Exit While
                        End If
                    End While
                    ' The movement cursor is restored, so the caller can go on scanning
                    ' snpMovimento from the group's start.
                    snpMovimento.Bookmark = locChavePrev
                End If
            End If
        End If

        ' The line starts with locCategoria formatted through a mask of & placeholders and dot
        ' separators, passed with the arguments 18, "E" and 1. The amounts in locValores are not
        ' written into locLinha here.
        supMontaLinha(locLinha, Format(locCategoria, "&.&.&&.&&.&&.&&.&&"), 18, "E", 1)
        ' snpCatEconomica is expected to sit on this category's record. A Null description prints
        ' the fixed text "Categoria não cadastrada" instead.
        If IsNull(snpCatEconomica("dsCategoria").Value) = True Then
            supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 20)
        Else
            ' The description is cut to its first 40 characters with Mid, which matches the 40
            ' passed to supMontaLinha, and it goes in with the start argument 20.
            supMontaLinha(locLinha, Mid(snpCatEconomica("dsCategoria").Value, 1, 40), 40, "E", 20)
        End If

        ' The category line is printed only when option 2 is checked. Otherwise it is left built
        ' in locLinha, and the totals stay in locValores for other code.
        If optOpcao(2).Value = True Then
            supImprimeLinha(locLinha, "")
            ' When printing the line moves to a new page, as glbSaltouPagina shows, the header is
            ' printed again after it.
            If glbSaltouPagina Then
                '-------------------------------------------
                'Cabeçalho
                '-------------------------------------------
                ImprimeCabecalho()
            End If
        End If

    End Sub

End Class
