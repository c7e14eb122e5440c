' Builds the simplified RREO Annex 14 spreadsheet. It writes page-layout markup, prints a header
' block, then calls a fixed sequence of section functions that each append rows at the shared
' running row locLinXLS. Before each section, glfConjuntoXLS and the matching
' glfCicloFechadoConjuntoNN flag are reset. The exercise year chooses which version of several
' sections runs, and some sections run only when the final month is 12. A failing section jumps to
' Erro, which still completes the workbook when glfGeracaoRelatorio is set. funidTipoPlanilha
' reads the user's spreadsheet preference, which sets the font size used for notes.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO14
    
    Sub ImprimeRelatorioXLS()
        Dim locVLXLS As String
        ' The management unit code is fixed at 9999. It goes to the signatory publisher and,
        ' unless the accounting form is type 2 or 3, to the additional-information step at Erro.
        Dim locCdUnidadeGestora As Int16 = 9999
        Dim locSiglaEstado As New VB6FixedString(2), locSufixoArq As String = ""

        ''LINHAS ABAIXO INCLUIDAS NA CONVERSÃO PARA O ESTADO DO ESPIRÍTO SANTO
        'INICIO
        locSiglaEstado.Value = glbUFPrefeitura
        ' The header state abbreviation normally comes from glbUFPrefeitura, but this one serial
        ' number forces "ES".
        If locNrSerie.Value = "09852009990" Then
            locSiglaEstado.Value = "ES"
        End If
        'FIM


        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The period runs from the first day of the initial month to the last day of the final
        ' month of glbExercicio. For example, months 3 and 4 of 2020 give 01/03/2020 and the last
        ' day of April 2020.
        Dim locDatInicial As Date = VB6Methods.CDate6("01/" & CStr(CInt(glfDtMesInicial)) & "/" & glbExercicio)
        Dim locDatFinal As Date = fugRetornaUltimoDiaMes("01/" & CStr(CInt(glfDtMesFinal)) & "/" & glbExercicio)

        'colocar modo paisagem = paisagem = 1
        locVLXLS = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:06>"
        ' The right-hand page header carries page-number and date/time placeholders, and the left
        ' footer text comes from ObterInformacoesRodape.
        locVLXLS &= "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"
        locVLXLS += "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        ' fugPublicaTB takes the layout markup built so far and returns the string used from here
        ' on.
        locVLXLS = fugPublicaTB(locVLXLS, glbExercicio, 4, 5, 14, locDatInicial, locDatFinal, 9999)


        ' Signatories and workbook initialization happen only in generation mode. If either fails,
        ' the cursor is restored and the method leaves before anything is printed.
        If glfGeracaoRelatorio Then

            If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, locCdUnidadeGestora, enuTipoSaidaRelatorio.enuSaidaExcel, locVLXLS) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            '---------------------------------------------------------------------------------------------------------
            '                                  TRECHO PADRÃO PARA INICIALIZAR PLANILHA
            '---------------------------------------------------------------------------------------------------------
            If Not supXLSInicializaRelatorio(glfCdRelatorio, locVLXLS, True) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

        End If
        '---------------------------------------------------------------------------------------------------------
        ' nessas linhas de comando  abre o aquivo de planilha eletronica, marca conteudo e coloca bordas

        supXLSTratadorEventos(New clsXLSTrataEventos)
        ' The spreadsheet type sets the note font size: 8 for Excel, 7 otherwise. This affects
        ' only the year-end notes printed at the end.
        glfidTipoPlanilha = funidTipoPlanilha()

        If glfidTipoPlanilha = enuTipoPlanilha.enuPlanilhaExcel Then
            glfFonteDiferente = 8
        Else
            glfFonteDiferente = 7
        End If

        ' locLinXLS is the running row shared with every section function. glbCabecLinIni and
        ' glbCabecColIni record where the header starts.
        locLinXLS = 1
        glbCabecLinIni = locLinXLS
        glbCabecColIni = 1

        ' Each header line uses alignment code "E" from 2018 on and "C" before. It is merged
        ' across columns 1 to 7, then the row advances.
        subXLSImprimeCelula(glbGenericas.NomeCliente & " - " & locSiglaEstado.Value, locLinXLS, 1, If(glbExercicio >= 2018, "E", "C"))
        subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 7)
        subXLSPulaLinha(1, locLinXLS)

        subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", locLinXLS, 1, If(glbExercicio >= 2018, "E", "C"))
        subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 7)
        subXLSPulaLinha(1, locLinXLS)

        subXLSImprimeCelula("Demonstrativo Simplificado do Relatório Resumido da Execução Orçamentária", locLinXLS, 1, If(glbExercicio >= 2018, "E", "C"), , XL_ESTILO.enuEstiloSubtitulo)
        subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 7)
        subXLSPulaLinha(1, locLinXLS)

        subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", locLinXLS, 1, If(glbExercicio >= 2018, "E", "C"))
        subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 7)
        subXLSPulaLinha(1, locLinXLS)

        ' When the period description contains "Bimestre", the line reads from month 1 to the
        ' final month, then a bimester label built from the month before the final one and the
        ' final month. For final month 4, that gives months 3 and 4. The year shown comes from
        ' glbDtMovimento, not glbExercicio.
        If InStr(funPeriodoExtenso(glfDtMesInicial, glfDtMesFinal, "DE"), "Bimestre") Then
            subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(VariaveisGlobais.glbDtMovimento) & "/Bimestre " & Trim(funMesExtenso(Val(glfDtMesFinal - 1))) & "-" & Trim(funMesExtenso(Val(glfDtMesFinal))), locLinXLS, 1, If(glbExercicio >= 2018, "E", "C"))
        Else
            ' A single-month period prints just that month; otherwise a range from month 1 plus
            ' the initial–final month pair.
            If glfDtMesInicial = glfDtMesFinal Then
                subXLSImprimeCelula(Trim(funMesExtenso(glfDtMesFinal)) & " de " & Year(VariaveisGlobais.glbDtMovimento), locLinXLS, 1, If(glbExercicio >= 2018, "E", "C"))
            Else
                subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(VariaveisGlobais.glbDtMovimento) & "/Meses " & Trim(funMesExtenso(Val(glfDtMesInicial))) & "-" & Trim(funMesExtenso(Val(glfDtMesFinal))), locLinXLS, 1, If(glbExercicio >= 2018, "E", "C"))
            End If
        End If
        subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 7)
        subXLSPulaLinha(1, locLinXLS)

        ' The annex title wording depends on the year: one form up to 2016, another for 2017, and
        ' "RREO - Anexo 14" from 2018.
        If glbExercicio >= 2018 Then
            subXLSImprimeCelula("RREO - Anexo 14 (LRF, Art. 48)", locLinXLS, 1, "E")
        Else
            subXLSImprimeCelula(If(glbExercicio <= 2016, "LRF, Art. 48 - Anexo XIV", "RREO - Anexo XIV (LRF, Art. 48)"), locLinXLS, 1, "E")
        End If
        subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

        ' The unit label shares the title row in columns 6–7. Up to 2016 it follows glfMilhares;
        ' later it is always "Em Reais".
        If glbExercicio <= 2016 Then
            If glfMilhares Then
                subXLSImprimeCelula("R$ Milhares", locLinXLS, 6, "D")
            Else
                subXLSImprimeCelula("R$ 1,00", locLinXLS, 6, "D")
            End If
        Else
            subXLSImprimeCelula("Em Reais", locLinXLS, 6, "D")
        End If

        subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
        subXLSPulaLinha(1, locLinXLS)


        ' obtem total do superavit para calculo da quota parte das linhas 4, 5 e 6
        glbSQL = "SELECT SUM(vlSuperavit) + SUM(vlReabCredAdicionalRealizado) AS vlTotal, " & _
                  " SUM(IIF(dtMes = " & Val(glfDtMesFinal) & " ,vlPrevisao + vlReabCredAdicionalPrevito, 0)) AS Previsao" & _
                  " FROM RelLRFSuperavit " & _
                  " WHERE dtMes <= " & Val(glfDtMesFinal)
        ' The query sums surplus plus reopened credits for all months up to the final month, but
        ' adds forecast values only for the final month itself. Null sums become 0, and the totals
        ' are kept for later sections. If the recordset cannot open, the method exits without
        ' printing any section.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuRSSnapShotForward, glbPlataforma) Then Exit Sub

        locVlTotalSuperavit = If(IsNull(glbSnapShot!vlTotal.Value), 0, glbSnapShot!vlTotal.Value)
        locvlTotalPrevisto = If(IsNull(glbSnapShot!Previsao.Value), 0, glbSnapShot!Previsao.Value)

        glbSnapShot.Close()
        ' FIM   obtem total do superavit para calculo da quota parte das linhas 4, 5 e 6

        glfConjuntoXLS = 1
        ' Each section is preceded by choosing its set number and clearing that set's cycle flag,
        ' so every section starts its own cycle.
        glfCicloFechadoConjunto01 = False
        If Not funBalancoOrcamentario() Then GoTo Erro
        glfConjuntoXLS = 1
        glfCicloFechadoConjunto01 = False
        If Not funFuncaoSubfuncao() Then GoTo Erro

        glfConjuntoXLS = 1
        glfCicloFechadoConjunto01 = False
        If Not funReceitaCorrenteLiquida() Then GoTo Erro

        glfConjuntoXLS = 1
        glfCicloFechadoConjunto01 = False

        ' The checks run from newest to oldest year and the first match wins. For example, 2022
        ' uses the 2020 version, 2017 uses the 2017 version, and anything before 2017 uses the
        ' 2008 version.
        If glbExercicio >= 2020 Then

            If Not funRegimePrevidencia2020() Then GoTo Erro

        ElseIf glbExercicio >= 2018 Then

            If Not funRegimePrevidencia2018() Then GoTo Erro

        ElseIf glbExercicio >= 2017 Then

            If Not funRegimePrevidencia2017() Then GoTo Erro

        Else
            If Not funRegimePrevidencia2008() Then GoTo Erro

        End If
        glfConjuntoXLS = 3
        glfCicloFechadoConjunto03 = False
        If Not funResultadoNominalPrimario() Then GoTo Erro

        locTipoRelatorio = 0
        glbSQL = "SELECT cdItemInformadoParametro1 FROM ConfiguracaoRelatorio WHERE " & _
                 "cdRelatorio = 523"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.enuRSSnapShotForward, glbPlataforma) Then Exit Sub
        ' The report type comes from the configuration row of report 523. A missing row or a value
        ' of 0 falls back to 1.
        If Not glbSnapShot.EOF Then locTipoRelatorio = Val(glbSnapShot("cdItemInformadoParametro1").Value)
        glbSnapShot.Close()
        If locTipoRelatorio = 0 Then locTipoRelatorio = 1

        glfConjuntoXLS = 4
        glfCicloFechadoConjunto04 = False
        ' Type 1 selects the automatic remaining-payables section; any other value selects the
        ' table-based one.
        If locTipoRelatorio = 1 Then
            If Not funRestosAPagarAutomatico2010() Then GoTo Erro
        Else
            If Not funRestosAPagarTabela() Then GoTo Erro
        End If

        glfConjuntoXLS = 2
        glfCicloFechadoConjunto02 = False

        ' The 2021 education section applies from 2021 on; earlier years use the 2007 version.
        If glbExercicio >= 2021 Then

            If Not funManutencaoEnsino2021() Then GoTo Erro

        Else
            If Not funManutencaoEnsino2007() Then GoTo Erro

        End If

        ' Only December runs these three sections. Set 6 is selected twice, once for credit
        ' operations and again for asset sales, with set 5 in between.
        If glfDtMesFinal = 12 Then
            glfConjuntoXLS = 6
            glfCicloFechadoConjunto06 = False
            If Not funOperacaoCredito() Then GoTo Erro
            glfConjuntoXLS = 5
            glfCicloFechadoConjunto05 = False
            If Not funProjecaoAtuarial() Then GoTo Erro
            glfConjuntoXLS = 6
            glfCicloFechadoConjunto06 = False
            If Not funAlienacaoAtivos() Then GoTo Erro
        End If

        glfConjuntoXLS = 2
        glfCicloFechadoConjunto02 = False
        If Not funDespesaSaude2005() Then GoTo Erro

        glfConjuntoXLS = 1
        glfCicloFechadoConjunto01 = False
        If Not funDespesaPPPContratada() Then GoTo Erro

        ' Set 0 applies to the notes. The notes are printed only for December in years up to 2016,
        ' each sentence fragment on its own merged row.
        glfConjuntoXLS = 0
        If (Val(glfDtMesFinal) = 12 And glbExercicio <= 2016) Then
            subXLSImprimeCelula("Nota: Durante o exercício, somente as despesas liquidadas são consideradas executadas. No encerramento do exercício, as despesas não liquidadas inscritas em restos", locLinXLS, 1, "E", glfFonteDiferente)
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 7)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("a pagar não processados são também consideradas executadas. Dessa forma, para maior transparência, as despesas executadas estão segregadas em:", locLinXLS, 1, "E", glfFonteDiferente)
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 7)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("    a) Despesas liquidadas, consideradas aquelas em que houve a entrega do material ou serviço nos termos do art. 63 da Lei 4.320/64;", locLinXLS, 1, "E", glfFonteDiferente)
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 7)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("    b) Despesas empenhadas mas não liquidadas, inscritas em Restos a Pagar não processados, consideradas liquidadas no encerramento do exercício, por força do", locLinXLS, 1, "E", glfFonteDiferente)
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 7)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("    art. 35, inciso II da Lei 4.320/64.", locLinXLS, 1, "E", glfFonteDiferente)
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 7)
            subXLSPulaLinha(1, locLinXLS)

        End If

