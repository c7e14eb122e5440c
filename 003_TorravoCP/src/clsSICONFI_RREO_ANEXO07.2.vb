' Builds a spreadsheet version of the "Restos a Pagar by Poder and Órgão" summary budget execution
' report, using shared globals for the current row (glfLinhaXLS), the pass index (glfInd) and the
' final pass (glfLoopRelatorio). On the first pass it publishes signers, opens the workbook and
' writes the title block and the four-row column header. Each pass then writes the data, either
' through ImprimeRestosAPagarAutomatico or through ImprimeRPTabelaXLS. Only the final pass writes
' the grand total, footer, closing text and comment, autosizes the columns, sets up the page and
' finalizes the file. The function returns True only when it reaches the end.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Partial Public Class clsSICONFI_RREO_ANEXO07


    Private Function Imprime2008() As Boolean

        Dim msgErro As String

        Dim uf As VBLibrary.VB6FixedString
        uf = New VBLibrary.VB6FixedString(2)
        Dim Data As Date
        Dim EstaData As Date
        Dim msgPre As String

        msgErro = ""
        ' The state label defaults to the municipality's UF, but when the serial number equals one
        ' specific value it is forced to "ES".
        uf.Value = glbUFPrefeitura
        glfFonteXLS = 8
        If glfNrSerie.Value = "09852009990" Then uf.Value = "ES"

        ' Data is the first day of the initial month and EstaData the last day of the final month,
        ' so initial month 3 and final month 4 cover the first day of March to the last day of
        ' April of the exercise.
        Data = VBLibrary.VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)
        EstaData = fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio))

        ' The result stays False until the end, so every early exit reports failure.
        Imprime2008 = False
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass


        ' The tag string carries page layout, repeated header rows and the page/date header.
        ' fugPublicaTB extends it, and it is then handed to the signer publisher and the workbook
        ' initializer.
        msgPre = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:12>"
        msgPre = msgPre & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"


        msgPre = fugPublicaTB(msgPre, glbExercicio, 4, 5, 7, Data, EstaData, glfCdUG)


        ' Signers are published and the workbook is opened only on pass 0. If either step fails,
        ' the pointer is restored and the function returns False.
        If glfInd = 0 Then
            If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.Planilha, msgPre) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If
            If Not supXLSInicializaRelatorio(glfCdRelatorio, msgPre, True) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If
        End If

        ' A new event handler object is attached on every pass, not only the first.
        supXLSTratadorEventos(New clsXLSTrataEventos)

        ' The title block and header are written only on the first pass, starting from row 2;
        ' later passes continue from the shared row counter.
        If glfInd <= 0 Then
            glfLinhaXLS = 2
            subXLSImprimeCelula(glbGenericas.NomeCliente & " - " & uf.Value, glfLinhaXLS, 1, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", glfLinhaXLS, 1, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula("Demonstrativo dos Restos a Pagar por Poder e Órgão", glfLinhaXLS, 1, "C", , 1)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", glfLinhaXLS, 1, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal)
            subXLSPulaLinha(1, glfLinhaXLS)
            ' A single month prints just that month and year. A range always starts its label at
            ' month 1 and appends a two-month span ending at the final month.
            If glfDtMesInicial = glfDtMesFinal Then
                subXLSImprimeCelula(Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(glbDtMovimento), glfLinhaXLS, 1, "C")
            Else
                subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(glbDtMovimento) & _
                "/Bimestre " & Trim(funMesExtenso(Val(glfDtMesFinal - 1))) & "-" & _
                Trim(funMesExtenso(Val(glfDtMesFinal))), glfLinhaXLS, 1, "C")
            End If

            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal)
            subXLSPulaLinha(2, glfLinhaXLS)
            If glbExercicio <= 2016 Then
                subXLSImprimeCelula("RREO - ANEXO VII(LRF, Art.53, inciso V)", glfLinhaXLS, 1, "E", 8)
            Else
                subXLSImprimeCelula("RREO - ANEXO 7 (LRF, art. 53, inciso V)", glfLinhaXLS, 1, "E", 8)
            End If

            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal - 1)
            ' The unit label sits alone in the last column, which is why the annex title is merged
            ' only up to the column before it.
            If glfChkMilharesValue = 1 Then
                subXLSImprimeCelula("R$ Milhares", glfLinhaXLS, glfNrColunaFinal, "D", glfFonteXLS)
            Else
                subXLSImprimeCelula("R$ 1,00", glfLinhaXLS, glfNrColunaFinal, "D", glfFonteXLS)
            End If

            subXLSPulaLinha(1, glfLinhaXLS)
            ' The managing unit line is skipped when the UG code is 9999.
            If Val(glfCdUG) <> 9999 Then
                subXLSImprimeCelula("Unidade Gestora: " & glfDsUG, glfLinhaXLS, 1, "E", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, glfNrColunaFinal)
                subXLSPulaLinha(1, glfLinhaXLS)
            End If

            ' PODER/ÓRGÃO is merged down four rows, the full height of the header being built.
            subXLSImprimeCelula("PODER/ÓRGÃO", glfLinhaXLS, 1, "C", glfFonteXLS, 5, , , 0, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 3, 1)
            subXLSImprimeCelula("RESTOS A PAGAR PROCESSADOS E NÃO PROCESSADOS LIQUIDADOS", glfLinhaXLS, 2, "C", glfFonteXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 6)
            subXLSImprimeCelula("RESTOS A PAGAR NÃO PROCESSADOS", glfLinhaXLS, 7, "C", glfFonteXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 12)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, glfNrColunaFinal, 8, -4138, 0, 0, 0, 0)
            subXLSImprimeCelula("Inscritos", glfLinhaXLS, 2, "C", glfFonteXLS)
            ' For movement years up to 2011, Cancelados sits in column 4 and Pagos in column 5;
            ' from 2012 on they swap. The total row applies the same swap.
            subXLSImprimeCelula("Cancelados", glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 4, 5), "C", glfFonteXLS, , , , 0, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS + 2, 4)
            subXLSImprimeCelula("Pagos", glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 5, 4), "C", glfFonteXLS, , , , 0, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS + 2, 5)
            subXLSImprimeCelula(If(Year(glbDtMovimento) <= 2011, "A Pagar", "Saldo"), glfLinhaXLS, 6, "C", glfFonteXLS, , , , 0, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS + 2, 6)

            subXLSImprimeCelula("Inscritos", glfLinhaXLS, 7, "C", glfFonteXLS)
            subXLSImprimeCelula("Liquidados", glfLinhaXLS, 9, "C", glfFonteXLS, , , , 0, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS + 2, 9)
            subXLSImprimeCelula("Pagos", glfLinhaXLS, 10, "C", glfFonteXLS, , , , 0, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS + 2, 10)
            subXLSImprimeCelula("Cancelados", glfLinhaXLS, 11, "C", glfFonteXLS, , , , 0, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 11, glfLinhaXLS + 2, 11)
            subXLSImprimeCelula("Saldo", glfLinhaXLS, 12, "C", glfFonteXLS, , , , 0, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS + 2, 12)

            ' The "Inscritos" captions are merged across their two sub-columns, which are split on
            ' the next rows into prior exercises and the previous 31 December.
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 8)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 3, 8, -4138, 0, 0, 0, 0)
            subXLSPoeBordas(glfLinhaXLS - 1, 7, glfLinhaXLS - 1, 8, 8, -4138, 0, 0, 0, 0)
            subXLSImprimeCelula("Em Exercícios", glfLinhaXLS, 2, "C", glfFonteXLS)
            subXLSImprimeCelula("Em 31 de", glfLinhaXLS, 3, "C", glfFonteXLS)
            subXLSImprimeCelula("Em Exercícios", glfLinhaXLS, 7, "C", glfFonteXLS)
            subXLSImprimeCelula("Em 31 de", glfLinhaXLS, 8, "C", glfFonteXLS)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula("Anteriores", glfLinhaXLS, 2, "C", glfFonteXLS)
            subXLSImprimeCelula("dezembro de " & Year(glbDtMovimento) - 1, glfLinhaXLS, 3, "C", glfFonteXLS)
            subXLSImprimeCelula("Anteriores", glfLinhaXLS, 7, "C", glfFonteXLS)
            subXLSImprimeCelula("dezembro de " & Year(glbDtMovimento) - 1, glfLinhaXLS, 8, "C", glfFonteXLS)

            subXLSPulaLinha(1, glfLinhaXLS)
            ' After the four header rows the counter has advanced four times, so rows
            ' glfLinhaXLS-4 to glfLinhaXLS-1 frame exactly that header.
            subXLSPoeBordas(glfLinhaXLS - 4, 1, glfLinhaXLS - 1, glfNrColunaFinal, 12, -4138, 0, 1, -4138, 0)
        End If

        If glfTipoRelatorio = 1 Then

            ImprimeRestosAPagarAutomatico()

            ' The grand total row is written only on the last pass and only when glfInd is
            ' positive, so a run whose only pass is 0 has no total row.
            If glfInd = glfLoopRelatorio And glfInd > 0 Then
                subXLSImprimeCelula("TOTAL(III) = (I)+(II)", glfLinhaXLS, 1, "E", 8)
                subXLSImprimeCelula(glfTotalGeral(1) / glfMilhares, glfLinhaXLS, 2, "D", glfFonteXLS, , , , , , glfMascaraXLS) 'total 2013-I
                subXLSImprimeCelula(glfTotalGeral(2) / glfMilhares, glfLinhaXLS, 3, "D", glfFonteXLS, , , , , , glfMascaraXLS) 'total 2013-Inicial(inscritos)
                subXLSImprimeCelula(glfTotalGeral(3) / glfMilhares, glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 4, 5), "D", glfFonteXLS, , , , , , glfMascaraXLS) 'total 2013-Cancelado
                subXLSImprimeCelula(glfTotalGeral(4) / glfMilhares, glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 5, 4), "D", glfFonteXLS, , , , , , glfMascaraXLS) 'total 2013-pago
                ' Processed saldo is inscribed in prior years plus inscribed at 31 December, minus
                ' cancelled, minus paid. For example, 100 + 50 - 10 - 40 = 100 before division by
                ' glfMilhares.
                subXLSImprimeCelula(((((glfTotalGeral(1) + glfTotalGeral(2)) - glfTotalGeral(3)) - glfTotalGeral(4))) / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS) 'total 2013-Saldo
                subXLSImprimeCelula(glfTotalGeral(8) / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS) 'total 2013-II
                subXLSImprimeCelula(glfTotalGeral(5) / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS) 'total 2013-Inicial(inscritos)
                subXLSImprimeCelula(glfTotalGeral(9) / glfMilhares, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS) 'total 2013-Liquidado
                subXLSImprimeCelula(glfTotalGeral(7) / glfMilhares, glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS) 'total 2013-pago
                subXLSImprimeCelula(glfTotalGeral(6) / glfMilhares, glfLinhaXLS, 11, "D", glfFonteXLS, , , , , , glfMascaraXLS) 'total 2013-Cancelado
                ' Unprocessed saldo follows the same pattern with indexes 5 and 8 added and 6 and
                ' 7 subtracted.
                subXLSImprimeCelula(((((glfTotalGeral(5) + glfTotalGeral(8)) - glfTotalGeral(6)) - glfTotalGeral(7))) / glfMilhares, glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS) 'total 2013-II
                ' From exercise 2015 on, an extra column 13 holds the sum of both saldos.
                If glbExercicio >= "2015" Then subXLSImprimeCelula((((((glfTotalGeral(1) + glfTotalGeral(2)) - glfTotalGeral(3)) - glfTotalGeral(4))) / glfMilhares) + (((((glfTotalGeral(5) + glfTotalGeral(8)) - glfTotalGeral(6)) - glfTotalGeral(7))) / glfMilhares), glfLinhaXLS, 13, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, glfNrColunaFinal, 12, -4138, 0, 1, -4138, 0)


            End If

            ' The footer, parameter text, comment and page finishing run on the last pass,
            ' including when that pass is 0.
            If glfInd = glfLoopRelatorio Then

                'Impressao do Rodape
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                subXLSImprimeCelula(ObterInformacoesRodape(), glfLinhaXLS, 1, "F", 10, , , , , , , , True)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, , True)
                subXLSPulaLinha(1, glfLinhaXLS)

                glbSQL = "SELECT * FROM ParametrosRelatorio "
                glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio

                ' If the parameter query cannot be opened, the function jumps to the exit and
                ' returns False without finalizing the workbook.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.RSSnapShot, glbPlataforma) Then GoTo TrataSaida

                If Not glbSnapShot.EOF Then
                    ' The closing text is printed only when dsTextoFinal is non-null and not blank
                    ' after trimming.
                    If Not IsNull(glbSnapShot("dsTextoFinal").Value) And VBLibrary.VB6Methods.Len6(Trim(glbSnapShot("dsTextoFinal").Value)) > 0 Then
                        subXLSImprimeCelula(Trim(glbSnapShot("dsTextoFinal").Value), glfLinhaXLS, 1, "J", glfFonteXLS, , , , , "S", , , True)
                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, , True)
                        subXLSPulaLinha(1, glfLinhaXLS)
                    End If
                End If
                glbSnapShot.Close()


            End If
        Else
            ImprimeRPTabelaXLS()
        End If


        If glfInd = glfLoopRelatorio Then
            ImprimeComentarioFinal()

            ' Each column from 1 to glfNrColunaFinal is autosized.
            For glfLinhaXLS = 1 To glfNrColunaFinal
                subXLSAjustaColuna(glfLinhaXLS)
            Next

            ' Page scale is 85 when values are shown in units and 100 when they are shown in
            ' thousands.
            subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, _
                glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, If(glfChkMilharesValue = 0, 85, 100))
            subXLSFinalizaRelatorio(glbQuebraPagina, , , , True)

        End If

        ' Reaching this point is the only path that returns True and restores the default pointer.
        Imprime2008 = True
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

TrataSaida:


    End Function


End Class
