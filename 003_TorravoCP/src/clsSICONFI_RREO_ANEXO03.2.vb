' Builds the Excel version of the net current revenue statement (RREO Annex 3). It writes the
' title block and period header, then walks the snfReceita category recordset row by row, printing
' the monthly values through MontaLinhaXLS, a running total and a forecast queried per category.
' Totals live in the shared arrays glfTotalReceita, glfVlOutros and glfTotalDeducao, where slot 13
' holds the running total and slot 14 the forecast. funCalculaDeducao must run after the loop so
' that glfTotalRCL can be taken from slot 13. Runs that end normally, including an empty recordset
' or a cancellation, pass through Sair, which adds the closing text, sizes the columns and
' finalizes the workbook.
Option Explicit

Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RREO_ANEXO03

    Private Sub ImprimeXLS()

        Dim strConfiguracao As String = ""
        ' Holds the two-letter state code that is appended to the client name in the first title
        ' row.
        Dim glfDsUGSICONFI As New VB6FixedString(2)
        Dim svcNaturezaReceita As NaturezaReceitaRegraSRV

        ' The service must be initialized with January 1 of the movement year and the PPA database
        ' prefix before ObterSQLBaseTransferenciaUniaoOrc is used in the level 1.7 query below.
        svcNaturezaReceita = New NaturezaReceitaRegraSRV()
        With svcNaturezaReceita

            .Inicializar(VB6Methods.CDate6("01/01/" & Year(VariaveisGlobais.glbDtMovimento)),
                         glbPrefixoPPA & "PPA.dbo.",
                         "NR",
                         0)
        End With

        Dim dtInicio As Date
        Dim dtFim As Date
        Dim nColunaFinal As Object = Nothing

        'identifica o estado
        glfDsUGSICONFI.Value = glbUFPrefeitura

        ' One specific installation serial forces the state shown in the title to "ES", regardless
        ' of glbUFPrefeitura.
        If glfNrSerie.Value = "09852009990" Then
            glfDsUGSICONFI.Value = "ES"
        End If

        ' In thousands mode glfMascaraXLS is 1, otherwise 3; every value cell below passes this
        ' mask, and the sheet widens to 17 columns instead of 11.
        If glfChkMilharesValue = 1 Then
            glfMascaraXLS = 1
        Else
            glfMascaraXLS = 3
        End If


        ' The period runs from the first to the last day of the selected month. For example,
        ' glfDtMes "05" with exercise 2020 gives 01/05/2020 through the value returned by
        ' fugRetornaUltimoDiaMes for that month.
        dtInicio = VB6Methods.CDate6("01/" & glfDtMes & "/" & glbExercicio)
        dtFim = fugRetornaUltimoDiaMes(dtInicio)

        strConfiguracao = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:11>"
        strConfiguracao = strConfiguracao & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"
        ' fugPublicaTB merges the exercise, the period dates and the unit code into the page-setup
        ' tags before those tags are handed to the report initializer.
        strConfiguracao = fugPublicaTB(strConfiguracao, glbExercicio, 4, 5, 3, CStr(dtInicio), CStr(dtFim), glfCdUG)

        ' When glfGeracaoRelatorio is false, no signatories are published and the workbook is not
        ' initialized here; the totals, the source and the finalization at Sair are skipped as
        ' well.
        If glfGeracaoRelatorio Then
            If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.REP_IMPRESSAO_XLS, strConfiguracao) Then Exit Sub
            If Not supXLSInicializaRelatorio(glfCdRelatorio, strConfiguracao, False) Then Exit Sub
        End If

        supXLSTratadorEventos(New clsXLSTrataEventos)

        glfLinhaXLS = 1
        subXLSImprimeCelula(glbGenericas.NomeCliente & " - " & glfDsUGSICONFI.Value,
                            glfLinhaXLS, 1, "C", 0,
                            XL_ESTILO.XL_ESTILO_NORMAL, "",
                            enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                            XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
        ' Each title row is merged across the full data width, 17 columns in thousands mode and 11
        ' otherwise, so that the centered text spans the table.
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS,
                            If(glfChkMilharesValue = 1, 17, 11), 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária",
                            glfLinhaXLS, 1, "C", 0,
                            XL_ESTILO.XL_ESTILO_NORMAL, "",
                            enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                            XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS,
                            If(glfChkMilharesValue = 1, 17, 11), 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("Demonstrativo da Receita Corrente Líquida",
                            glfLinhaXLS, 1, "C", 0,
                            XL_ESTILO.XL_ESTILO_SUBTITULO, "",
                            enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                            XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS,
                            If(glfChkMilharesValue = 1, 17, 11), 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social",
                            glfLinhaXLS, 1, "C", 0,
                            XL_ESTILO.XL_ESTILO_NORMAL, "",
                            enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                            XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS,
                            If(glfChkMilharesValue = 1, 17, 11), 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)
        ' The header shows a twelve-month window. For December it runs January to December of the
        ' movement year; otherwise it starts the month after glfDtMes in the previous year. For
        ' example, month 5 in 2020 gives June/2019 to May/2020.
        If Val(glfDtMes) = 12 Then
            subXLSImprimeCelula(Trim(funMesExtenso(1)) & "/" & Year(VariaveisGlobais.glbDtMovimento) & " a " & Trim(funMesExtenso(Val(glfDtMes))) & "/" & Year(VariaveisGlobais.glbDtMovimento),
                            glfLinhaXLS, 1, "C", 0,
                            XL_ESTILO.XL_ESTILO_NORMAL, "",
                            enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                            XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
        Else
            subXLSImprimeCelula(Trim(funMesExtenso(glfDtMes + 1)) & "/" & Year(VariaveisGlobais.glbDtMovimento) - 1 & " a " & Trim(funMesExtenso(Val(glfDtMes))) & "/" & Year(VariaveisGlobais.glbDtMovimento),
                            glfLinhaXLS, 1, "C", 0,
                            XL_ESTILO.XL_ESTILO_NORMAL, "",
                            enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                            XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)

        End If
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS,
                            If(glfChkMilharesValue = 1, 17, 11), 0, False)
        subXLSPulaLinha(2, glfLinhaXLS)
        ' Exercises up to 2016 use the Roman-numeral annex label and later exercises use "ANEXO
        ' 3".
        If glbExercicio <= 2016 Then
            subXLSImprimeCelula("RREO - ANEXO III(LRF, Art.53, inciso I)",
                glfLinhaXLS, 1, "E", 8,
                XL_ESTILO.XL_ESTILO_NORMAL, "",
                enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
        Else
            subXLSImprimeCelula("RREO - ANEXO 3 (LRF, Art.53, inciso I)",
                glfLinhaXLS, 1, "E", 8,
                XL_ESTILO.XL_ESTILO_NORMAL, "",
                enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
        End If
        ' The annex label is merged over one column fewer than the table width, which leaves the
        ' last column free for the currency unit printed next to it.
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS,
                            If(glfChkMilharesValue = 1, 16, 10), 0, False)
        If glfChkMilharesValue = 1 Then
            subXLSImprimeCelula("R$ Milhares",
                    glfLinhaXLS, 17, "D", 8,
                    XL_ESTILO.XL_ESTILO_NORMAL, "",
                    enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                    XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
        Else
            subXLSImprimeCelula("R$ 1,00",
                    glfLinhaXLS, 11, "D", 8,
                    XL_ESTILO.XL_ESTILO_NORMAL, "",
                    enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                    XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        ' A unit code of 9999 adds no unit line; any other code prints the unit name on its own
        ' row.
        If glfCdUG <> 9999 Then
            subXLSImprimeCelula("Unidade Gestora: " & glfDsUG,
                                glfLinhaXLS, 1, "E", 8,
                                XL_ESTILO.XL_ESTILO_NORMAL, "",
                                enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                                XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)

            subXLSPulaLinha(1, glfLinhaXLS)
        End If

        ImprimeCabecalhoXLS()

        ' The arrays are resized to indexes 0..14 and slots 1..14 are zeroed. Slot 13 collects
        ' running totals and slot 14 collects forecasts; the other slots are addressed through
        ' glfControle.
        ReDim glfTotalReceita(14)
        ReDim glfTotalDeducao(14)
        ReDim glfVlOutros(14)
        ReDim glfvlDeducao(14)
        For glfContador = 1 To 14
            glfTotalReceita(glfContador) = 0
            glfTotalDeducao(glfContador) = 0
            glfVlOutros(glfContador) = 0
            glfvlDeducao(glfContador) = 0
        Next
        glfContador = 0
        glfTotalLinha = 0
        glfVlCalculo = 0

        ' With no category rows, a "no movement" line and the source are written, and the jump
        ' goes straight to the finalization at Sair.
        If snfReceita.EOF Then
            'IMPRIME EM BRANCO(NAO HOUVE MOVIMENTO)
            subXLSImprimeCelula("Não houve movimento no período",
                glfLinhaXLS, 1, "C", 6,
                XL_ESTILO.XL_ESTILO_NORMAL, "",
                enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)
            subXLSPulaLinha(1, glfLinhaXLS)
            ImprimeFonte()
            GoTo Sair

        End If
        glfQuadroXLS = 1

        'Aqui verifica se a consulta está zerada. Se nenhum registro foi retornado não entra no Loop
        While Not snfReceita.EOF
            ' Cancellation is checked once per category row. It jumps to Sair, so a partial
            ' workbook is still finalized.
            If glbRelatorioCancelado Then
                GoTo Sair
            End If

            ' The two level codes are concatenated. For example, Nivel1 1 and Nivel2 7 give "17",
            ' and later the first character gives level 1 and the second gives level 2. A row with
            ' Nivel2 0 gives "10" and therefore no level-2 filter.
            glfNivel = snfReceita("Nivel1").Value & snfReceita("Nivel2").Value

            ' glfMes and glfAno mark the start of the same twelve-month window shown in the
            ' header, and both are set before MontaLinhaXLS runs.
            glfMes = If(Val(glfDtMes) = 12, 1, Val(glfDtMes) + 1)
            glfAno = If(Val(glfDtMes) = 12, Year(VariaveisGlobais.glbDtMovimento), Year(VariaveisGlobais.glbDtMovimento) - 1)

            glfContador = 1

            ' A row with Nivel2 0 is a category header. It gets a bordered blank spacer row, then
            ' "RECEITAS CORRENTES (I)" on the next row, merged over columns 1 to 3.
            If snfReceita![Nivel2].Value = 0 Then
                Call subXLSImprimeCelula("",
                    glfLinhaXLS, 1, "E", 6,
                    XL_ESTILO.XL_ESTILO_NORMAL, "",
                    enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                    XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
                Call subXLSAjustaLinha(glfLinhaXLS, 1.2)
                Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS,
                                     If(glfChkMilharesValue = 1, 17, 11),
                                     XL_BORDAEXTERNA.XL_BORDA_SEM, 0, 0,
                                     XL_BORDAINTERNA.XL_BORDA_FINA, -4138, 0,
                                     enuIndiceCores.Automatico, enuIndiceCores.Automatico)

                glfLinhaXLS = glfLinhaXLS + 1

                Call subXLSImprimeCelula("RECEITAS CORRENTES (I)",
                    glfLinhaXLS, 1, "E", 6,
                    XL_ESTILO.XL_ESTILO_NORMAL, "",
                    enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                    XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
            Else
                ' Subcategory rows are labeled in column 2, using the category description when a
                ' report is being generated and otherwise the "1.7" style code.
                Call subXLSImprimeCelula(If(glfGeracaoRelatorio, snfReceita("dsCatEconomica"),
                                                     (snfReceita("Nivel1").Value & "." & snfReceita("Nivel2").Value)),
                    glfLinhaXLS, 2, "E", 6,
                    XL_ESTILO.XL_ESTILO_NORMAL, "",
                    enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                    XL_FORMATO.XL_FORMATO_GERAL, "", False, 0)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, 0, False)
            End If
            Call MontaLinhaXLS()
            ' The current glfVlCalculo is printed at column glfPosicao, scaled by glfMilhares.
            Call subXLSImprimeCelula((glfVlCalculo / glfMilhares),
                                     glfLinhaXLS, glfPosicao, "D", 8,
                                     XL_ESTILO.XL_ESTILO_NORMAL, "",
                                     enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                                     glfMascaraXLS, "", False, 0)


            ' glfTotalLinha is only reset before the loop, so here it keeps adding each
            ' glfVlCalculo on top of its previous value.
            glfTotalLinha = glfTotalLinha + glfVlCalculo

            ' Subcategories 1.1 and 1.7 are set aside in glfVlOutros for the deduction step. Slot
            ' 13 is overwritten with the running total rather than added to.
            If (((snfReceita("Nivel1").Value = 1) And (snfReceita("Nivel2").Value = 1)) Or
                  ((snfReceita("Nivel1").Value = 1) And (snfReceita("Nivel2").Value = 7))) Then
                glfVlOutros(glfControle) = glfVlOutros(glfControle) + glfVlCalculo
                glfVlOutros(13) = glfTotalLinha
            End If
            ' Only header rows (Nivel2 0) feed glfTotalReceita, both the glfControle slot and slot
            ' 13; subcategory values stay out of these totals.
            If snfReceita![Nivel2].Value = 0 Then
                glfTotalReceita(glfControle) = glfTotalReceita(glfControle) + glfVlCalculo
                glfTotalReceita(13) = glfTotalReceita(13) + glfVlCalculo
            End If
            ' The running total goes one column to the right of the monthly value, and glfPosicao
            ' is then moved on to the forecast column.
            glfPosicao = glfPosicao + 1
            Call subXLSImprimeCelula((glfTotalLinha / glfMilhares),
                                     glfLinhaXLS, glfPosicao, "D", 8,
                                     XL_ESTILO.XL_ESTILO_NORMAL, "",
                                     enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                                     glfMascaraXLS, "", False, 0)
            glfPosicao = glfPosicao + 1

            ' For glfInstituicao 1 the forecast combines two selects joined by UNION. The first is
            ' the initial forecast plus FUNDEB deduction forecast from Receita/SaldoReceita up to
            ' the selected month; the second is vlAtualizado from RelLRFBalancoOrcamentario. Other
            ' institutions use only the second select.
            If glfInstituicao = 1 Then
                glbSQL = "SELECT SUM(vlReceitaPrevista + vlPrevDedFUNDEB) AS vlPrevisto "
                glbSQL = glbSQL & "FROM Receita, SaldoReceita "
                glbSQL = glbSQL & "WHERE Receita.cdReceita = SaldoReceita.cdReceita "
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                ' Under this deduction-of-revenue setting, accounts with idContaRedutora 2 are
                ' left out of the forecast.
                If glbidDeducaoReceita = enuidDeducaoReceita.NaoTransferePucav10 Then
                    glbSQL = glbSQL & " AND idContaRedutora <> 2"
                End If
                glbSQL = glbSQL & " AND cdCategoriaNivel1 = " & Val(Mid(CStr(glfNivel), 1, 1))

                ' The level-2 filter is added only when the second digit of glfNivel is above 0,
                ' so a header row sums its whole category.
                If Val(Mid(CStr(glfNivel), 2, 1)) > 0 Then
                    glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & Val(Mid(CStr(glfNivel), 2, 1))
                End If

                glbSQL = glbSQL & " AND SaldoReceita.dtMesMovimento <= " & Val(glfDtMes)
                If glfCdUG <> 9999 Then
                    glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & glfCdUG
                End If

                glbSQL = glbSQL & " UNION SELECT SUM(vlAtualizado) As vlPrevisto "

            Else
                glbSQL = "SELECT SUM(vlAtualizado) As vlPrevisto "
            End If

            glbSQL = glbSQL & "FROM RelLRFBalancoOrcamentario, dataview_natureza_receita Natureza "
            ' QueryEntidadeLRF is joined only when one unit is selected and glfInstituicao is 1.
            ' It restricts the balance rows to entities of that unit.
            If glfCdUG <> 9999 And glfInstituicao = 1 Then
                glbSQL = glbSQL & ", QueryEntidadeLRF "
            End If
            glbSQL = glbSQL & "WHERE RelLRFBalancoOrcamentario.IdNaturezaReceita = Natureza.IdNaturezaReceita "
            glbSQL = glbSQL & " AND dbo.Funretornanivel (Natureza.cdNaturezaReceita, 1) = " & Val(Mid(CStr(glfNivel), 1, 1))

            If Val(Mid(CStr(glfNivel), 2, 1)) > 0 Then
                glbSQL = glbSQL & " AND dbo.Funretornanivel (Natureza.cdNaturezaReceita, 2) = " & Val(Mid(CStr(glfNivel), 2, 1))
            End If

            'Seleciona os registros com Mes diferente de Zero
            glbSQL = glbSQL & " AND " & "dtMes <> 0 "

            ' Only balance rows for the movement year and exactly the selected month are taken;
            ' rows with month 0 are excluded above.
            glbSQL = glbSQL & " AND (" & "dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes = " & Val(glfDtMes) & ") "
            If glfCdUG <> 9999 And glfInstituicao = 1 Then
                glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade"
                glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & glfCdUG
            End If

            ' Only entity codes below 100 are included.
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"

            ' If the query fails, the routine leaves at once, skipping Sair and the workbook
            ' finalization.
            If Not supCreateRecordset(glbSQL, 0, _
                  glbDatabaseMvto, glbDatabaseMvtoODBC, _
                  TipoRecordset.adOpenDynamic, glbPlataforma) _
                  Then Exit Sub

            glfVlCalculo = 0

            ' Every returned row is summed and null sums count as 0, since the UNION form can
            ' return more than one row.
            If Not glbSnapShot.EOF Then
                While Not glbSnapShot.EOF
                    glfVlCalculo = glfVlCalculo + _
                      If(IsNull(glbSnapShot("vlPrevisto").Value), 0, _
                      glbSnapShot("vlPrevisto").Value)
                    glbSnapShot.MoveNext()
                End While
            End If

            glbSnapShot.Close()

            'Caso o nivel seja 1.7, subtrai os valores das transferencias da Uniao
            If glfNivel = 17 Then
                ' For level 1.7 the forecast of revenues whose nature appears in the service's
                ' União transfer list is subtracted from the forecast just computed.
                glbSQL = "SELECT SUM(vlReceitaPrevista + vlPrevDedFUNDEB) AS vlPrevisto "
                glbSQL = glbSQL & "FROM Receita, SaldoReceita "
                glbSQL = glbSQL & "WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"

                glbSQL = glbSQL & " AND Receita.IdNaturezaReceita in (" & svcNaturezaReceita.ObterSQLBaseTransferenciaUniaoOrc & ")"

                If glfCdUG <> 9999 Then glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & glfCdUG

                ' Results are grouped by dtMesMovimento and ordered by it, and only the first row
                ' is read below, so just the earliest month's sum is subtracted.
                glbSQL = glbSQL & " GROUP BY dtMesMovimento ORDER BY dtMesMovimento"

                If Not supCreateRecordset(glbSQL, 0, _
                               glbDatabaseMvto, glbDatabaseMvtoODBC, _
                               TipoRecordset.adOpenDynamic, glbPlataforma) _
                               Then Exit Sub

                If Not glbSnapShot.EOF Then
                    glfVlCalculo = glfVlCalculo - _
                      If(IsNull(glbSnapShot("vlPrevisto").Value), 0, _
                      glbSnapShot("vlPrevisto").Value)
                End If

                glbSnapShot.Close()
            End If

            ' The forecast is printed in the column after the running total, with the same scaling
            ' and mask.
            Call subXLSImprimeCelula((glfVlCalculo / glfMilhares),
                                     glfLinhaXLS, glfPosicao, "D", 8,
                                     XL_ESTILO.XL_ESTILO_NORMAL, "",
                                     enuIndiceCores.Automatico, enuIndiceCores.Automatico, "",
                                     glfMascaraXLS, "", False, 0)

            ' The row counter advances first, so the borders below use glfLinhaXLS - 1 to reach
            ' the row just written, from column 3 to the table edge.
            Call subXLSPulaLinha(1, glfLinhaXLS)

            'poe a linha ate a ultima linha boa
            Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1,
                       If(glfChkMilharesValue = 1, 17, 11),
                       XL_BORDAEXTERNA.XL_BORDA_SEM, 0, 0,
                       XL_BORDAINTERNA.XL_BORDA_FINA, -4138, 0,
                       enuIndiceCores.Automatico, enuIndiceCores.Automatico)

            'Contabiliza o total de Outras Reducoes para ser utilizado
            'posteriormente nas Deducoes
            If (((snfReceita("Nivel1").Value = 1) And (snfReceita("Nivel2").Value = 1)) Or
            ((snfReceita("Nivel1").Value = 1) And (snfReceita("Nivel2").Value = 7))) Then
                ' The forecasts of 1.1 and 1.7 add up in slot 14 of glfVlOutros, alongside their
                ' monthly values in the other slots.
                glfVlOutros(14) = glfVlOutros(14) + glfVlCalculo
            End If

            If snfReceita![Nivel2].Value = 0 Then
                ' Header-row forecasts add up in slot 14 of glfTotalReceita.
                glfTotalReceita(14) = glfTotalReceita(14) + glfVlCalculo
            End If


            glfVlCalculo = 0
            ' Subcategories 1.1 and 1.7 also get analytic detail rows. glfVlCalculo is cleared
            ' first, snfAnalitica is filled by funSQLListaAnalitica, printed, and closed before
            ' the subtotal of those rows is written.
            If ((snfReceita("Nivel1").Value = 1) And
                  (snfReceita("Nivel2").Value = 1 Or snfReceita("Nivel2").Value = 7)) Then
                If Not supCreateRecordset(funSQLListaAnalitica(snfReceita("Nivel1").Value, snfReceita("Nivel2").Value),
                    0,
                    glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.adOpenDynamic, glbPlataforma,
                    snfAnalitica) Then
                    Exit Sub
                Else
                    ListaAnaliticaXLS()
                    snfAnalitica.Close()
                    ImprimeTotalOutrosXLS()
                End If
            End If
            snfReceita.MoveNext()
        End While

        ' Deductions can only be computed once the loop has filled the revenue and glfVlOutros
        ' slots; a failure here ends the routine without finalizing.
        If Not funCalculaDeducao() Then Exit Sub
        ' Net current revenue is the slot-13 revenue total minus the slot-13 deduction total.
        glfTotalRCL = glfTotalReceita(13) - glfTotalDeducao(13)

        If glfGeracaoRelatorio Then
            ' The total and the source are printed only when a report is being generated, followed
            ' by one blank row.
            ImprimeTotal()
            ImprimeFonte()

            Call subXLSPulaLinha(1, glfLinhaXLS)

        End If


' Sair is reached after a normal finish, an empty recordset or a cancellation; the Exit Sub paths
' above never arrive here.
Sair:

        If glfGeracaoRelatorio Then
            ' The period dates are rebuilt here because the empty-recordset and cancellation jumps
            ' also use them.
            dtInicio = VB6Methods.CDate6("01/" & glfDtMes & "/" & glbExercicio)
            dtFim = fugRetornaUltimoDiaMes(dtInicio)
            nColunaFinal = If(glfChkMilharesValue = 1, 17, 11)

            ' The additional-information block is written from the current row across nColunaFinal
            ' columns, with the zero date passed as the last argument. When the helper returns
            ' False, ImprimeComentarioFinal writes the closing comment instead.
            If Not fugImprimeInformacaoAdicionalRelatorio(glfCdUG,
                     glfCdRelatorio,
                     enuTipoSaidaRelatorio.REP_IMPRESSAO_XLS,
                     dtInicio,
                     dtFim,
                     glfLinhaXLS,
                     nColunaFinal,
                     Nothing,
                     0,
                     enuOrientacao.Retrato,
                     False,
                     0,
                     0,
                     #12/30/1899#) Then
                ImprimeComentarioFinal()
            End If

            'Tamanho das colunas
            For glfLinhaXLS = 1 To If(glfChkMilharesValue = 1, 17, 11)
                ' glfLinhaXLS is reused here as a column index. Columns 1 and 2 get width 1,
                ' column 3 gets 25, and the remaining columns get 0.
                If glfLinhaXLS = 1 Or glfLinhaXLS = 2 Then
                    subXLSAjustaColuna(glfLinhaXLS, 1)
                ElseIf glfLinhaXLS = 3 Then
                    subXLSAjustaColuna(glfLinhaXLS, 25)
                Else
                    subXLSAjustaColuna(glfLinhaXLS, 0)
                End If
            Next
            ' Page margins and orientation come from the global settings, with 95 as the last
            ' argument.
            subXLSAjustaPagina(glbnrMargemEsquerda,
                               glbnrMargemDireita,
                               glbnrMargemSuperior,
                               glbnrMargemInferior,
                               glbnrMargemCabecSuperior,
                               glbnrMargemCabecInferior,
                               glbnrOrientacao,
                               95)

            ' The workbook is finalized using the global page-break setting.
            subXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

        End If
    End Sub

End Class
