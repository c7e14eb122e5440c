' Builds the XLS version of the social-security receipts and expenses report and looks up the
' managing units it covers. supProcuraUGsRPPS must run first: it resets both unit codes to -1 and
' then fills them. For each unit found, the print routine passes a numeric query code and the unit
' to fun2017_MontaSQLAnexo4RREO, loads the resulting SQL into a shared container and hands that
' container to the matching block printer. All printing helpers share glfLinhaXLS as a running row
' cursor. glfQuadroXLS and glfTipoCabecalho are set before each block, so whatever runs afterwards
' sees the current block number and header type.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO04

    'Dados do Relatório 

    'Informações arquivo XLS

    Private Sub sub2017_ImprimeRelatorio()

        Dim strTitulosOpcao As String
        Dim strSQL As String
        Dim dtInicioPeriodo As Date
        Dim dtFimPeriodo As Date

        strTitulosOpcao = ""

        ' Nothing is printed unless this finds at least one unit, because a code left at -1 means
        ' no unit of that kind exists.
        Call supProcuraUGsRPPS()

        If glfcdUGRPPSPrevidenciaria <> -1 Or glfcdUGRPPSFinanceira <> -1 Then

            glfTipoCabecalho = 1

            'Imprime dados do Relatório
            glfFonteXLS = 7

            ' The period starts on the first day of the initial month of the exercise year, built
            ' as a day-first string (month 3 of 2017 gives "01/3/2017").
            dtInicioPeriodo = VB6Methods.CDate6("01/" & CStr(glfDtMesInicial) & "/" & CStr(glbExercicio))
            ' The period ends on whatever date fugRetornaUltimoDiaMes returns for the first of the
            ' final month.
            dtFimPeriodo = fugRetornaUltimoDiaMes("01/" & CStr(glfDtMesFinal) & "/" & CStr(glbExercicio))

            strTitulosOpcao = "<ME:01,00><MD:00,50><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:06>"
            strTitulosOpcao = strTitulosOpcao & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"
            ' fugPublicaTB receives the tag string together with the period and unit, and its
            ' result replaces the option string used from here on.
            strTitulosOpcao = fugPublicaTB(strTitulosOpcao, glbExercicio, 4, 5, 4, dtInicioPeriodo, dtFimPeriodo, glfCdUG)

            ' OrElse and AndAlso short-circuit, so when glfGeracaoRelatorio is false neither
            ' publication nor initialization runs and printing starts directly. Otherwise
            ' signatories must be published and initialization must succeed. The form (Not x) = 0
            ' holds only when x returns True (or -1).
            If Not glfGeracaoRelatorio OrElse (FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.XLS, strTitulosOpcao) AndAlso (Not supXLSInicializaRelatorio(glfCdRelatorio, strTitulosOpcao, True)) = 0) Then

                Call supXLSTratadorEventos(New clsXLSTrataEventos)

                ' Row 1 is the first row; each subXLSPulaLinha(1, glfLinhaXLS) call that follows
                ' moves the cursor down one row.
                glfLinhaXLS = 1

                ' Each title is written in column 1 and then merged across columns 1 to 13 so it
                ' spans the full table width.
                subXLSImprimeCelula(glbGenericas.NomeCliente & "-" & glbUFPrefeitura, glfLinhaXLS, 1, "C", 0, XL_ESTILO.esNenhum, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.xlGERAL, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13, 0, False)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", glfLinhaXLS, 1, "C", 0, XL_ESTILO.esNenhum, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.xlGERAL, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13, 0, False)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("Demonstrativo das Receitas e Despesas Previdenciárias do Regime Próprio de Previdência dos Servidores", glfLinhaXLS, 1, "C", 9, XL_ESTILO.esNegrito, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.xlGERAL, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13, 0, False)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("Orçamento Fiscal e da Seguridade Social", glfLinhaXLS, 1, "C", 0, XL_ESTILO.esNenhum, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.xlGERAL, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13, 0, False)
                subXLSPulaLinha(1, glfLinhaXLS)

                ' The caption is chosen by searching the textual period description for
                ' "Bimestre". In that case it shows months 1 through the final month, then the
                ' pair final-1 and final (final month 4 shows months 1 to 4, then 3 and 4). The
                ' year comes from glbDtMovimento, not from glbExercicio.
                If InStr(funPeriodoExtenso(glfDtMesInicial, glfDtMesFinal, "DE"), "Bimestre") <> 0 Then
                    subXLSImprimeCelula(Trim$(funMesExtenso(1)) & " a " & Trim$(funMesExtenso(CDbl(Val(glfDtMesFinal)))) & " " & CStr(Year(glbDtMovimento)) & "/Bimestre " & Trim$(funMesExtenso(CDbl(Val(glfDtMesFinal - 1)))) & "-" & Trim$(funMesExtenso(CDbl(Val(glfDtMesFinal)))), glfLinhaXLS, 1, "C", 0, XL_ESTILO.esNenhum, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.xlGERAL, "", False, 0)
                Else
                    ' When the initial and final months are the same, the caption names a single
                    ' month.
                    If glfDtMesInicial = glfDtMesFinal Then
                        subXLSImprimeCelula(Trim$(funMesExtenso(glfDtMesFinal)) & " de " & CStr(Year(glbDtMovimento)), glfLinhaXLS, 1, "C", 0, XL_ESTILO.esNenhum, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.xlGERAL, "", False, 0)
                    Else
                        ' Otherwise the caption shows the months from 1 to the final month,
                        ' followed by the selected range from the initial month to the final
                        ' month.
                        subXLSImprimeCelula(Trim$(funMesExtenso(1)) & " a " & Trim$(funMesExtenso(CDbl(Val(glfDtMesFinal)))) & " " & CStr(Year(glbDtMovimento)) & "/Meses " & Trim$(funMesExtenso(CDbl(Val(glfDtMesInicial)))) & "-" & Trim$(funMesExtenso(CDbl(Val(glfDtMesFinal)))), glfLinhaXLS, 1, "C", 0, XL_ESTILO.esNenhum, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.xlGERAL, "", False, 0)
                    End If
                End If

                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13, 0, False)
                subXLSPulaLinha(1, glfLinhaXLS)
                ' The annex label goes in column 1 and the currency caption in column 13 of the
                ' same row. The merge below covers only columns 1 to 8, so column 13 stays
                ' separate.
                subXLSImprimeCelula("RREO - Anexo 4 (LRF, Art. 53, inciso II)", glfLinhaXLS, 1, "E", 8, XL_ESTILO.esNenhum, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.xlGERAL, "", False, 0)

                ' Only the caption is chosen here, from the glfChkMilharesValues flag.
                If glfChkMilharesValues = 1 Then
                    subXLSImprimeCelula("Em Milhares de Reais", glfLinhaXLS, 13, "D", 8, XL_ESTILO.esNenhum, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.xlGERAL, "", False, 0)
                Else
                    subXLSImprimeCelula("Em Reais", glfLinhaXLS, 13, "D", 8, XL_ESTILO.esNenhum, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.xlGERAL, "", False, 0)
                End If

                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 8, 0, False)
                ' Draws an outer border around columns 1 to 13 of this row, with no inner borders.
                subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.bdNenhuma Or XL_BORDAEXTERNA.bdAbaixo Or XL_BORDAEXTERNA.bdDireita Or XL_BORDAEXTERNA.bdEsquerda Or XL_BORDAEXTERNA.bdAcima, -4138, 0, XL_BORDAINTERNA.bdNenhumaInterna, 0, 0, enuIndiceCores.Preto, enuIndiceCores.Preto)
                subXLSPulaLinha(1, glfLinhaXLS)

                ' The previdenciária unit's blocks use query codes 1 to 6.
                If glfcdUGRPPSPrevidenciaria > -1 Then

                    glfTipoCabecalho = 1

                    'Imprime Receitas le dados Opcao de Versao
                    glfQuadroXLS = 1

                    strSQL = fun2017_MontaSQLAnexo4RREO(1, glfcdUGRPPSPrevidenciaria, glfDtMesInicial, glfDtMesFinal)

                    glfReceitas.LoadFromContainer(strSQL, "", False)

                    Call sub2017_PP_ImprimeQuadroReceita(glfReceitas)

                    ' A page break separates receipts from expenses, and the header type switches
                    ' to 2 for the expense pages.
                    Call subXLSNovaPagina(glfLinhaXLS)

                    glfTipoCabecalho = 2

                    'Imprime dede Despesas le dados Opcao de Versao
                    glfQuadroXLS = 2

                    strSQL = fun2017_MontaSQLAnexo4RREO(2, glfcdUGRPPSPrevidenciaria, glfDtMesInicial, glfDtMesFinal)

                    glfDespesas.LoadFromContainer(strSQL, "", False)

                    ' The expense printer also receives the receipts container, so receipts must
                    ' stay loaded until this call and can be released only afterwards.
                    Call sub2017_PP_ImprimeQuadroDespesa(glfReceitas, glfDespesas)

                    glfReceitas = Nothing
                    glfDespesas = Nothing

                    ' The glfQuadroXLS numbers (8, 4, 3, 5) do not follow the printed order;
                    ' blocks appear in the order of these calls.
                    glfQuadroXLS = 8

                    strSQL = fun2017_MontaSQLAnexo4RREO(3, glfcdUGRPPSPrevidenciaria, glfDtMesInicial, glfDtMesFinal)

                    glfArrecadadoExAnt.LoadFromContainer(strSQL, "", False)

                    Call sub2017_PP_ImprimeQuadroArrecadadoExAnt(glfArrecadadoExAnt)

                    glfArrecadadoExAnt = Nothing

                    glfQuadroXLS = 4

                    strSQL = fun2017_MontaSQLAnexo4RREO(4, glfcdUGRPPSPrevidenciaria, glfDtMesInicial, glfDtMesFinal)

                    glfReservas.LoadFromContainer(strSQL, "", False)

                    Call sub2017_PP_ImprimeQuadroReserva(glfReservas)

                    glfReservas = Nothing

                    glfQuadroXLS = 3

                    strSQL = fun2017_MontaSQLAnexo4RREO(5, glfcdUGRPPSPrevidenciaria, glfDtMesInicial, glfDtMesFinal)

                    glfAportes.LoadFromContainer(strSQL, "", False)

                    Call sub2017_PP_ImprimeQuadroAportes(glfAportes)

                    glfAportes = Nothing

                    glfQuadroXLS = 5

                    strSQL = fun2017_MontaSQLAnexo4RREO(6, glfcdUGRPPSPrevidenciaria, glfDtMesInicial, glfDtMesFinal)

                    glfBens.LoadFromContainer(strSQL, "", False)

                    Call sub2017_PP_ImprimeQuadroBens(glfBens)

                    glfBens = Nothing

                End If

                ' The financeira unit gets only three blocks, with query codes 11, 12 and 15. When
                ' both units exist, its blocks follow the previdenciária ones on the same sheet.
                If glfcdUGRPPSFinanceira > -1 Then

                    glfTipoCabecalho = 1

                    'Imprime Receitas le dados Opcao de Versao
                    glfQuadroXLS = 1

                    strSQL = fun2017_MontaSQLAnexo4RREO(11, glfcdUGRPPSFinanceira, glfDtMesInicial, glfDtMesFinal)

                    glfReceitasPF.LoadFromContainer(strSQL, "", False)

                    Call sub2017_PF_ImprimeQuadroReceita(glfReceitasPF)

                    Call subXLSNovaPagina(glfLinhaXLS)

                    glfTipoCabecalho = 2

                    'Imprime Despesas le dados Opcao de Versao
                    glfQuadroXLS = 2

                    strSQL = fun2017_MontaSQLAnexo4RREO(12, glfcdUGRPPSFinanceira, glfDtMesInicial, glfDtMesFinal)

                    glfDespesasPF.LoadFromContainer(strSQL, "", False)

                    Call sub2017_PF_ImprimeQuadroDespesa(glfReceitasPF, glfDespesasPF)

                    glfReceitasPF = Nothing
                    glfDespesasPF = Nothing

                    glfQuadroXLS = 3

                    strSQL = fun2017_MontaSQLAnexo4RREO(15, glfcdUGRPPSFinanceira, glfDtMesInicial, glfDtMesFinal)

                    glfAportesPF.LoadFromContainer(strSQL, "", False)

                    Call sub2017_PF_ImprimeQuadroAportes(glfAportesPF)

                    glfAportesPF = Nothing

                End If

                ' The footer, the final text, the column widths and finalization happen only in
                ' generation mode.
                If glfGeracaoRelatorio = True Then

                    'imprime Rodapé
                    subXLSImprimeCelula(ObterInformacoesRodape(), glfLinhaXLS, 1, "J", 10, XL_ESTILO.esNenhum, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "", XL_FORMATO.xlGERAL, "", True, 0)
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13, 0, True)
                    subXLSPulaLinha(1, glfLinhaXLS)

                    'Imprime Comentario Final
                    glbSQL = "SELECT * FROM ParametrosRelatorio "
                    ' The report code is concatenated directly into the SQL text.
                    glbSQL = glbSQL & "WHERE cdRelatorio = " & CStr(glfCdRelatorio)

                    ' This uses the same (Not x) = 0 test, so it holds only on success. The result
                    ' row is read through glbSnapShot.
                    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Somente_Leitura, glbPlataforma)) = 0 Then
                        ' The final text is printed only when a row exists and its dsTextoFinal,
                        ' after trimming, is not empty.
                        If Not glbSnapShot.EOF AndAlso Not IsNull(glbSnapShot("dsTextoFinal").Value) And VB6Methods.Len6(Trim$(glbSnapShot("dsTextoFinal").Value)) > 0 Then
                            subXLSImprimeCelula(Trim$(glbSnapShot("dsTextoFinal").Value), glfLinhaXLS, 1, "J", 8, XL_ESTILO.esNenhum, "", enuIndiceCores.Preto, enuIndiceCores.Preto, "S", XL_FORMATO.xlGERAL, "", True, 0)
                            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10, 0, True)
                            subXLSPulaLinha(1, glfLinhaXLS)
                        End If
                        glbSnapShot.Close()
                        ' The period is recomputed with the same formula used at the top.
                        dtInicioPeriodo = VB6Methods.CDate6("01/" & CStr(glfDtMesInicial) & "/" & CStr(glbExercicio))
                        dtFimPeriodo = fugRetornaUltimoDiaMes("01/" & CStr(glfDtMesFinal) & "/" & CStr(glbExercicio))
                        ' When the final month is 12, the call passes 13 and 251 instead of 11 and
                        ' 130. ImprimeComentarioFinal runs only when this call returns False.
                        If Not fugImprimeInformacaoAdicionalRelatorio(glfCdUG, glfCdRelatorio, enuTipoSaidaRelatorio.XLS, dtInicioPeriodo, dtFimPeriodo, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 13, 11), Nothing, If(Val(glfDtMesFinal) = 12, 251, 130), enuOrientacao.Retrato, False, 0, 0, #12/30/1899#) Then
                            ImprimeComentarioFinal()
                        End If

                        Dim cont As Short

                        'formata coluna XLS
                        For cont = 1 To 13
                            ' Sets column widths: columns 1 to 4 get 1, column 5 gets 22, columns
                            ' 6 to 9 get 8, columns 10 and 11 get 7.95, and columns 12 and 13 get
                            ' 6.8.
                            If cont = 1 Or cont = 2 Or cont = 3 Or cont = 4 Then
                                Call supXLSAjustaColuna(cont, 1)
                            ElseIf cont = 5 Then
                                Call supXLSAjustaColuna(cont, 22)
                            ElseIf cont = 10 Or cont = 11 Then
                                Call supXLSAjustaColuna(cont, 7.95)
                            ElseIf cont = 12 Or cont = 13 Then
                                Call supXLSAjustaColuna(cont, 6.8)
                            Else
                                Call supXLSAjustaColuna(cont, 8)
                            End If
                        Next cont

                        ' Page setup takes the global margins and orientation at a scale of 100.
                        Call supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 100)

                        ' Finalization sits inside the branch where the parameters query
                        ' succeeded. If that query fails, the sheet is neither sized nor
                        ' finalized.
                        Call supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
                    End If

                End If

            End If

        End If

    End Sub

    Private Sub supProcuraUGsRPPS()

        Dim glfrcMovimento2 As DAORecordset
        Dim strOrdem As String
        ' Both codes start at -1 so that a mass type with no matching row stays marked as absent.
        glfcdUGRPPSPrevidenciaria = -1
        glfcdUGRPPSFinanceira = -1
        strOrdem = "SELECT cdUnidadeGestora, idSegregacaoMassa FROM UnidadeGestora "
        strOrdem = strOrdem & " WHERE idRPPS = 'S'"
        ' A glfCdUG of 9999 searches all RPPS units; any other value restricts the search to that
        ' single unit.
        If glfCdUG <> 9999 Then
            strOrdem = strOrdem & " AND cdUnidadeGestora = " & glfCdUG
        End If
        If supConsultaSQL(strOrdem, 512, glbDatabaseMvtoODBC, glfrcMovimento2) Then
            If Not glfrcMovimento2.EOF Then
                While Not glfrcMovimento2.EOF
                    ' Previdenciario and Educar_PP both map to the previdenciária code, and
                    ' Financeiro maps to the financeira code. Any other value is ignored. When
                    ' several rows share a type, the last row read overwrites the earlier ones.
                    If glfrcMovimento2("idSegregacaoMassa").Value = enumSegregacaoMassa.Previdenciario OrElse glfrcMovimento2("idSegregacaoMassa").Value = enumSegregacaoMassa.Educar_PP Then
                        glfcdUGRPPSPrevidenciaria = glfrcMovimento2("cdUnidadeGestora").Value
                    ElseIf glfrcMovimento2("idSegregacaoMassa").Value = enumSegregacaoMassa.Financeiro Then
                        glfcdUGRPPSFinanceira = glfrcMovimento2("cdUnidadeGestora").Value
                    End If
                    glfrcMovimento2.MoveNext()
                End While
            End If
            ' The recordset is closed only when the query succeeded, because only then was it
            ' filled.
            glfrcMovimento2.Close()
        End If
    End Sub

End Class