' Normal flow also falls through to this label, so finalization runs after both success and a
' failed section.
Erro:
        If glfGeracaoRelatorio Then
            ' The unit passed is glbCdUgCriacao for accounting types 2 and 3, otherwise 9999. The
            ' dates are recomputed the same way as locDatInicial and locDatFinal. When the call
            ' returns False, the closing comment is printed instead.
            If Not fugImprimeInformacaoAdicionalRelatorio(If(glbFormaContabilizacao = enuTipoBaseDados.enuTipoBaseDados_3 Or glbFormaContabilizacao = enuTipoBaseDados.enuTipoBaseDados_2, glbCdUgCriacao, locCdUnidadeGestora), glfCdRelatorio, enuTipoSaidaRelatorio.enuSaidaExcel, VB6Methods.CDate6("01/" & CStr(CInt(glfDtMesInicial)) & "/" & glbExercicio), fugRetornaUltimoDiaMes("01/" & CStr(CInt(glfDtMesFinal)) & "/" & glbExercicio), locLinXLS) Then
                ImprimeComentarioFinal()
            End If

            ' locLinXLS is reused here as a column index from 1 to 7, since no more rows are
            ' written. Columns 1–2 get 1, column 3 gets 43 before 2015 or 58 after, and the rest
            ' get 0.
            For locLinXLS = 1 To 7
                If locLinXLS = 1 Or locLinXLS = 2 Then
                    supXLSAjustaColuna(locLinXLS, 1)

                ElseIf locLinXLS = 3 Then
                    If glbExercicio < 2015 Then
                        supXLSAjustaColuna(locLinXLS, 43)
                    Else
                        supXLSAjustaColuna(locLinXLS, 58)
                    End If
                Else
                    supXLSAjustaColuna(locLinXLS, 0)
                End If
            Next

            ' Page setup reuses the global margins and orientation. Only the last argument changes
            ' with the year: 95 before 2015, 84 from 2015.
            If glbExercicio < 2015 Then
                supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 95)
            Else
                supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 84)
            End If
            supXLSFinalizaRelatorio(glbQuebraPagina)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns Excel unless generation mode is on and the user's row holds the OpenOffice value. A
    ''' missing row or any other stored value also gives Excel.
    ''' </summary>
    Private Function funidTipoPlanilha() As Int16
        Dim locRSUsuario As DAORecordset
        If glfGeracaoRelatorio Then

            ' Double quotes in the user name are doubled so the name stays inside the quoted SQL
            ' literal.
            glbSQL = "SELECT inPlanilha FROM Usuario WHERE NmUsuario = """ & Replace(glfNameUsuario, """", """""") & """"
            supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuRSSnapShotForward, glbPlataforma, locRSUsuario)

            If locRSUsuario.EOF Then
                funidTipoPlanilha = enuTipoPlanilha.enuPlanilhaExcel
            ElseIf locRSUsuario!inPlanilha.Value = enuTipoPlanilha.enuPlanilhaOpenOffice Then
                funidTipoPlanilha = enuTipoPlanilha.enuPlanilhaOpenOffice
            Else
                funidTipoPlanilha = enuTipoPlanilha.enuPlanilhaExcel
            End If
            locRSUsuario.Close()
        Else
            funidTipoPlanilha = enuTipoPlanilha.enuPlanilhaExcel
        End If

    End Function
End Class
