' Writes the health revenue and health expense blocks of a spreadsheet report and builds SQL text
' fragments for the health revenue queries. The two print routines follow the same sequence. Each
' sets glfQuadroXML to -1, writes the block header, fills a shared dataset, then sets glfQuadroXML
' to the block number. It then prints detail rows until it reaches the first row with a nonzero
' idTotalGeral, and prints that row as the block total. The SQL helpers return condition text
' chosen by glbExercicio and glbUFPrefeitura, and the caller assembles it into a full query.
Imports SULibrary

Partial Public Module modAnexo12Receitas

    ''' <summary>
    ''' Prints the additional health revenue block. Each detail row has its description in merged
    ''' columns 1 to 3, the initial and updated forecasts in columns 4 and 5, the realized amount in
    ''' merged columns 6 to 7, and the percentage in merged columns 8 to 9.
    ''' </summary>
    Private Sub subImprimeReceitasAdicionaisSaude()

        'Imprime o cabeçalho
        Try
            ' glfQuadroXML stays at -1 while the header is written and the container is filled,
            ' and becomes 1 only after both are done.
            glfQuadroXML = -1
            subCabecalhoReceita("RECEITAS ADICIONAIS PARA FINANCIAMENTO DA SAÚDE", 0)

            ' Fills glfReceitaAdicionalSaude, which the loop below then rewinds and walks.
            subAlimentaContainerOutrasReceitas()
            glfQuadroXML = 1
            glfReceitaAdicionalSaude.MoveFirst()

            ' The loop stops at EOF or at the first row with a nonzero idTotalGeral, so the total
            ' section below reads whichever row the cursor stops on. It expects that row to be the
            ' one flagged as the grand total.
            Do Until glfReceitaAdicionalSaude.EOF
                If glfReceitaAdicionalSaude.FieldByName("idTotalGeral").AsInteger <> 0 Then Exit Do

                subXLSImprimeCelula(glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString, locLinhaXLS, 2, "E", locFonteXLS)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                ' Money values are divided by locValor before printing. For example, with locValor
                ' 1000 a vlPrevisao of 2,500,000 prints as 2,500 under locMascaraXLS.
                subXLSImprimeCelula(glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency / locValor, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
                subXLSImprimeCelula(glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
                ' The percentage is not divided by locValor and uses format 3 instead of the money
                ' mask.
                subXLSImprimeCelula(glfReceitaAdicionalSaude.FieldByName("PercBA").AsCurrency, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
                ' Detail rows get default borders only from column 3 to 9. The total row below
                ' passes extra border arguments and starts at column 1.
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9)
                subXLSPulaLinha(1, locLinhaXLS)
                glfReceitaAdicionalSaude.MoveNext()
            Loop

            ' The total row passes 1 and "C" in the extra formatting slots that the detail rows
            ' leave empty, and its height is set to 25.
            subXLSImprimeCelula(glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString, locLinhaXLS, 1, "J", locFonteXLS, 1 _
                      , , , , "C")
            subXLSAjustaLinha(locLinhaXLS, 25)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            subXLSImprimeCelula(glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency / locValor, locLinhaXLS, 4, "D", locFonteXLS, 1 _
                      , , , , "C", locMascaraXLS)
            subXLSImprimeCelula(glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency / locValor, locLinhaXLS, 5, "D", locFonteXLS, 1 _
                  , , , , "C", locMascaraXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            subXLSImprimeCelula(glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency / locValor, locLinhaXLS, 6, "D", locFonteXLS, 1 _
                      , , , , "C", locMascaraXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
            subXLSImprimeCelula(glfReceitaAdicionalSaude.FieldByName("PercBA").AsCurrency, locLinhaXLS, 8, "D", locFonteXLS, 1 _
                      , , , , "C", 3)
            'Coloca bordas nas células
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138)
            ' Skipping two rows leaves one blank row between this block and whatever is printed
            ' next.
            subXLSPulaLinha(2, locLinhaXLS)

        Catch objErro As Exception
            ' The message is built from the legacy Err object. After the message the routine
            ' returns normally, so the caller's printing continues with the next block.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the health expense block. Columns 4 to 9 hold the budgeted amount, the updated
    ''' budget, the committed amount, its percentage, the liquidated amount and its percentage.
    ''' Columns 10 to 11 are added only for a report that ends in month 12.
    ''' </summary>
    Private Sub subImprimeDespesasAcoesSaude()

        Try

            ' Same protocol as the revenue block: -1 during the header and data fill, then 2 while
            ' the rows are printed.
            glfQuadroXML = -1
            subCabecalhoDespesa("DESPESAS COM SAÚDE", "(Por Grupo de Natureza da Despesa)")

            ' Nothing is passed to the fill routine. Rows come from glfDespesaSaude, which the
            ' loop rewinds before reading.
            subAlimentaContainerDespesasSaude(Nothing)
            glfQuadroXML = 2
            glfDespesaSaude.MoveFirst()

            ' Ends at EOF or at the first row with a nonzero idTotalGeral, and the total section
            ' reads the row the cursor is left on.
            Do Until glfDespesaSaude.EOF
                If glfDespesaSaude.FieldByName("idTotalGeral").AsInteger <> 0 Then Exit Do

                subXLSImprimeCelula(glfDespesaSaude.FieldByName("dsLinha").AsString, locLinhaXLS, 2, "E", locFonteXLS)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                subXLSImprimeCelula(glfDespesaSaude.FieldByName("vlOrcado").AsCurrency / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency / locValor, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
                ' PercFE and PercGE are printed as they are, without dividing by locValor, using
                ' format 3.
                subXLSImprimeCelula(glfDespesaSaude.FieldByName("PercFE").AsCurrency, locLinhaXLS, 7, "D", locFonteXLS, , , , , , 3)
                subXLSImprimeCelula(glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency / locValor, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(glfDespesaSaude.FieldByName("PercGE").AsCurrency, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                ' Val turns the month text into a number. "12" and "012" both give 12 and show
                ' vlInscricaoRP, while text that does not start with digits gives 0 and leaves
                ' columns 10 to 11 empty.
                If Val(glfnrMesFinal) = 12 Then
                    subXLSImprimeCelula(glfDespesaSaude.FieldByName("vlInscricaoRP").AsCurrency / locValor, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSAgrupaCelulas(locLinhaXLS, 10, locLinhaXLS, 11)
                    ' When the extra column is shown, column 9 gets one additional border call so
                    ' it sits next to the new merged columns 10 to 11.
                    subXLSPoeBordas(locLinhaXLS, 9, locLinhaXLS, 9, 2, -4138, , 0, 0)
                End If
                ' Default detail borders still cover only columns 3 to 9. Columns 10 to 11 get
                ' borders only on the total row.
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9)
                subXLSPulaLinha(1, locLinhaXLS)
                glfDespesaSaude.MoveNext()
            Loop


            ' The total row is 20 high here, against 25 in the revenue block. Its value cells
            ' leave the "C" slot empty and pass only 1 and the mask.
            subXLSImprimeCelula(glfDespesaSaude.FieldByName("dsLinha").AsString, locLinhaXLS, 1, "J", locFonteXLS, 1 _
                      , , , , "C")
            subXLSAjustaLinha(locLinhaXLS, 20)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            subXLSImprimeCelula(glfDespesaSaude.FieldByName("vlOrcado").AsCurrency / locValor, locLinhaXLS, 4, "D", locFonteXLS, 1 _
                      , , , , , locMascaraXLS)
            subXLSImprimeCelula(glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency / locValor, locLinhaXLS, 5, "D", locFonteXLS, 1 _
                      , , , , , locMascaraXLS)
            subXLSImprimeCelula(glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency / locValor, locLinhaXLS, 6, "D", locFonteXLS, 1 _
                      , , , , , locMascaraXLS)
            subXLSImprimeCelula(glfDespesaSaude.FieldByName("PercFE").AsCurrency, locLinhaXLS, 7, "D", locFonteXLS, 1 _
                      , , , , , 3)
            subXLSImprimeCelula(glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency / locValor, locLinhaXLS, 8, "D", locFonteXLS, 1 _
                      , , , , , locMascaraXLS)
            subXLSImprimeCelula(glfDespesaSaude.FieldByName("PercGE").AsCurrency, locLinhaXLS, 9, "D", locFonteXLS, 1 _
                      , , , , , 3)
            ' Repeats the month-12 test so that the total row has the same column set as the
            ' detail rows above it.
            If Val(glfnrMesFinal) = 12 Then
                subXLSImprimeCelula(glfDespesaSaude.FieldByName("vlInscricaoRP").AsCurrency / locValor, locLinhaXLS, 10, "D", locFonteXLS, 1 _
                          , , , , , locMascaraXLS)
                subXLSAgrupaCelulas(locLinhaXLS, 10, locLinhaXLS, 11)
                subXLSPoeBordas(locLinhaXLS, 9, locLinhaXLS, 9, 2, -4138, , 0, 0)
                ' These two calls give the merged total cell in columns 10 to 11 its own borders,
                ' in addition to the one on column 9.
                subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 11, 8, -4138, , 0, 0)
                subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 11, 4, -4138, , 0, 0)
            End If
            'Coloca bordas nas células
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138)
            subXLSPulaLinha(2, locLinhaXLS)

        Catch objErro As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Changes row height only when glfTipoGeracao is eGeracaoTela. In any other generation mode
    ''' the call does nothing, so both print routines keep default heights there.
    ''' </summary>
    Private Sub subXLSAjustaLinha(ByVal parLinha As Integer, Optional ByVal parAltura As Double = 0)

        If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoTela Then
            Exit Sub
        End If

        ' parAltura is passed through unchanged, including its default of 0 when the caller omits
        ' it.
        Call supXLSAjustaLinha(parLinha, parAltura)
    End Sub

    ''' <summary>
    ''' Returns the column list, FROM clause and WHERE clause for aggregated health revenue, without
    ''' the leading SELECT. The caller adds SELECT and any further clauses. Each output column sums
    ''' a pair of view columns, and COALESCE turns the empty result into 0 when no rows match.
    ''' </summary>
    Private Function FunObterSQLReceitasSaudePadrao(ByVal parFiltroIDTipo As String) As String
        Dim strSQL = " COALESCE(Sum(DATAVIEW_SALDO_RECEITA.vlOI_ReceitaTotalLiquido +"
        strSQL += "             DATAVIEW_SALDO_RECEITA.vlOI_DedFUNDEBMenosEstorno),0) AS vlPrevistaInicial,"
        strSQL += "      COALESCE(Sum(DATAVIEW_SALDO_RECEITA.vlReceitaPrevistaLiquida +"
        strSQL += "                   DATAVIEW_SALDO_RECEITA.vlPrevDedFUNDEB),0) AS vlReceitaAtualizada,"
        strSQL += "      COALESCE(Sum(DATAVIEW_SALDO_RECEITA.vlReceitaArrecadadaLiquida +"
        strSQL += "                   DATAVIEW_SALDO_RECEITA.vlDedFUNDEB),0) AS vlRealizada"
        strSQL += " FROM DATAVIEW_SALDO_RECEITA"
        strSQL += "   INNER JOIN (SELECT idNivel, cdReduzido, idTipo"
        strSQL += "                 FROM RelLRFGastosSaude"
        ' parFiltroIDTipo is pasted right after idTipo, so it must carry its own operator. For
        ' example, "IN (3,4)" produces WHERE RelLRFGastosSaude.idTipo IN (3,4).
        strSQL += $"               WHERE RelLRFGastosSaude.idTipo {parFiltroIDTipo}) AS RelLRFGastosSaude"
        ' The subquery limits revenue rows to receipt codes listed in RelLRFGastosSaude for the
        ' requested types. It does this by matching cdReduzido to cdReceita.
        strSQL += "     ON RelLRFGastosSaude.cdReduzido = DATAVIEW_SALDO_RECEITA.cdReceita"
        ' Includes every movement whose month is at or before glfnrMesFinal. The value is
        ' concatenated as text, so it must be numeric.
        strSQL += " WHERE Month(DATAVIEW_SALDO_RECEITA.dtMovimento) <= " & glfnrMesFinal
        ' The unit filter is added only when the group is not consolidated and its list is not
        ' blank. inGrupoUnidadeGestora is appended right after IN, so it must already be a
        ' parenthesized list.
        If Not glfGrupoUnidadeGestora.Consolidado Then
            If Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                strSQL += " AND DATAVIEW_SALDO_RECEITA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
        End If

        FunObterSQLReceitasSaudePadrao = strSQL
    End Function
    ''' <summary>
    ''' Like the other natureza helpers, this returns conditions joined by OR with no surrounding
    ''' parentheses. A caller that combines the result with AND must wrap it, because AND binds
    ''' tighter than OR in SQL.
    ''' </summary>
    Private Function FunObterNaturezasQuadro1_IPTU() As String
        FunObterNaturezasQuadro1_IPTU = " NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.1.1%'"
        ' From 2022 on, a second code prefix is OR-ed in, so 2021 yields one condition and 2022
        ' yields two.
        If glbExercicio >= 2022 Then
            FunObterNaturezasQuadro1_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.50.0.1%'"
        End If
    End Function

    ''' <summary>
    ''' Builds prefix conditions for suffixes 2 to 8 of the first code family. For example, SP in
    ''' 2021 yields 8 conditions, another state in 2021 yields 7, and any state from 2022 yields 14.
    ''' </summary>
    Private Function FunObterNaturezasQuadro1_Multas_IPTU() As String
        FunObterNaturezasQuadro1_Multas_IPTU = "     NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.1.2%'"
        FunObterNaturezasQuadro1_Multas_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.1.3%'"
        FunObterNaturezasQuadro1_Multas_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.1.4%'"
        FunObterNaturezasQuadro1_Multas_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.1.5%'"
        FunObterNaturezasQuadro1_Multas_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.1.6%'"
        FunObterNaturezasQuadro1_Multas_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.1.7%'"
        FunObterNaturezasQuadro1_Multas_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.1.8%'"

        ' Suffix 9 is added only for SP before 2022. The two year tests do not overlap, so 9 and
        ' the newer codes are never both present.
        If glbUFPrefeitura = "SP" AndAlso glbExercicio < 2022 Then
            FunObterNaturezasQuadro1_Multas_IPTU += "	OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.1.9%'"
        End If

        If glbExercicio >= 2022 Then
            FunObterNaturezasQuadro1_Multas_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.50.0.2%'"
            FunObterNaturezasQuadro1_Multas_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.50.0.3%'"
            FunObterNaturezasQuadro1_Multas_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.50.0.4%'"
            FunObterNaturezasQuadro1_Multas_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.50.0.5%'"
            FunObterNaturezasQuadro1_Multas_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.50.0.6%'"
            FunObterNaturezasQuadro1_Multas_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.50.0.7%'"
            FunObterNaturezasQuadro1_Multas_IPTU += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.50.0.8%'"
        End If
    End Function
    ''' <summary>
    ''' One prefix before 2022 and two from 2022 on.
    ''' </summary>
    Private Function FunObterNaturezasQuadro1_ITBI() As String
        FunObterNaturezasQuadro1_ITBI = " NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.4.1%'"
        If glbExercicio >= 2022 Then
            FunObterNaturezasQuadro1_ITBI += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.53.0.1%'"
        End If
    End Function
    ''' <summary>
    ''' Same rule as the IPTU fines list. Suffixes 2 to 8 are always included, suffix 9 only for SP
    ''' before 2022, and seven more prefixes from 2022 on.
    ''' </summary>
    Private Function FunObterNaturezasQuadro1_Multas_ITBI() As String
        FunObterNaturezasQuadro1_Multas_ITBI = "      NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.4.2%'"
        FunObterNaturezasQuadro1_Multas_ITBI += "  OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.4.3%'"
        FunObterNaturezasQuadro1_Multas_ITBI += "  OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.4.4%'"
        FunObterNaturezasQuadro1_Multas_ITBI += "  OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.4.5%'"
        FunObterNaturezasQuadro1_Multas_ITBI += "  OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.4.6%'"
        FunObterNaturezasQuadro1_Multas_ITBI += "  OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.4.7%'"
        FunObterNaturezasQuadro1_Multas_ITBI += "  OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.4.8%'"

        If glbUFPrefeitura = "SP" AndAlso glbExercicio < 2022 Then
            FunObterNaturezasQuadro1_Multas_ITBI += "  OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.01.4.9%'"
        End If

        If glbExercicio >= 2022 Then
            FunObterNaturezasQuadro1_Multas_ITBI += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.53.0.2%'"
            FunObterNaturezasQuadro1_Multas_ITBI += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.53.0.3%'"
            FunObterNaturezasQuadro1_Multas_ITBI += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.53.0.4%'"
            FunObterNaturezasQuadro1_Multas_ITBI += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.53.0.5%'"
            FunObterNaturezasQuadro1_Multas_ITBI += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.53.0.6%'"
            FunObterNaturezasQuadro1_Multas_ITBI += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.53.0.7%'"
            FunObterNaturezasQuadro1_Multas_ITBI += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.2.53.0.8%'"
        End If
    End Function
    ''' <summary>
    ''' Two prefixes are always present, and two more are added from 2022 on.
    ''' </summary>
    Private Function FunObterNaturezasQuadro1_ISS() As String
        FunObterNaturezasQuadro1_ISS = "     NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%'"
        FunObterNaturezasQuadro1_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.4.1%'"

        If glbExercicio >= 2022 Then
            FunObterNaturezasQuadro1_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.1.1%'"
            FunObterNaturezasQuadro1_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.2.1%'"
        End If
    End Function
    ''' <summary>
    ''' Covers two code groups, each with suffixes 2 to 8. Suffix 9 of each group is added only for
    ''' SP before 2022, and fourteen newer prefixes are added from 2022. So SP in 2021 yields 16
    ''' conditions, another state in 2021 yields 14, and 2022 yields 28.
    ''' </summary>
    Private Function FunObterNaturezasQuadro1_Multas_ISS() As String
        FunObterNaturezasQuadro1_Multas_ISS = "     NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.3.2%'"
        FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.3.3%'"
        FunObterNaturezasQuadro1_Multas_ISS += "	OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.3.4%'"
        FunObterNaturezasQuadro1_Multas_ISS += "	OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.3.5%'"
        FunObterNaturezasQuadro1_Multas_ISS += "	OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.3.6%'"
        FunObterNaturezasQuadro1_Multas_ISS += "	OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.3.7%'"
        FunObterNaturezasQuadro1_Multas_ISS += "	OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.3.8%'"

        If glbUFPrefeitura = "SP" AndAlso glbExercicio < 2022 Then
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.3.9%'"
        End If

        FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.4.2%'"
        FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.4.3%'"
        FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.4.4%'"
        FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.4.5%'"
        FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.4.6%'"
        FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.4.7%'"
        FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.4.8%'"
        If glbUFPrefeitura = "SP" AndAlso glbExercicio < 2022 Then
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.8.02.4.9%'"
        End If

        If glbExercicio >= 2022 Then
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.1.2%'"
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.1.3%'"
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.1.4%'"
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.1.5%'"
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.1.6%'"
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.1.7%'"
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.1.8%'"
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.2.2%'"
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.2.3%'"
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.2.4%'"
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.2.5%'"
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.2.6%'"
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.2.7%'"
            FunObterNaturezasQuadro1_Multas_ISS += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.4.51.2.8%'"
        End If
    End Function
    ''' <summary>
    ''' Unlike the other helpers, the year chooses between two alternative lists. From 2022 the
    ''' shorter prefixes are used, and these also match every code that the longer pre-2022 prefixes
    ''' match.
    ''' </summary>
    Private Function FunObterNaturezasQuadro1_IRRF() As String
        If glbExercicio >= 2022 Then
            FunObterNaturezasQuadro1_IRRF = "     NR.CDNATUREZARECEITA LIKE '1.1.1.3.03.1%'"
            FunObterNaturezasQuadro1_IRRF += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.3.03.4%'"
        Else
            FunObterNaturezasQuadro1_IRRF = "     NR.CDNATUREZARECEITA LIKE '1.1.1.3.03.1.1%'"
            FunObterNaturezasQuadro1_IRRF += " OR NR.CDNATUREZARECEITA LIKE '1.1.1.3.03.4.1%'"
        End If
    End Function
End Module
