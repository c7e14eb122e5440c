' Builds the Excel version of the RREO Annex 5 nominal result statement. ImprimeXLS_2017 sets the
' formatting globals and publishes the header and signers. It then loads data through
' InicializaVariaveis and CarregarDados and writes three boxes in sequence, advancing the shared
' row cursor glfLinhaXLS with each subXLSPulaLinha call. subImprimeRodapeRelatorio runs last: it
' adds the footer text, sizes the columns and finalizes the workbook. Both methods depend on
' shared globals such as glfGeracaoRelatorio, glfMilhares, glfMascaraXLS and glfLinhaXLS, so the
' footer must follow the body.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEXCEL
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports Torravo.CP.modConstantesGerais

Imports Torravo.CP.modRotinas
Imports Torravo.CP.modImpressaoRelatorios

Partial Public Class clsSICONFI_RREO_ANEXO05

    ''' <summary>
    ''' Writes the whole sheet top to bottom; every cell position is taken from the running
    ''' glfLinhaXLS, so inserting or removing a row shifts everything below it.
    ''' </summary>
    Private Sub ImprimeXLS_2017()
        Dim vlNomeRelatorio As String

        vlNomeRelatorio = ""
        glfFonteXLS = 8
        ' The number mask depends on the thousands checkbox: 1 when it is ticked, 3 otherwise.
        ' Every value cell later passes glfMascaraXLS.
        If glfChkMilharesValue = 1 Then
            glfMascaraXLS = 1
        Else
            glfMascaraXLS = 3
        End If

        'monta o cabeçalho do relatório
        vlNomeRelatorio = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:6>"
        ' The right-hand header carries page X of Y plus date and time placeholders, separated by
        ' a carriage return.
        vlNomeRelatorio = vlNomeRelatorio & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"

        ' The period runs from day 1 of the initial month to the last day of the final month of
        ' the fiscal year. For example, months 03 and 04 of 2017 give 01/03/2017 to 30/04/2017.
        Dim vlPeriodoInicial As Date = VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)
        Dim vlPeriodoFinal As Date = VB6Methods.CDate6(fugRetornaUltimoDiaMes("01/" & glfDtMesFinal & "/" & glbExercicio))

        vlNomeRelatorio = fugPublicaTB(vlNomeRelatorio, glbExercicio, 4, 5, 5, vlPeriodoInicial, vlPeriodoFinal, glfCdUG)

        'Publicação de Relatórios
        If glfGeracaoRelatorio Then
            ' When publishing, either step failing ends the whole report, so no data is loaded or
            ' written.
            If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.Excel, vlNomeRelatorio) Then Exit Sub
            If Not supXLSInicializaRelatorio(glfCdRelatorio, vlNomeRelatorio, True) Then Exit Sub
        End If

        ' Initialization must precede CarregarDados, because loading uses the UG, RPPS flag and
        ' month range set here.
        InicializaVariaveis(glfCdUG, glfUGRPPS, glfDtMesInicial, glfDtMesFinal)

        Dim vlSnapShot As ADODB.Recordset = Nothing

        CarregarDados(vlSnapShot)

        supXLSTratadorEventos(New clsXLSTrataEventos)

        ' Row 1 is left unused. Each title line is merged across columns 1 to 7 and then the
        ' cursor moves down one row.
        glfLinhaXLS = 2
        subXLSImprimeCelula(glbGenericas.NomeCliente & " - " & glbUFPrefeitura, glfLinhaXLS, 1, "C", Nothing, Nothing, "", Nothing, Nothing, "", Nothing, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", glfLinhaXLS, 1, "C", Nothing, Nothing, "", Nothing, Nothing, "", Nothing, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSImprimeCelula("Demonstrativo do Resultado Nominal", glfLinhaXLS, 1, "C", Nothing, XL_ESTILO.XL_ESTILO_NEGRITO, "", Nothing, Nothing, "", Nothing, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", glfLinhaXLS, 1, "C", Nothing, Nothing, "", Nothing, Nothing, "", Nothing, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        ' When the period text mentions a bimester, the pair is the final month and the month
        ' before it. For example, final month 6 prints "Janeiro a Junho <year>/Bimestre
        ' Maio-Junho". The year comes from glbDtMovimento, not glbExercicio.
        If InStr(funPeriodoExtenso(glfDtMesInicial, glfDtMesFinal, "DE"), "Bimestre") Then
            subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(glbDtMovimento) & "/Bimestre " & Trim(funMesExtenso(Val(glfDtMesFinal - 1))) & "-" & Trim(funMesExtenso(Val(glfDtMesFinal))), glfLinhaXLS, 1, "C", Nothing, Nothing, "", Nothing, Nothing, "", Nothing, "", False, 0)
        Else
            ' A single month prints "Month de year"; a range prints January to the final month
            ' followed by the initial and final months.
            If glfDtMesInicial = glfDtMesFinal Then
                subXLSImprimeCelula(Trim(funMesExtenso(glfDtMesFinal)) & " de " & Year(glbDtMovimento), glfLinhaXLS, 1, "C", Nothing, Nothing, "", Nothing, Nothing, "", Nothing, "", False, 0)
            Else
                subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(glbDtMovimento) & "/Meses " & Trim(funMesExtenso(Val(glfDtMesInicial))) & "-" & Trim(funMesExtenso(Val(glfDtMesFinal))), glfLinhaXLS, 1, "C", Nothing, Nothing, "", Nothing, Nothing, "", Nothing, "", False, 0)
            End If
        End If

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, False)
        ' Skips two rows, leaving a blank line before the annex identification and the "Em Reais"
        ' unit label in column 7.
        subXLSPulaLinha(2, glfLinhaXLS)
        subXLSImprimeCelula("RREO - ANEXO 5 (LRF, art 53, inciso III)", glfLinhaXLS, 2, "E", glfFonteXLS, Nothing, "", Nothing, Nothing, "", Nothing, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4, 0, False)
        subXLSImprimeCelula("Em Reais", glfLinhaXLS, 7, "D", glfFonteXLS, Nothing, "", Nothing, Nothing, "", Nothing, "", False, 0)
        subXLSPulaLinha(1, glfLinhaXLS)

        ' The UG line is omitted when the code is 9999, so the first box starts two rows higher in
        ' that case.
        If glfCdUG <> 9999 Then
            subXLSImprimeCelula("Unidade Gestora: " & glfDsUG, glfLinhaXLS, 2, "E", glfFonteXLS, Nothing, "", Nothing, Nothing, "", Nothing, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 7, 0, False)
            subXLSPulaLinha(2, glfLinhaXLS)
        End If

        ' glfQuadroXLS tells the shared printing routines which box is being written.
        glfQuadroXLS = 1
        ImprimeCabecalhoXLS()

        ' Each subImprimeLinhaXLS call writes one row and advances the cursor, so the order of
        ' these calls is the order of the rows on the sheet.
        subImprimeLinhaXLS(enumLinhasRelatorio.LINHA_DIVIDA_CONSOLIDADA, True, True)
        subImprimeLinhaXLS(enumLinhasRelatorio.LINHA_DEDUCOES, True, True)
        subImprimeLinhaXLS(enumLinhasRelatorio.LINHA_DISPONIBILIDADE_CAIXA, False, True)
        subImprimeLinhaXLS(enumLinhasRelatorio.LINHA_DISPONIBILIDADE_CAIXA_BRUTA, False, True)
        subImprimeLinhaXLS(enumLinhasRelatorio.LINHA_RESTOS_A_PAGAR, False, True)
        subImprimeLinhaXLS(enumLinhasRelatorio.LINHA_DEMAIS_HAVERES, False, True)
        subImprimeLinhaXLS(enumLinhasRelatorio.LINHA_DIVIDA_CONSOLIDADA_LIQUIDA, True, True)
        subImprimeLinhaXLS(enumLinhasRelatorio.LINHA_RECEITA_PRIVATIZACOES, True, True)
        subImprimeLinhaXLS(enumLinhasRelatorio.LINHA_PASSIVOS_RECONHECIDOS, True, False)
        ' Because the cursor already points past the row just printed, glfLinhaXLS - 1 addresses
        ' that row for its bottom border.
        subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 7, XL_BORDAEXTERNA.XL_BORDAINFERIOR, -4138, 0, XL_BORDAINTERNA.XL_HORIZONTAL, -4138, 0, Nothing, Nothing)
        subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7, Nothing, 0, 0, XL_BORDAINTERNA.XL_HORIZONTAL, -4138, 0, Nothing, Nothing)
        subImprimeLinhaXLS(enumLinhasRelatorio.LINHA_DIVIDA_FISCAL_LIQUIDA, True, False)
        subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 7, XL_BORDAEXTERNA.XL_BORDAINFERIOR, -4138, 0, XL_BORDAINTERNA.XL_HORIZONTAL, -4138, 0, Nothing, Nothing)

        subXLSPulaLinha(1, glfLinhaXLS)

        glfQuadroXLS = 2
        ' The title cell spans three rows (glfLinhaXLS to glfLinhaXLS + 2) and columns 2 to 4,
        ' matching the three header rows written to its right.
        subXLSImprimeCelula("RESULTADO NOMINAL", glfLinhaXLS, 2, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_TITULO_QUADRO, "", Nothing, enuIndiceCores.CINZA, "C", Nothing, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS + 2, 4, 0, False)
        ' When not publishing, the period headers and values go to columns 3 and 4 instead of 5 to
        ' 7. The merges that follow still use columns 5 to 7.
        subXLSImprimeCelula("PERÍODO DE REFERÊNCIA", glfLinhaXLS, IIf(glfGeracaoRelatorio, 5, 3), "C", glfFonteXLS, Nothing, "", Nothing, enuIndiceCores.CINZA, "", Nothing, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 7, XL_BORDAEXTERNA.XL_BORDAINFERIOR, -4138, 0, XL_BORDAINTERNA.XL_BORDA_NENHUMA, 0, 0, Nothing, Nothing)
        subXLSImprimeCelula("No Bimestre", glfLinhaXLS, IIf(glfGeracaoRelatorio, 5, 3), "C", glfFonteXLS, Nothing, "", Nothing, enuIndiceCores.CINZA, "", Nothing, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 6, 0, False)
        subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, IIf(glfGeracaoRelatorio, 7, 4), "C", glfFonteXLS, Nothing, "", Nothing, enuIndiceCores.CINZA, "", Nothing, "", False, 0)
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSImprimeCelula("(VIc - VIb)", glfLinhaXLS, IIf(glfGeracaoRelatorio, 5, 3), "C", glfFonteXLS, Nothing, "", Nothing, enuIndiceCores.CINZA, "", Nothing, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 6, 0, False)
        subXLSImprimeCelula("(VIc - VIa)", glfLinhaXLS, IIf(glfGeracaoRelatorio, 7, 4), "C", glfFonteXLS, Nothing, "", Nothing, enuIndiceCores.CINZA, "", Nothing, "", False, 0)
        subXLSPulaLinha(1, glfLinhaXLS)
        ' After three header rows, glfLinhaXLS - 3 is the first header row, so the border encloses
        ' the whole header block.
        subXLSPoeBordas(glfLinhaXLS - 3, 2, glfLinhaXLS - 1, 7, XL_BORDAEXTERNA.XL_BORDASUPERIOR Or XL_BORDAEXTERNA.XL_BORDAINFERIOR, -4138, 0, XL_BORDAINTERNA.XL_HORIZONTAL, -4138, 0, Nothing, Nothing)
        subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "VALOR", 10), glfLinhaXLS, 2, "E", glfFonteXLS, Nothing, "", Nothing, Nothing, "", Nothing, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4, 0, False)
        ' Me(1) and Me(2) read the class's default indexed property for the bimester and
        ' year-to-date results. Dividing by glfMilhares scales them when thousands display is on.
        subXLSImprimeCelula(Me(1) / glfMilhares, glfLinhaXLS, IIf(glfGeracaoRelatorio, 5, 3), "D", glfFonteXLS, Nothing, "", Nothing, Nothing, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 6, 0, False)
        subXLSImprimeCelula(Me(2) / glfMilhares, glfLinhaXLS, IIf(glfGeracaoRelatorio, 7, 4), "D", glfFonteXLS, Nothing, "", Nothing, Nothing, "", glfMascaraXLS, "", False, 0)
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 7, XL_BORDAEXTERNA.XL_BORDAINFERIOR, -4138, 0, XL_BORDAINTERNA.XL_HORIZONTAL, -4138, 0, Nothing, Nothing)

        glfQuadroXLS = 3
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSImprimeCelula("DISCRIMINAÇÃO DA META FISCAL", glfLinhaXLS, 2, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_TITULO_QUADRO, "", Nothing, enuIndiceCores.CINZA, "", Nothing, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 6, 0, False)
        subXLSImprimeCelula("VALOR CORRENTE", glfLinhaXLS, 7, "C", glfFonteXLS, Nothing, "", Nothing, enuIndiceCores.CINZA, "", Nothing, "", False, 0)
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 7, XL_BORDAEXTERNA.XL_BORDASUPERIOR Or XL_BORDAEXTERNA.XL_BORDAINFERIOR, -4138, 0, XL_BORDAINTERNA.XL_HORIZONTAL, -4138, 0, Nothing, Nothing)
        subXLSImprimeCelula("META DE RESULTADO NOMINAL FIXADA NO ANEXO DE METAS FISCAIS", glfLinhaXLS, 2, "E", glfFonteXLS, Nothing, "", Nothing, Nothing, "", Nothing, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 6, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSImprimeCelula(IIf(glfGeracaoRelatorio, "DA LDO P/O EXERCÍCIO DE REFERÊNCIA", 10), glfLinhaXLS, 2, "E", glfFonteXLS, Nothing, "", Nothing, Nothing, "", Nothing, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 6, 0, False)
        ' The meta value is divided by glfMilhares, converted to Decimal, so it scales the same
        ' way as the box 2 values.
        subXLSImprimeCelula(ObterValorMetaResultadoNominal / CDec(glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, Nothing, "", Nothing, Nothing, "", glfMascaraXLS, "", False, 0)
        subXLSPulaLinha(1, glfLinhaXLS)
        ' The border starts at glfLinhaXLS - 2 so it covers both lines of the meta description.
        subXLSPoeBordas(glfLinhaXLS - 2, 2, glfLinhaXLS - 1, 7, XL_BORDAEXTERNA.XL_BORDASUPERIOR Or XL_BORDAEXTERNA.XL_BORDAINFERIOR, -4138, 0, XL_BORDAINTERNA.XL_HORIZONTAL, -4138, 0, Nothing, Nothing)

        ' The footer must come last because it resizes columns and finalizes the workbook.
        subImprimeRodapeRelatorio()
    End Sub

    ''' <summary>
    ''' Does nothing unless the report is being published, so in the other mode the sheet is left
    ''' without the footer, column sizing or finalization.
    ''' </summary>
    Private Sub subImprimeRodapeRelatorio()

        If glfGeracaoRelatorio Then
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 7, 0, True)
            ' The footer text is merged before and after printing so the wrapped text fills
            ' columns 2 to 7.
            subXLSImprimeCelula(ObterInformacoesRodape(), glfLinhaXLS, 2, "F", 10, Nothing, "", Nothing, Nothing, "", Nothing, "", True, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 7, 0, True)
            subXLSPulaLinha(1, glfLinhaXLS)

            glbSQL = "SELECT * FROM ParametrosRelatorio "
            glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio
            ' supCreateRecordset fills the global glbSnapShot read below. If it fails, the method
            ' exits before column sizing and finalization.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDefault, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                ' The closing text is printed only when the field is non-null and not blank after
                ' trimming.
                If Not IsNull(glbSnapShot("dsTextoFinal").Value) And VB6Methods.Len6(Trim(glbSnapShot("dsTextoFinal").Value)) > 0 Then
                    subXLSImprimeCelula(Trim(glbSnapShot("dsTextoFinal").Value), glfLinhaXLS, 2, "J", glfFonteXLS, Nothing, "", Nothing, Nothing, "S", Nothing, "", True, 0)
                    subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 7, 0, True)
                    subXLSPulaLinha(1, glfLinhaXLS)
                End If
            End If
            ' The recordset is closed whether or not a row was found.
            glbSnapShot.Close()

            Dim vlPeriodoInicial As Date = VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)
            Dim vlPeriodoFinal As Date = fugRetornaUltimoDiaMes("01/" & glfDtMesFinal & "/" & glbExercicio)
            ' When this call returns False, the final comment is printed instead.
            If fugImprimeInformacaoAdicionalRelatorio(glfCdUG, glfCdRelatorio, enuTipoSaidaRelatorio.Excel, vlPeriodoInicial, vlPeriodoFinal, glfLinhaXLS, 7, Nothing, 110, enuOrientacao.Retrato, False, 0, 0, #12/30/1899#) = False Then

                ImprimeComentarioFinal()
            End If

            ' Column 3 is set to width 30 first; the loop below skips column 3 so that width is
            ' kept.
            subXLSAjustaColuna(3, 30)
            ' The loop reuses glfLinhaXLS as a column counter from 1 to 7, so afterwards it no
            ' longer holds the row position. Column 2 receives 1 and the remaining columns receive
            ' 0.
            For glfLinhaXLS = 1 To 7
                If glfLinhaXLS = 2 Then
                    subXLSAjustaColuna(glfLinhaXLS, 1)
                Else
                    If glfLinhaXLS <> 3 Then
                        subXLSAjustaColuna(glfLinhaXLS, 0)
                    End If
                End If
            Next 'ajusta a largura das colunas

            ' Page margins and orientation come from globals, and the final argument 95 is passed
            ' as the page-fit value.
            subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 95) 'Ajusta a página para impressão
            subXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True) 'Finaliza Relatório
        End If

    End Sub

End Class
