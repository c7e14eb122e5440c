' Writes one program's row of an expense report to a spreadsheet, plus the optional footer comment
' lines. ImprimeProgramaXLS reads the function and program key and the accumulated values from
' shared global fields. For one institution type it subtracts matching rows from two forward-only
' recordsets. It then writes the net values and percentages, borders the row, moves to the next
' line and zeroes the accumulators for the next key. Rows in each recordset are consumed only
' while the current row matches the key, so they are picked up only if they come in the same key
' order as the calls.
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RREO_ANEXO02

#Region " Private Variables "

#End Region

#Region " Rotinas e Funções Privadas"


    ''' <summary>
    ''' Writes the row for glfCdFuncao/glfCdPrograma at glfLinXLS. The caller must have filled the
    ''' unsuffixed totals (glfVlOrcadoIni and the rest) beforehand, because this method prints them
    ''' and then clears them.
    ''' </summary>
    Private Sub ImprimeProgramaXLS()

        '2 - INICIO DA IMPRESSAO DOS ITENS DA LINHA

        '3 - PERCORRE A TABELA DE DESDOBRAMENTOS DO ORCAMENTO REDUZIDA

        If glbTipoInstituicao = 1 And glfDespesaIntra = False Then

            If Not snfDespesaReduz.EOF Then
                ' The outer If and the While test the same key match. The loop runs while both
                ' cdFuncao and cdPrograma equal the current key.
                If glfCdFuncao = snfDespesaReduz("cdFuncao").Value And glfCdPrograma = snfDespesaReduz("cdPrograma").Value Then
                    While Not (glfCdFuncao <> snfDespesaReduz("cdFuncao").Value Or glfCdPrograma <> snfDespesaReduz("cdPrograma").Value)

                        ' A Null field adds zero instead of propagating Null into the running
                        ' total.
                        glfVlOrcadoIniR = glfVlOrcadoIniR + If(IsNull(snfDespesaReduz("vlOrcadoInicial").Value), 0, snfDespesaReduz("vlOrcadoInicial").Value)
                        glfVlOrcadoAnoR = glfVlOrcadoAnoR + If(IsNull(snfDespesaReduz("VlOrcadoAno").Value), 0, snfDespesaReduz("VlOrcadoAno").Value)
                        glfVlEmpenhadoBimR = glfVlEmpenhadoBimR + If(IsNull(snfDespesaReduz("vlEmpenhadoBim").Value), 0, snfDespesaReduz("vlEmpenhadoBim").Value)
                        glfVlEmpenhadoAnoR = glfVlEmpenhadoAnoR + If(IsNull(snfDespesaReduz("vlEmpenhadoAno").Value), 0, snfDespesaReduz("vlEmpenhadoAno").Value)
                        glfVlLiquidadoBimR = glfVlLiquidadoBimR + If(IsNull(snfDespesaReduz("vlLiquidadoBim").Value), 0, snfDespesaReduz("vlLiquidadoBim").Value)
                        glfVlLiquidadoAnoR = glfVlLiquidadoAnoR + If(IsNull(snfDespesaReduz("vlLiquidadoAno").Value), 0, snfDespesaReduz("vlLiquidadoAno").Value)

                        ' The non-processed value is only summed for a movement year of 2007 or
                        ' later with final month 12.
                        If (Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12) Then
                            glfVlNaoProcessadoR = glfVlNaoProcessadoR + If(IsNull(snfDespesaReduz("vlNaoProcessado").Value), 0, snfDespesaReduz("vlNaoProcessado").Value)
                        End If
                        ' The loop condition reads fields of the current record, so the loop exits
                        ' right after MoveNext reaches EOF rather than testing that condition
                        ' again.
                        snfDespesaReduz.MoveNext()
                        If snfDespesaReduz.EOF Then Exit While
                    End While
                End If

                ' This sits inside the EOF check of snfDespesaReduz, so corrections are only read
                ' while that recordset still has rows.
                If Not snfDespesaReduzCorrecao.EOF Then
                    If glfCdFuncao = snfDespesaReduzCorrecao("cdFuncao").Value And glfCdPrograma = snfDespesaReduzCorrecao("cdPrograma").Value Then
                        While Not (glfCdFuncao <> snfDespesaReduzCorrecao("cdFuncao").Value Or glfCdPrograma <> snfDespesaReduzCorrecao("cdPrograma").Value)
                            ' Corrections reduce the subtracted amount, which raises the printed
                            ' initial budget. For example, Ini 1000 and R 300 with a correction of
                            ' 50 give R 250, so 750 is printed before scaling.
                            glfVlOrcadoIniR = glfVlOrcadoIniR - If(IsNull(snfDespesaReduzCorrecao("vlCorrecao").Value), 0, snfDespesaReduzCorrecao("vlCorrecao").Value)
                            snfDespesaReduzCorrecao.MoveNext()
                            If snfDespesaReduzCorrecao.EOF Then Exit While
                        End While
                    End If
                End If
            End If
        End If

        ' The program description goes in column 2. The fifth argument is 10 when
        ' glfChkMilharesValue is -1, otherwise 8.
        subXLSImprimeCelula(FunBuscaProgramaAnexo2(glfCdPrograma), glfLinXLS, 2, "E", If(glfChkMilharesValue = -1, 10, 8), XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)

        ' Each value column shows total minus the reduced portion, divided by glfMilhares, which
        ' must be nonzero. For example, 5000 - 1200 = 3800 with glfMilhares 1000 prints 3.8.
        glfVlCalculo = glfVlOrcadoIni - glfVlOrcadoIniR
        subXLSImprimeCelula((glfVlCalculo / glfMilhares), glfLinXLS, 3, "D", 8, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NUMERICO, glfMascara.Value, False, 0)
        glfVlCalculo = glfVlOrcadoAno - glfVlOrcadoAnoR
        subXLSImprimeCelula((glfVlCalculo / glfMilhares), glfLinXLS, 4, "D", 8, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NUMERICO, glfMascara.Value, False, 0)
        glfVlCalculo = glfVlEmpenhadoBim - glfVlEmpenhadoBimR
        subXLSImprimeCelula((glfVlCalculo / glfMilhares), glfLinXLS, 5, "D", 8, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NUMERICO, glfMascara.Value, False, 0)
        glfVlCalculo = glfVlEmpenhadoAno - glfVlEmpenhadoAnoR
        subXLSImprimeCelula((glfVlCalculo / glfMilhares), glfLinXLS, 6, "D", 8, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NUMERICO, glfMascara.Value, False, 0)
        glfVlCalculo = glfVlLiquidadoBim - glfVlLiquidadoBimR
        subXLSImprimeCelula((glfVlCalculo / glfMilhares), glfLinXLS, 7, "D", 8, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NUMERICO, glfMascara.Value, False, 0)
        glfVlCalculo = glfVlLiquidadoAno - glfVlLiquidadoAnoR
        subXLSImprimeCelula((glfVlCalculo / glfMilhares), glfLinXLS, 8, "D", 8, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NUMERICO, glfMascara.Value, False, 0)

        ' For month 12, columns 9 to 12 hold non-processed, share of the grand total, share of the
        ' budget and balance. Other months drop the non-processed column, so the layout shifts to
        ' columns 9 to 11.
        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(((glfVlNaoProcessado - glfVlNaoProcessadoR) / glfMilhares), glfLinXLS, 9, "D", 8, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NUMERICO, glfMascara.Value, False, 0)

            glfPercen = 0
            ' The zero check keeps the percentage at 0 instead of dividing by zero. For example,
            ' liquidated 400 plus non-processed 100, minus R values of 50 and 0, is 450; over
            ' grand totals of 9000 this prints 5.00.
            If (glfTotalLiquidadoAno + glfTotalNaoProcessado) <> 0 Then
                glfPercen = ((glfVlLiquidadoAno + glfVlNaoProcessado) - (glfVlLiquidadoAnoR + glfVlNaoProcessadoR)) / (glfTotalLiquidadoAno + glfTotalNaoProcessado) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinXLS, 10, "D", 8, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NUMERICO, "###0.00", False, 0)

            glfPercen = 0
            If (glfVlOrcadoAno <> 0) Then
                glfPercen = ((glfVlLiquidadoAno + glfVlNaoProcessado) - (glfVlLiquidadoAnoR + glfVlNaoProcessadoR)) / glfVlOrcadoAno * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinXLS, 11, "D", 8, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NUMERICO, "###0.00", False, 0)

            ' Balance is budget minus (liquidated + non-processed), taken net of the same figures
            ' from the R totals.
            glfVlCalculo = (glfVlOrcadoAno - (glfVlLiquidadoAno + glfVlNaoProcessado)) - (glfVlOrcadoAnoR - (glfVlLiquidadoAnoR + glfVlNaoProcessadoR))

            subXLSImprimeCelula((glfVlCalculo / glfMilhares), glfLinXLS, 12, "D", 8, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NUMERICO, glfMascara.Value, False, 0)
        Else
            ' Same percentages as the December branch but without the non-processed amounts.
            glfPercen = 0
            If (glfTotalLiquidadoAno <> 0) Then
                glfPercen = (glfVlLiquidadoAno - glfVlLiquidadoAnoR) / glfTotalLiquidadoAno * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinXLS, 9, "D", 8, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NUMERICO, "###0.00", False, 0)

            glfPercen = 0
            If (glfVlOrcadoAno <> 0) Then
                glfPercen = (glfVlLiquidadoAno - glfVlLiquidadoAnoR) / glfVlOrcadoAno * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinXLS, 10, "D", 8, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NUMERICO, "###0.00", False, 0)


            ' Balance is budget minus liquidated, net of the R totals.
            glfVlCalculo = (glfVlOrcadoAno - glfVlLiquidadoAno) - (glfVlOrcadoAnoR - glfVlLiquidadoAnoR)

            subXLSImprimeCelula((glfVlCalculo / glfMilhares), glfLinXLS, 11, "D", 8, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM, "", XL_FORMATO.XL_FORMATO_NUMERICO, glfMascara.Value, False, 0)
        End If

        ' Borders span columns 2 to 12 only for year 2007 or later with month 12; in every other
        ' case they stop at column 11.
        subXLSPoeBordas(glfLinXLS, 2, glfLinXLS, If(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 12, 11), XL_BORDAEXTERNA.XL_BORDA_CONTORNO, 0, 0, XL_BORDAINTERNA.XL_BORDA_FINA, 0, 0, enuIndiceCores.XL_COR_NENHUM, enuIndiceCores.XL_COR_NENHUM)
        subXLSPulaLinha(1, glfLinXLS)

        ' Both the key totals and the R totals are cleared so the next call starts from zero.
        ' glfTotalLiquidadoAno and glfTotalNaoProcessado are not reset, because they serve as the
        ' divisor for every row.
        glfVlOrcadoIni = 0
        glfVlOrcadoAno = 0
        glfVlEmpenhadoBim = 0
        glfVlEmpenhadoAno = 0
        glfVlLiquidadoBim = 0
        glfVlLiquidadoAno = 0

        glfVlCalculo = 0


        glfVlNaoProcessado = 0
        glfVlNaoProcessadoR = 0

        glfVlOrcadoIniR = 0
        glfVlOrcadoAnoR = 0
        glfVlEmpenhadoBimR = 0
        glfVlEmpenhadoAnoR = 0
        glfVlLiquidadoBimR = 0
        glfVlLiquidadoAnoR = 0

    End Sub

    ''' <summary>
    ''' Prints up to three footer comment lines. It does nothing when glfIdImprimeRodape is "N" or
    ''' all three comments are blank.
    ''' </summary>
    Private Sub ImprimeComentarioFinalXLS()
        If glfIdImprimeRodape = "N" Then Exit Sub
        If Trim(glfDsComentario1) = "" And Trim(glfDsComentario2) = "" And Trim(glfDsComentario3) = "" Then Exit Sub

        ' Leaves glfNrSaltoLinhas lines of gap between the report body and the footer.
        subXLSPulaLinha(glfNrSaltoLinhas, glfLinXLS)
        If Trim(glfDsComentario1) = "" And Trim(glfDsComentario2) = "" And Trim(glfDsComentario3) = "" Then Exit Sub

        ' Each non-blank comment gets its own row, merged across columns 1 to 11. Blank comments
        ' are skipped, so no empty rows appear between the printed ones.
        If Trim(glfDsComentario1) <> "" Then
            subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 11, 0, False)
            subXLSImprimeCelula(glfDsComentario1, glfLinXLS, 1, "J", 0, 0, "", 0, 0, "S", 0, "", False, 0)
            subXLSPulaLinha(1, glfLinXLS)
        End If
        If Trim(glfDsComentario2) <> "" Then
            subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 11, 0, False)
            subXLSImprimeCelula(glfDsComentario2, glfLinXLS, 1, "J", 0, 0, "", 0, 0, "S", 0, "", False, 0)
            subXLSPulaLinha(1, glfLinXLS)
        End If
        If Trim(glfDsComentario3) <> "" Then
            subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 11, 0, False)
            subXLSImprimeCelula(glfDsComentario3, glfLinXLS, 1, "J", 0, 0, "", 0, 0, "S", 0, "", False, 0)
            subXLSPulaLinha(1, glfLinXLS)
        End If
    End Sub

#End Region

End Class
