' Prints the "DEDUÇÕES DA RECEITA" block of the revenue-by-source report and splits each deduction
' amount across funding sources. One aggregate query groups movements by deduction kind, revenue,
' nature and source. It returns one or two amounts depending on which optOpcao button is set. Each
' row is printed, added to subtotals and totals, and passed negated to funFontesLivresReceita. A
' second pass then divides the row by percentage into FUNDEB, education, health and free-resource
' lines, using extra lookups in RelGastosEducacao and RelLRFGastosSaude. Page breaks, header
' reprints and the shared locLinha buffer are coordinated through form-level globals.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class frmRateioReceitaFonteAutomatico
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Relies on form state being set before the call: optOpcao, the month masks,
    ''' glfTamanhoNatureza, locSubtraiDescricao, the glfcdFonte* source codes and the LocPc*
    ''' percentages. It also reads and writes the report-wide totals locDedVlTotInicial and
    ''' locDedVlTotAtualizado. Any failed query leaves the sub immediately without printing a total
    ''' line.
    ''' </summary>
    Private Sub subImprimeDeducoes()
        Dim SnpJoin As DAORecordset
        Dim Grupo As String
        Dim ContaRedutora As Short

        Dim locDedCodReceita As Short
        Dim locDedUO As String

        Dim DedSubVlTotInicial As Double
        Dim DedSubVlTotAtualizado As Double

        ' Index 1 holds the initial column, 2 the updated column and 3 the variation (updated
        ' minus initial). Index 0 is never read.
        Dim vlSaude(3), vlEducacao(3), vlEduPropria(3), vlEduTransf(3), vlOutrasVinc(3), vlTotalDeducoes(3) As Decimal

        Dim I As Int16

        ReDim vlSaude(3)
        ReDim vlEducacao(3)
        ReDim vlEduPropria(3)
        ReDim vlEduTransf(3)
        ReDim vlOutrasVinc(3)
        ReDim vlTotalDeducoes(3)

        ' Supplies the FUNDEB-transfer test and the two percentages used to split FUNDEB revenue
        ' rows.
        Dim rateioServico As IRateioReceitaPRServico = New RateioReceitaPRServico(False)

        ' The outer SELECT computes the amount columns from the derived table NovoMovimento. Which
        ' columns exist depends on the selected option, so later code reads "atualizado" only in
        ' the branches for options 1 and 2.
        glbSQL = " SELECT "

        ' Option 0 yields only Inicial, the sum of Tipo 2 movements up to month 1.
        If CType(optOpcao(0), VB6OptionButton).Value = True Then
            glbSQL = glbSQL & " SUM ( IIF(Mes <= 1 AND Tipo = 2, vlMovimento , 0 ) ) AS Inicial"
        ElseIf CType(optOpcao(1), VB6OptionButton).Value = True Then
            ' Option 1 yields Inicial (Tipo 2 in month 1) and Atualizado (Tipo 2 up to the final
            ' month). Val turns the mask text into a number, so "05" becomes 5.
            glbSQL = glbSQL & " SUM ( IIF(Mes  = 1 AND Tipo = 2, vlMovimento , 0 ) ) AS Inicial,"
            glbSQL = glbSQL & " SUM ( IIF(Mes <= " & Val(mskdtMesFinal.Text) & " AND Tipo = 2 , vlMovimento , 0 ) ) AS Atualizado"
        ElseIf CType(optOpcao(2), VB6OptionButton).Value = True Then
            ' Option 2 with initial month 3 and final month 5: Inicial sums Tipo 2 for months 1 to
            ' 5. Atualizado sums Tipo 1 for months 3 to 5, minus Tipo 3 for months 3 to 5.
            glbSQL = glbSQL & " SUM ( IIF(Mes <= " & Val(mskdtMesFinal.Text) & " AND Tipo = 2 , vlMovimento , 0 ) ) AS Inicial,"
            glbSQL = glbSQL & " SUM ( IIF(Mes BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text) & " AND Tipo = 1 , vlMovimento , 0 ) ) - "
            glbSQL = glbSQL & " SUM ( IIF(Mes BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text) & " AND Tipo = 3 , vlMovimento , 0 ) ) AS Atualizado"
        End If

        ' These are the grouping columns. They also supply the group key, the labels and the
        ' source code used later in the loop.
        glbSQL = glbSQL & " , ContaRedutora, CdUnidadeGestora , CdReceita , cdNaturezaReceita , idNaturezaReceitaNivel , dsDetalhadaNaturezaReceita"
        glbSQL = glbSQL & " , cdfonteRecurso"

        glbSQL = glbSQL & " FROM"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT Receita.CdUnidadeGestora , Receita.CdReceita, "
        glbSQL = glbSQL & " NaturezaReceita.cdNaturezaReceita, NaturezaReceita.idNaturezaReceitaNivel, "
        glbSQL = glbSQL & " NaturezaReceita.dsDetalhadaNaturezaReceita, Receita.cdfonteRecurso, Month ( dtMovimento ) AS Mes, vlMovimento"
        ' Classifies each movement: cdTipoMovimento 474 becomes Tipo 1, 475 becomes Tipo 3, and
        ' anything else Tipo 2. The amount expressions select on this value.
        glbSQL = glbSQL & " , IIF (cdTipoMovimento = 474, 1, IIF (cdTipoMovimento = 475, 3, 2 )) AS Tipo "

        'dedução - REnuncia
        glbSQL = glbSQL & " , IIF ( " & clsPrevisaoOrcamento.SqlDedRenuncia
        ' Nested IIF picks the first matching deduction condition, taken from clsPrevisaoOrcamento
        ' plus the paired history codes. The result is the first code of the pair, such as 582 or
        ' 584. The FUNDEB condition instead yields 2, which the loop treats specially. No match
        ' yields 0.
        glbSQL = glbSQL & "            OR  ( ( cdTipoMovimento = 474 AND cdHistoricoSistema in ( 582 ) ) OR ( cdTipoMovimento = 475 AND cdHistoricoSistema in ( 583 ) ))  , 582, "
        'dedução - RESTITUIÇÕES
        glbSQL = glbSQL & "        IIF ( " & clsPrevisaoOrcamento.SqlDedRestituicoes
        glbSQL = glbSQL & "            OR  ( ( cdTipoMovimento = 474 AND cdHistoricoSistema in ( 584 ) ) OR ( cdTipoMovimento = 475 AND cdHistoricoSistema in ( 585 ) ))  , 584, "
        'dedução - DEVOLUÇÕES// DESCONTOS
        glbSQL = glbSQL & "        IIF ( " & clsPrevisaoOrcamento.SqlDedDescontos
        glbSQL = glbSQL & "            OR  ( ( cdTipoMovimento = 474 AND cdHistoricoSistema in ( 586 ) ) OR ( cdTipoMovimento = 475 AND cdHistoricoSistema in ( 587 ) ))  , 586, "
        'dedução - COMPENSAÇÕES
        glbSQL = glbSQL & "        IIF ( " & clsPrevisaoOrcamento.SqlDedCompensacoes
        glbSQL = glbSQL & "            OR  ( ( cdTipoMovimento = 474 AND cdHistoricoSistema in ( 588 ) ) OR ( cdTipoMovimento = 475 AND cdHistoricoSistema in ( 589 ) ))  , 588, "
        'dedução - Outras
        glbSQL = glbSQL & "        IIF ( " & clsPrevisaoOrcamento.SqlDedOutras
        glbSQL = glbSQL & "            OR  ( ( cdTipoMovimento = 474 AND cdHistoricoSistema in ( 590 ) ) OR ( cdTipoMovimento = 475 AND cdHistoricoSistema in ( 591 ) ))  , 590, "
        'dedução - Retificações
        glbSQL = glbSQL & "        IIF ( " & clsPrevisaoOrcamento.SqlDedRetificacoes
        glbSQL = glbSQL & "            OR  ( ( cdTipoMovimento = 474 AND cdHistoricoSistema in ( 594 ) ) OR ( cdTipoMovimento = 475 AND cdHistoricoSistema in ( 595 ) ))  , 594, "
        'dedução - FUNDEB
        glbSQL = glbSQL & "        IIF ( " & clsPrevisaoOrcamento.SqlDedFUNDEB & " "
        glbSQL = glbSQL & "            OR  ( ( cdTipoMovimento = 474 AND cdHistoricoSistema in ( 592 ) )OR ( cdTipoMovimento = 475 AND cdHistoricoSistema in ( 593 ) ))  , 2, "
        ' One closing parenthesis for each of the seven nested IIFs.
        glbSQL = glbSQL & "   0))))))) as ContaRedutora"
        glbSQL = glbSQL & " FROM Movimento"
        glbSQL = glbSQL & "     INNER JOIN Receita ON (Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Receita.cdReceita = Movimento.cdReceita)"
        glbSQL = glbSQL & "     LEFT JOIN DATAVIEW_NATUREZA_RECEITA NaturezaReceita ON (NaturezaReceita.idNaturezaReceita = Receita.idNaturezaReceita)"
        glbSQL = glbSQL & " WHERE movimento.cdUnidadeGestora IN ( 0 )"
        glbSQL = glbSQL & " ) AS NovoMovimento"
        ' Keeps only movements that matched a deduction condition, because 0 marks "no deduction".
        glbSQL = glbSQL & " Where ContaRedutora > 0"

        ' One output row per deduction kind, revenue, nature and source. ContaRedutora is part of
        ' the key, so the same revenue can appear under several deduction kinds.
        glbSQL = glbSQL & " GROUP BY CdUnidadeGestora, CdReceita, cdNaturezaReceita, idNaturezaReceitaNivel, dsDetalhadaNaturezaReceita, ContaRedutora , CdFonteRecurso "

        ' Repeats the option's amount expressions so that groups whose printed amounts are all
        ' zero are dropped.
        glbSQL = glbSQL & " HAVING"

        If CType(optOpcao(0), VB6OptionButton).Value = True Then
            glbSQL = glbSQL & " (SUM ( IIF(Mes <= 1 AND Tipo = 2, vlMovimento , 0 ) ) <> 0)"
        ElseIf CType(optOpcao(1), VB6OptionButton).Value = True Then
            glbSQL = glbSQL & " (SUM ( IIF(Mes  = 1 AND Tipo = 2, vlMovimento , 0 ) ) <> 0"

            glbSQL = glbSQL & " OR SUM ( IIF(Mes <= " & Val(mskdtMesFinal.Text) & " AND Tipo = 2 , vlMovimento , 0 ) ) <> 0)"
        ElseIf CType(optOpcao(2), VB6OptionButton).Value = True Then
            glbSQL = glbSQL & " (SUM ( IIF(Mes <= " & Val(mskdtMesFinal.Text) & " AND Tipo = 2 , vlMovimento , 0 ) ) <> 0"
            glbSQL = glbSQL & " OR (SUM ( IIF(Mes BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text) & " AND Tipo = 1 , vlMovimento , 0 ) ) - "
            glbSQL = glbSQL & "    SUM ( IIF(Mes BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text) & " AND Tipo = 3 , vlMovimento , 0 ) ) <> 0))"
        End If

        ' On failure the sub exits before anything is printed for this block.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
            glbDatabaseMvtoODBC, SupRecordsetTypeSnaphot, glbPlataforma, SnpJoin) Then Exit Sub

        ' An empty result prints no block at all, not even the heading; the label only closes the
        ' recordset.
        If SnpJoin.EOF Then GoTo Proximo

        ' Needs about four free lines for the block heading plus the first row; otherwise a new
        ' page with its main header is started first.
        If glbLinhasRestantes <= 4 Then
            supNovaPagina()
            ImprimeCabecalhoPrincipal()
        End If

        supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 20, "D", (17 + glfTamanhoNatureza))
        supImprimeLinha(locLinha.Value, "<N>")

        supImprimeLinha(locLinha.Value, "")

        ' Resets the running state. Grupo and ContaRedutora start empty or zero, so the first row
        ' always prints a deduction-kind header and a nature heading. The loc* totals are
        ' form-level and are cleared here for this block.
        Grupo = ""
        locDedCodReceita = 0
        ContaRedutora = 0
        DedSubVlTotInicial = 0
        DedSubVlTotAtualizado = 0
        Dim DedSubVlTotVariacaoReceita As Double = 0
        locDedVlTotInicial = 0
        locDedVlTotAtualizado = 0
        Dim DedSubVlTotVariacaoReceitaTotal As Double = 0


        ' Each pass prints one deduction row, followed by its source-split lines when it is not a
        ' FUNDEB deduction (ContaRedutora 2).
        Do Until SnpJoin.EOF
            ' A cancelled report skips straight to closing the recordset and prints no subtotal or
            ' total.
            If glbRelatorioCancelado Then GoTo Proximo
            ' Nature code plus source code, for example "1.1.1.2.01.00.00.1". The nature heading
            ' is reprinted only when this key differs from the previous row's key.
            Dim grupoComparar As String = SnpJoin("cdNaturezaReceita").Value & "." & SnpJoin("cdFonteRecurso").Value

            locDedCodReceita = CShort(SnpJoin("cdReceita").Value)

            ' Overwritten on every row. The free-resource line printed further down uses this
            ' row's own source code.
            glfcdFonteLivres = SnpJoin("cdFonteRecurso").Value

            ' Starts a new page when fewer than two lines remain. The header reprint happens just
            ' below through glbSaltouPagina.
            If glbLinhasRestantes < 2 Then
                supNovaPagina()
            End If

            ' Prints the previous kind's subtotal whenever the deduction kind changes. The guard
            ' skips the first row, where ContaRedutora is still 0. A kind is subtotaled once only
            ' if its rows arrive together.
            If ContaRedutora <> SnpJoin("ContaRedutora").Value Then

                If ContaRedutora > 0 Then
                    subImprimeSubTotal(DedSubVlTotInicial, DedSubVlTotAtualizado, DedSubVlTotVariacaoReceita)
                End If

                ContaRedutora = SnpJoin("ContaRedutora").Value

                ImprimeCabecalhoDedutora(SnpJoin("ContaRedutora").Value)
            End If

            ' After any page jump, restores the main header, the block title and the current
            ' deduction-kind header so the continued page is self-explanatory.
            If glbSaltouPagina Then
                ImprimeCabecalhoPrincipal()
                supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 20, "D", (17 + glfTamanhoNatureza))
                supImprimeLinha(locLinha.Value, "<N>")
                supImprimeLinha(locLinha.Value, "")

                ImprimeCabecalhoDedutora(SnpJoin("ContaRedutora").Value)
            End If
            ' Prints the nature code and up to 40 characters of its description as a heading line.
            If grupoComparar <> Grupo Then

                supMontaLinha(locLinha, SnpJoin("cdNaturezaReceita").Value, 7 + 8 + glfTamanhoNatureza + 1, "E", 3)
                locDedUO = Strings.Left(SnpJoin("dsDetalhadaNaturezaReceita").Value, 40)
                ' A blank description is printed as "Categoria Não Cadastrada".
                If Trim(locDedUO) = "" Then
                    locDedUO = "Categoria Não Cadastrada"
                End If

                supMontaLinha(locLinha, locDedUO, 40, "E", (20 + glfTamanhoNatureza))
                supImprimeLinha(locLinha.Value, "")

            End If


            ' Starts the deduction row with the revenue code. The amount columns are added by the
            ' option branch, and the row is printed after it.
            supMontaLinha(locLinha, CStr(locDedCodReceita), 5, "D", (9 + glfTamanhoNatureza))

            ' Option 0 fills only the column at offset 148. It adds the amount to both the
            ' subtotal and the block total, then books it against a source.
            If CType(optOpcao(0), VB6OptionButton).Value = True Then
                supMontaLinha(locLinha, Format6(SnpJoin("inicial").Value, "####,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))

                DedSubVlTotInicial = DedSubVlTotInicial + SnpJoin("inicial").Value

                locDedVlTotInicial = locDedVlTotInicial + SnpJoin("inicial").Value
                Dim cdfonte As Int32
                ' FUNDEB deductions (kind 2) are booked against glfcdFonteEducaTransf; every other
                ' kind uses the row's own source.
                If SnpJoin("contaRedutora").Value = 2 Then
                    cdfonte = glfcdFonteEducaTransf
                Else
                    cdfonte = SnpJoin("cdFonteRecurso").Value
                End If
                ' Deductions are passed negated. Only the first of the three amount arguments is
                ' filled under option 0.
                funFontesLivresReceita(cdfonte, SnpJoin("inicial").Value * -1, 0, 0)
            ElseIf CType(optOpcao(1), VB6OptionButton).Value = True Then
                ' Option 1 prints initial at offset 129 and updated at 148, and accumulates both
                ' pairs of totals.
                supMontaLinha(locLinha, Format6(SnpJoin("inicial").Value, "####,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))
                supMontaLinha(locLinha, Format6(SnpJoin("atualizado").Value, "####,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))


                DedSubVlTotInicial = DedSubVlTotInicial + SnpJoin("inicial").Value
                DedSubVlTotAtualizado = DedSubVlTotAtualizado + SnpJoin("atualizado").Value

                locDedVlTotInicial = locDedVlTotInicial + SnpJoin("inicial").Value
                locDedVlTotAtualizado = locDedVlTotAtualizado + SnpJoin("atualizado").Value
                Dim cdfonte As Int32

                If SnpJoin("contaRedutora").Value = 2 Then
                    cdfonte = glfcdFonteEducaTransf
                Else
                    cdfonte = SnpJoin("cdFonteRecurso").Value
                End If
                funFontesLivresReceita(cdfonte, (SnpJoin("inicial").Value * -1), (SnpJoin("atualizado").Value * -1), 0)

            Else
                ' Option 2 also prints the variation, atualizado minus inicial, at offset 186.
                ' With inicial 100 and atualizado 130 it prints 30.00.
                supMontaLinha(locLinha, Format6(SnpJoin("inicial").Value, "####,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))
                supMontaLinha(locLinha, Format6(SnpJoin("atualizado").Value, "####,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))
                supMontaLinha(locLinha, Format6(SnpJoin("atualizado").Value - SnpJoin("inicial").Value, "####,###,###,##0.00"), 17, "D", (186 + glfTamanhoNatureza - locSubtraiDescricao))

                DedSubVlTotInicial = DedSubVlTotInicial + SnpJoin("inicial").Value
                DedSubVlTotAtualizado = DedSubVlTotAtualizado + SnpJoin("atualizado").Value

                locDedVlTotInicial = locDedVlTotInicial + SnpJoin("inicial").Value
                locDedVlTotAtualizado = locDedVlTotAtualizado + SnpJoin("atualizado").Value
                Dim cdfonte As Int32

                ' The per-kind variation feeds subImprimeSubTotal; the Total variant feeds only
                ' the final "Soma das Deduções" line.
                DedSubVlTotVariacaoReceita = DedSubVlTotVariacaoReceita + (SnpJoin("atualizado").Value - SnpJoin("inicial").Value)
                DedSubVlTotVariacaoReceitaTotal = DedSubVlTotVariacaoReceitaTotal + (SnpJoin("atualizado").Value - SnpJoin("inicial").Value)

                If SnpJoin("contaRedutora").Value = 2 Then
                    cdfonte = glfcdFonteEducaTransf
                Else
                    cdfonte = SnpJoin("cdFonteRecurso").Value
                End If
                funFontesLivresReceita(cdfonte, (SnpJoin("inicial").Value * -1), (SnpJoin("atualizado").Value * -1), (SnpJoin("atualizado").Value - SnpJoin("inicial").Value) * -1)
            End If

            supImprimeLinha(locLinha.Value, "")

            ' Remembers the key so the next row with the same nature and source skips its heading.
            Grupo = grupoComparar

            ' The source split below applies only to non-FUNDEB deductions. FUNDEB rows were
            ' already booked wholly to the education-transfer source.
            If ContaRedutora <> 2 Then
                ' LocIdRateio 0 means no split line has been printed yet. It is set to -1 by the
                ' education and health paths, and only -1 triggers the free-resource line. The
                ' FUNDEB path leaves it at 0.
                LocIdRateio = 0
                ' FUNDEB-transfer revenue is split into two lines. The first takes
                ' ObterPercentualFonte101 percent, and the second takes whatever is left of the
                ' row amount.
                If rateioServico.VerificaReceitaEhTransferenciaFundeb(SnpJoin("cdUnidadeGestora").Value, SnpJoin("cdReceita").Value, glbDatabaseMvtoODBC) Then
                    supMontaLinha(locLinha, Format6(glfcdFonteFundef60ou70, glbMascaraFonteRecurso), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)
                    supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(glfcdFonteFundef60ou70, False, False, 0, ""), 1, 100), 100, "E", (29 + glfTamanhoNatureza))

                    If CType(optOpcao(0), VB6OptionButton).Value = True Then
                        ' With inicial 1000 and a percentage of 70, this line gets 700.00. Format6
                        ' rounds the share to two decimals before it is stored.
                        vlEduTransf(1) = Format6((SnpJoin("inicial").Value * rateioServico.ObterPercentualFonte101()) / 100, "####,###,###,##0.00")

                        funFontesLivresReceita(glfcdFonteFundef60ou70, vlEduTransf(1) * -1, 0, 0)

                        supMontaLinha(locLinha, Format6(vlEduTransf(1), "####,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))
                    ElseIf CType(optOpcao(1), VB6OptionButton).Value = True Then
                        vlEduTransf(1) = Format6((SnpJoin("inicial").Value * rateioServico.ObterPercentualFonte101()) / 100, "####,###,###,##0.00")

                        supMontaLinha(locLinha, Format6(vlEduTransf(1), "####,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))

                        vlEduTransf(2) = Format6((SnpJoin("atualizado").Value * rateioServico.ObterPercentualFonte101()) / 100, "####,###,###,##0.00")

                        supMontaLinha(locLinha, Format6(vlEduTransf(2), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))

                        funFontesLivresReceita(glfcdFonteFundef60ou70, vlEduTransf(1) * -1, vlEduTransf(2) * -1, 0)
                    Else
                        vlEduTransf(1) = Format6((SnpJoin("inicial").Value * rateioServico.ObterPercentualFonte101()) / 100, "####,###,###,##0.00")

                        supMontaLinha(locLinha, Format6(vlEduTransf(1), "##,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))

                        vlEduTransf(2) = Format6((SnpJoin("atualizado").Value * rateioServico.ObterPercentualFonte101()) / 100, "####,###,###,##0.00")


                        supMontaLinha(locLinha, Format6(vlEduTransf(2), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))

                        ' The variation is the updated share minus the initial share, each
                        ' computed from the unrounded product.
                        vlEduTransf(3) = Format6(((SnpJoin("atualizado").Value * rateioServico.ObterPercentualFonte101() / 100) - (SnpJoin("inicial").Value * rateioServico.ObterPercentualFonte101()) / 100), "####,###,###,##0.00")

                        supMontaLinha(locLinha, Format6(vlEduTransf(3), "##,###,###,##0.00"), 17, "D", (186 + glfTamanhoNatureza - locSubtraiDescricao))

                        funFontesLivresReceita(glfcdFonteFundef60ou70, vlEduTransf(1) * -1, vlEduTransf(2) * -1, vlEduTransf(3) * -1)
                    End If


                    ' Percentage column at offset 167, printed with three decimals.
                    supMontaLinha(locLinha, Format6(rateioServico.ObterPercentualFonte101(), "##0.000"), 17, "D", (167 + glfTamanhoNatureza - locSubtraiDescricao))
                    supImprimeLinha(locLinha.Value, "")

                    ' Restores the block and kind headers before the second FUNDEB line when the
                    ' first line caused a page jump.
                    If glbSaltouPagina Then
                        ImprimeCabecalhoPrincipal()

                        supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 20, "D", (17 + glfTamanhoNatureza))
                        supImprimeLinha(locLinha.Value, "<N>")
                        supImprimeLinha(locLinha.Value, "")

                        ImprimeCabecalhoDedutora(SnpJoin("ContaRedutora").Value)
                    End If

                    ' The second FUNDEB line goes to glfcdFonteFundef40ou30 and reuses
                    ' vlEduTransf. It must run after the first line, because it subtracts the
                    ' share stored there.
                    supMontaLinha(locLinha, Format6(glfcdFonteFundef40ou30, glbMascaraFonteRecurso), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)
                    supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(glfcdFonteFundef40ou30, False, False, 0, ""), 1, 100), 100, "E", (29 + glfTamanhoNatureza))

                    If CType(optOpcao(0), VB6OptionButton).Value = True Then
                        ' Continuing the example, 1000 - 700 gives 300.00. Any rounding difference
                        ' lands on this line, so the two lines always add up to the row amount.
                        vlEduTransf(1) = SnpJoin("inicial").Value - vlEduTransf(1)

                        supMontaLinha(locLinha, Format6(vlEduTransf(1), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))

                        funFontesLivresReceita(glfcdFonteFundef40ou30, vlEduTransf(1) * -1, 0, 0)
                    ElseIf CType(optOpcao(1), VB6OptionButton).Value = True Then
                        vlEduTransf(1) = SnpJoin("inicial").Value - vlEduTransf(1)

                        supMontaLinha(locLinha, Format6(vlEduTransf(1), "##,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))

                        vlEduTransf(2) = SnpJoin("atualizado").Value - vlEduTransf(2)

                        supMontaLinha(locLinha, Format6(vlEduTransf(2), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))

                        funFontesLivresReceita(glfcdFonteFundef40ou30, vlEduTransf(1) * -1, vlEduTransf(2) * -1, 0)
                    Else
                        vlEduTransf(1) = SnpJoin("inicial").Value - vlEduTransf(1)

                        supMontaLinha(locLinha, Format6(vlEduTransf(1), "##,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))

                        vlEduTransf(2) = SnpJoin("atualizado").Value - vlEduTransf(2)

                        supMontaLinha(locLinha, Format6(vlEduTransf(2), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))

                        ' Computed from the two remainders just stored, so it equals the row's
                        ' variation minus the first line's variation.
                        vlEduTransf(3) = vlEduTransf(2) - vlEduTransf(1)

                        supMontaLinha(locLinha, Format6(vlEduTransf(3), "##,###,###,##0.00"), 17, "D", (186 + glfTamanhoNatureza - locSubtraiDescricao))

                        funFontesLivresReceita(glfcdFonteFundef40ou30, vlEduTransf(1) * -1, vlEduTransf(2) * -1, vlEduTransf(3) * -1)
                    End If

                    ' The percentage shown comes from ObterPercentualFonte102, but the amount
                    ' printed is the remainder computed above, not a product with that percentage.
                    supMontaLinha(locLinha, Format6(rateioServico.ObterPercentualFonte102(), "##0.000"), 17, "D", (167 + glfTamanhoNatureza - locSubtraiDescricao))
                    supImprimeLinha(locLinha.Value, "")

                    If glbSaltouPagina Then ImprimeCabecalhoPrincipal()
                Else    ' *************** CAPTANDO OS VALORES DA REELAÇÃO ORGAO / Serv Gastos (saude e educação ) ****************************
                    ' Non-FUNDEB revenue is split into education lines, an optional health line
                    ' and a closing free-resource line. Every accumulator is cleared first,
                    ' because the arrays persist across rows of the outer loop.
                    LocVlRecursosEstornadosEdu = 0
                    LocVlRecursosEstornadosSau = 0
                    LocVlRecursosLivresEst = 0
                    LocVlRecursosLivresEstedu = 0
                    LocVlRecursosLivresEstSau = 0

                    locTotPc103e104 = 0
                    For I = 1 To 3
                        vlTotalDeducoes(I) = 0
                        vlSaude(I) = 0
                        vlEduPropria(I) = 0
                        vlEducacao(I) = 0
                        vlOutrasVinc(I) = 0
                    Next I

                    ' Each RelGastosEducacao row for this unit and revenue code becomes one
                    ' education line.
                    glbSQL = "SELECT vlMovimento, idNivel FROM RelGastosEducacao"
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & SnpJoin("cdUnidadeGestora").Value
                    glbSQL = glbSQL & " AND  cdReduzido = " & SnpJoin("cdReceita").Value
                    ' From the 2008 movement year on, idNivel 8 is also read and treated like
                    ' idNivel 1. Earlier years read only idNivel 1 and 2.
                    If Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                        glbSQL = glbSQL & " AND idTipo = 1 AND idNivel IN (1,2,8)"
                    Else
                        glbSQL = glbSQL & " AND idTipo = 1 AND (idNivel = 1 OR idNivel = 2)"
                    End If
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                        glbDatabaseMvtoODBC, SupRecordsetTypeSnaphot, glbPlataforma, snpParametro) Then
                        Exit Sub
                    End If
                    If Not snpParametro.EOF Then
                        Do Until snpParametro.EOF
                            ' idNivel 1 always counts 25%. Other levels use LocPcGastosEducacao
                            ' when it is positive and fall back to 25 otherwise. Rows of levels 1
                            ' and 2 with LocPcGastosEducacao at 0 accumulate 50.
                            locTotPc103e104 = locTotPc103e104 + If(snpParametro("idNivel").Value = 1, 25, If(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25))
                            If Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                                ' Levels 1 and 8 (8 only from 2008) print glfcdFonteEducaTransf;
                                ' other levels print glfcdFonteEducaPropria.
                                supMontaLinha(locLinha, Format6(If((snpParametro("idNivel").Value = 1 Or snpParametro("idNivel").Value = 8), glfcdFonteEducaTransf, glfcdFonteEducaPropria), glbMascaraFonteRecurso), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)
                            Else
                                supMontaLinha(locLinha, Format6(If(snpParametro("idNivel").Value = 1, glfcdFonteEducaTransf, glfcdFonteEducaPropria), glbMascaraFonteRecurso), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)
                            End If
                            If Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                                supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(If((snpParametro("idNivel").Value = 1 Or snpParametro("idNivel").Value = 8), glfcdFonteEducaTransf, glfcdFonteEducaPropria), False, False, 0, ""), 1, 100), 100, "E", (29 + glfTamanhoNatureza))
                            Else
                                supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(If(snpParametro("idNivel").Value = 1, glfcdFonteEducaTransf, glfcdFonteEducaPropria), False, False, 0, ""), 1, 100), 100, "E", (29 + glfTamanhoNatureza))
                            End If

                            ' vlSaude serves here as scratch for each education share, while
                            ' vlEducacao accumulates the shares across levels. With inicial 1000
                            ' and 25%, the share is 250.00.
                            If CType(optOpcao(0), VB6OptionButton).Value = True Then
                                vlSaude(1) = Format6((SnpJoin("inicial").Value * If(snpParametro("idNivel").Value = 1, 25, If(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25))) / 100, "##,###,###,##0.00")
                                supMontaLinha(locLinha, Format6(vlSaude(1), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))

                                If snpParametro("idNivel").Value = 1 Or (snpParametro("idNivel").Value = 8 And Year(VariaveisGlobais.glbDtMovimento) >= 2008) Then
                                    funFontesLivresReceita(glfcdFonteEducaTransf, vlSaude(1) * -1, 0, 0)
                                Else
                                    funFontesLivresReceita(glfcdFonteEducaPropria, vlSaude(1) * -1, 0, 0)
                                End If

                                ' The running education total is later subtracted from the row
                                ' amount to obtain the free-resource remainder.
                                vlEducacao(1) = vlEducacao(1) + vlSaude(1)
                            ElseIf CType(optOpcao(1), VB6OptionButton).Value = True Then
                                vlSaude(1) = Format6((SnpJoin("inicial").Value * If(snpParametro("idNivel").Value = 1, 25, If(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25))) / 100, "##,###,###,##0.00")
                                supMontaLinha(locLinha, Format6(vlSaude(1), "##,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))
                                vlSaude(2) = Format6((SnpJoin("atualizado").Value * If(snpParametro("idNivel").Value = 1, 25, If(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25))) / 100, "##,###,###,##0.00")
                                supMontaLinha(locLinha, Format6(vlSaude(2), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))

                                If snpParametro("idNivel").Value = 1 Or (snpParametro("idNivel").Value = 8 And Year(VariaveisGlobais.glbDtMovimento) >= 2008) Then
                                    funFontesLivresReceita(glfcdFonteEducaTransf, vlSaude(1) * -1, vlSaude(2) * -1, 0)
                                Else
                                    funFontesLivresReceita(glfcdFonteEducaPropria, vlSaude(1) * -1, vlSaude(2) * -1, 0)
                                End If

                                vlEducacao(1) = vlEducacao(1) + vlSaude(1)
                                vlEducacao(2) = vlEducacao(2) + vlSaude(2)
                            Else
                                vlSaude(1) = Format6((SnpJoin("inicial").Value * If(snpParametro("idNivel").Value = 1, 25, If(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25))) / 100, "##,###,###,##0.00")
                                supMontaLinha(locLinha, Format6(vlSaude(1), "##,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))
                                vlSaude(2) = Format6((SnpJoin("atualizado").Value * If(snpParametro("idNivel").Value = 1, 25, If(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25))) / 100, "##,###,###,##0.00")
                                supMontaLinha(locLinha, Format6(vlSaude(2), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))
                                vlSaude(3) = vlSaude(2) - vlSaude(1)
                                supMontaLinha(locLinha, Format6(vlSaude(3), "##,###,###,##0.00"), 17, "D", (186 + glfTamanhoNatureza - locSubtraiDescricao))

                                If snpParametro("idNivel").Value = 1 Or (snpParametro("idNivel").Value = 8 And Year(VariaveisGlobais.glbDtMovimento) >= 2008) Then
                                    funFontesLivresReceita(glfcdFonteEducaTransf, vlSaude(1) * -1, vlSaude(2) * -1, vlSaude(3) * -1)
                                Else
                                    funFontesLivresReceita(glfcdFonteEducaPropria, vlSaude(1) * -1, vlSaude(2) * -1, vlSaude(3) * -1)
                                End If

                                vlEducacao(1) = vlEducacao(1) + vlSaude(1)
                                vlEducacao(2) = vlEducacao(2) + vlSaude(2)
                                vlEducacao(3) = vlEducacao(3) + vlSaude(3)
                            End If

                            ' Prints the same percentage that was used for this level's share.
                            supMontaLinha(locLinha, Format6(If(snpParametro("idNivel").Value = 1, 25, If(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25)), "##0.000"), 17, "D", (167 + glfTamanhoNatureza - locSubtraiDescricao))
                            supImprimeLinha(locLinha.Value, "")
                            If glbSaltouPagina Then
                                ImprimeCabecalhoPrincipal()
                            End If
                            snpParametro.MoveNext()
                            ' Marks that at least one split line was printed, so the free-resource
                            ' line follows.
                            LocIdRateio = -1
                        Loop
                    End If
                    ' Closed before the variable is reused for the health query.
                    snpParametro.Close()

                    'Saúde
                    glbSQL = "SELECT vlMovimento FROM RelLRFGastosSaude"
                    ' Health shares are looked up by revenue code and idTipo 1 only, without
                    ' filtering on unidade gestora. One health line is printed if any row matches,
                    ' whatever the row count.
                    glbSQL = glbSQL & " WHERE  cdReduzido = " & SnpJoin("cdReceita").Value
                    glbSQL = glbSQL & " AND idTipo = 1 "
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                        glbDatabaseMvtoODBC, SupRecordsetTypeSnaphot, glbPlataforma, snpParametro) Then
                        Exit Sub
                    End If
                    If Not snpParametro.EOF Then
                        supMontaLinha(locLinha, Format6(glfcdFonteSaude, glbMascaraFonteRecurso), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)
                        supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(glfcdFonteSaude, False, False, 0, ""), 1, 100), 100, "E", (29 + glfTamanhoNatureza))

                        If CType(optOpcao(0), VB6OptionButton).Value = True Then
                            ' Share equals the row amount times LocPcGAstosSaude over 100, rounded
                            ' to two decimals. With 1000 at 15%, the line shows 150.00.
                            vlSaude(1) = Format6((SnpJoin("inicial").Value * LocPcGAstosSaude) / 100, "########0.00")
                            supMontaLinha(locLinha, Format6(vlSaude(1), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))
                            funFontesLivresReceita(glfcdFonteSaude, vlSaude(1) * -1, 0, 0)
                            ' Health shares go into vlTotalDeducoes, which is then subtracted
                            ' along with the education total.
                            vlTotalDeducoes(1) = vlTotalDeducoes(1) + vlSaude(1)
                        ElseIf CType(optOpcao(1), VB6OptionButton).Value = True Then
                            vlSaude(1) = Format6((SnpJoin("inicial").Value * LocPcGAstosSaude) / 100, "########0.00")
                            supMontaLinha(locLinha, Format6(vlSaude(1), "##,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))

                            vlSaude(2) = Format6((SnpJoin("atualizado").Value * LocPcGAstosSaude) / 100, "########0.00")
                            supMontaLinha(locLinha, Format6(vlSaude(2), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))
                            funFontesLivresReceita(glfcdFonteSaude, vlSaude(1) * -1, vlSaude(2) * -1, 0)
                            vlTotalDeducoes(1) = vlTotalDeducoes(1) + vlSaude(1)
                            vlTotalDeducoes(2) = vlTotalDeducoes(2) + vlSaude(2)
                        Else
                            vlSaude(1) = Format6((SnpJoin("inicial").Value * LocPcGAstosSaude) / 100, "########0.00")
                            supMontaLinha(locLinha, Format6(vlSaude(1), "##,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))
                            vlSaude(2) = Format6((SnpJoin("atualizado").Value * LocPcGAstosSaude) / 100, "########0.00")
                            supMontaLinha(locLinha, Format6(vlSaude(2), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))
                            vlSaude(3) = vlSaude(2) - vlSaude(1)
                            supMontaLinha(locLinha, Format6(vlSaude(3), "##,###,###,##0.00"), 17, "D", (186 + glfTamanhoNatureza - locSubtraiDescricao))
                            funFontesLivresReceita(glfcdFonteSaude, vlSaude(1) * -1, vlSaude(2) * -1, vlSaude(3) * -1)
                            vlTotalDeducoes(1) = vlTotalDeducoes(1) + vlSaude(1)
                            vlTotalDeducoes(2) = vlTotalDeducoes(2) + vlSaude(2)
                            vlTotalDeducoes(3) = vlTotalDeducoes(3) + vlSaude(3)
                        End If

                        ' Health percentage column.
                        supMontaLinha(locLinha, Format6(LocPcGAstosSaude, "##.000"), 17, "D", (167 + glfTamanhoNatureza - locSubtraiDescricao))
                        supImprimeLinha(locLinha.Value, "")
                        If glbSaltouPagina Then ImprimeCabecalhoPrincipal()

                        LocIdRateio = -1
                    End If
                    snpParametro.Close()
                End If

                ' Prints the free-resource remainder under the row's own source
                ' (glfcdFonteLivres), but only when an education or health line preceded it.
                If LocIdRateio = -1 Then
                    supMontaLinha(locLinha, Format6(glfcdFonteLivres, glbMascaraFonteRecurso), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)
                    supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(glfcdFonteLivres, False, False, 0, ""), 1, 100), 100, "E", (29 + glfTamanhoNatureza))

                    If CType(optOpcao(0), VB6OptionButton).Value = True Then
                        ' With inicial 1000, education 500 and health 150, the remainder is
                        ' 350.00.
                        vlOutrasVinc(1) = SnpJoin("inicial").Value - (vlEducacao(1) + vlTotalDeducoes(1))
                        supMontaLinha(locLinha, Format6(vlOutrasVinc(1), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))
                        ' This call passes the education-plus-health total with a positive sign,
                        ' whereas every share line above passed its amount negated.
                        funFontesLivresReceita(glfcdFonteLivres, vlEducacao(1) + vlTotalDeducoes(1), 0, 0)
                    ElseIf CType(optOpcao(1), VB6OptionButton).Value = True Then
                        vlOutrasVinc(1) = SnpJoin("inicial").Value - (vlEducacao(1) + vlTotalDeducoes(1))
                        supMontaLinha(locLinha, Format6(vlOutrasVinc(1), "##,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))

                        vlOutrasVinc(2) = SnpJoin("atualizado").Value - (vlEducacao(2) + vlTotalDeducoes(2))
                        supMontaLinha(locLinha, Format6(vlOutrasVinc(2), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))
                        funFontesLivresReceita(glfcdFonteLivres, vlEducacao(1) + vlTotalDeducoes(1), vlEducacao(2) + vlTotalDeducoes(2), 0)
                    Else
                        vlOutrasVinc(1) = SnpJoin("inicial").Value - (vlEducacao(1) + vlTotalDeducoes(1))
                        supMontaLinha(locLinha, Format6(vlOutrasVinc(1), "##,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))
                        vlOutrasVinc(2) = SnpJoin("atualizado").Value - (vlEducacao(2) + vlTotalDeducoes(2))
                        supMontaLinha(locLinha, Format6(vlOutrasVinc(2), "##,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))
                        vlOutrasVinc(3) = vlOutrasVinc(2) - vlOutrasVinc(1)

                        supMontaLinha(locLinha, Format6(vlOutrasVinc(3), "##,###,###,##0.00"), 17, "D", (186 + glfTamanhoNatureza - locSubtraiDescricao))
                        funFontesLivresReceita(glfcdFonteLivres, vlEducacao(1) + vlTotalDeducoes(1), vlEducacao(2) + vlTotalDeducoes(2), vlEducacao(3) + vlTotalDeducoes(3))
                    End If

                    ' Percentage equals 100 minus the education levels minus LocPcGAstosSaude. For
                    ' 50 and 15 this gives 35.000. LocPcGAstosSaude is subtracted even when no
                    ' health line was printed.
                    supMontaLinha(locLinha, Format6(100 - (locTotPc103e104 + LocPcGAstosSaude), "##.000"), 17, "D", (167 + glfTamanhoNatureza - locSubtraiDescricao))
                    supImprimeLinha(locLinha.Value, "")
                    If glbSaltouPagina Then
                        ImprimeCabecalhoPrincipal()
                    End If
                End If

            End If
            ' Advancing happens here, after all split lines for the row have been printed.
            SnpJoin.MoveNext()
        Loop

        ' Closes the last deduction kind, which the change test inside the loop never reaches.
        subImprimeSubTotal(DedSubVlTotInicial, DedSubVlTotAtualizado, DedSubVlTotVariacaoReceita)

        ' The label is padded with dots by glfTamanhoNatureza so the total line lines up with the
        ' widened nature column.
        supMontaLinha(locLinha, "Soma das Deduções ....................................................................." & Replace(Space(glfTamanhoNatureza), " ", "."), 87 + glfTamanhoNatureza, "D", 27 + glfTamanhoNatureza)
        If CType(optOpcao(0), VB6OptionButton).Value = True Then
            supMontaLinha(locLinha, Format6(locDedVlTotInicial, "####,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))
        ElseIf CType(optOpcao(1), VB6OptionButton).Value = True Then
            supMontaLinha(locLinha, Format6(locDedVlTotInicial, "####,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))
            supMontaLinha(locLinha, Format6(locDedVlTotAtualizado, "####,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))
        Else
            supMontaLinha(locLinha, Format6(locDedVlTotInicial, "####,###,###,##0.00"), 17, "D", (129 + glfTamanhoNatureza - locSubtraiDescricao))
            supMontaLinha(locLinha, Format6(locDedVlTotAtualizado, "####,###,###,##0.00"), 17, "D", (148 + glfTamanhoNatureza - locSubtraiDescricao))
            ' Uses the block-wide variation total, not the per-kind one that was handed to
            ' subImprimeSubTotal.
            supMontaLinha(locLinha, Format6(DedSubVlTotVariacaoReceitaTotal, "####,###,###,##0.00"), 17, "D", (186 + glfTamanhoNatureza - locSubtraiDescricao))
        End If
        supImprimeLinha(locLinha.Value, "")
        If glbSaltouPagina Then ImprimeCabecalhoPrincipal()

        ' Blank separator line after the block.
        supImprimeLinha(locLinha.Value, "")

' Shared exit for the empty and the cancelled cases, and the normal end; each of them closes the
' main recordset here.
Proximo:
        SnpJoin.Close()
    End Sub

End Class
