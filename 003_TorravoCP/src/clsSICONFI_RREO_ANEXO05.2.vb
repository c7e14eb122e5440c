' Writes a spreadsheet report (in the RREO layout named in its headings) with three value columns:
' the prior year's closing balance, the total up to the previous bimester, and the total up to the
' current bimester. The report covers consolidated debt, deductions, net consolidated debt,
' privatization revenue, recognized liabilities, net fiscal debt, the nominal result and the
' nominal-result target. ImprimeXLS reads the already-open recordsets snfDividaConsolidada,
' snfDisponibilidade and the two snfReceitaPrivatizacoes sets, and runs two queries of its own
' through glbSQL, reading their rows from glbSnapShot. The three glfDivida* fields are built up
' and then reduced section after section, so the blocks must run in the order written. When the
' unit is an RPPS unit, those blocks are skipped and only the RPPS branch and the footer run.
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao.CP.CP
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class clsSICONFI_RREO_ANEXO05

    Private Sub ImprimeXLS()

        ' Never assigned after this line, so the target cell at the end shows zero whenever
        ' RelLRFResultadoNominal has no row with idNivel 99.
        Dim dispInicialBruta As Decimal = 0

        ' ldStart is the first day of the initial month and ldEnd the last day of the final month,
        ' both in glbExercicio; together they give fugPublicaTB the report period.
        Dim ldStart, ldEnd As Date

        ' Despite its name, this holds the page-layout tag string (margins, orientation, repeated
        ' rows, right-hand header) that is passed to the publishing and XLS-initialization calls,
        ' not an SQL statement.
        Dim textoSQL As String = ""

        ' glfBimestre is 1 only when the range is exactly months 1 to 2. Everywhere below, that
        ' flag makes the "up to previous bimester" column copy the prior-year column, because the
        ' first bimester has no earlier bimester in the year.
        glfBimestre = CShort(If(Val(glfDtMesInicial) = 1 And Val(glfDtMesFinal) = 2, 1, 0))

        ' The four debt totals are class fields reused across sections, so they are zeroed here
        ' before the first accumulation pass.
        glfDividaAnoAnterior = 0
        glfDividaAteBimestreAnterior = 0
        glfDividaAteNoBimestre = 0
        glfDividaNoBimestre = 0

        glfFonteXLS = 8

        ' The mask code chosen here is passed to every numeric cell below; the amounts themselves
        ' are divided by glfMilhares, which this method reads but does not set.
        If glfChkMilharesValue = 1 Then
            glfMascaraXLS = 1
        Else
            glfMascaraXLS = 3
        End If

        'Cabeçalho
        textoSQL = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:6>"
        ' The right-hand header carries the placeholder tokens for current page, final page, date
        ' and time, which the XLS layer fills in.
        textoSQL += "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"

        ldStart = VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)

        ' The last day of the final month comes from modCalendario, so a final month of 02 gives
        ' the 28th or 29th depending on glbExercicio.
        ldEnd = VB6Methods.CDate6(modCalendario.fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio)))

        textoSQL = fugPublicaTB(textoSQL, glbExercicio, 4, 5, 5, ldStart, ldEnd, glfCdUG)


        ' Publishing and initialization happen only when glfGeracaoRelatorio is set. If either
        ' call returns False, the method leaves before any cell is written, and the footer is not
        ' printed either.
        If glfGeracaoRelatorio Then
            If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.XLS, textoSQL) Then Exit Sub
            If Not supXLSInicializaRelatorio(glfCdRelatorio, textoSQL, True) Then Exit Sub
        End If

        ' The event handler is registered before any cell is written.
        Call supXLSTratadorEventos(New clsXLSTrataEventos)

        ' Row pointer for all writes. Each subXLSPulaLinha call advances glfLinhaXLS, which is why
        ' the border calls below target glfLinhaXLS - 1, the row just filled.
        glfLinhaXLS = 2

        ' The title lines are each written in column 1 and merged across columns 1 to 7 so that
        ' they are centred over the whole table.
        subXLSImprimeCelula(glbGenericas.NomeCliente & " - " & glbUFPrefeitura, glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSImprimeCelula("Demonstrativo do Resultado Nominal", glfLinhaXLS, 1, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, False)
        subXLSPulaLinha(1, glfLinhaXLS)

        ' When the start and end months are equal, only that month and the year are shown.
        ' Otherwise the text reads "January a <final month> <year>/Bimestre <final-1>-<final>";
        ' for a final month of 04 the bimester part names months 3 and 4. The year comes from
        ' glbDtMovimento, not glbExercicio.
        If glfDtMesInicial = glfDtMesFinal Then
            subXLSImprimeCelula(Trim(modCalendario.funMesExtenso(CShort(Val(glfDtMesFinal)))) & " " & Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        Else
            subXLSImprimeCelula(Trim(modCalendario.funMesExtenso(CShort(1))) & " a " & _
            Trim(modCalendario.funMesExtenso(CShort(Val(glfDtMesFinal)))) & " " & Year(VariaveisGlobais.glbDtMovimento) & "/Bimestre " & _
            Trim(modCalendario.funMesExtenso(CShort(Val(glfDtMesFinal - 1)))) & "-" & _
                  Trim(modCalendario.funMesExtenso(CShort(Val(glfDtMesFinal)))), glfLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        End If
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, False)
        subXLSPulaLinha(2, glfLinhaXLS)

        ' The annex caption and the unit caption beside it both change wording for exercises after
        ' 2016.
        If glbExercicio <= 2016 Then
            subXLSImprimeCelula("RREO - ANEXO V(LRF, art. 53, inciso III)", glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        Else
            subXLSImprimeCelula("RREO - ANEXO 5 (LRF, art 53, inciso III)", glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        End If
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4, 0, False)

        If glfChkMilharesValue = 1 Then
            subXLSImprimeCelula(If(glbExercicio <= 2016, "R$ Milhares", "Em Reais"), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        Else
            subXLSImprimeCelula(If(glbExercicio <= 2016, "R$ 1,00", "Em Reais"), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        End If
        subXLSPulaLinha(1, glfLinhaXLS)

        ' A unit code of 9999 prints no unit line; the same value also removes the unit filter
        ' from the liabilities query further down.
        If glfCdUG <> 9999 Then
            subXLSImprimeCelula("Unidade Gestora: " & glfDsUG, glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 7, 0, False)
            subXLSPulaLinha(2, glfLinhaXLS)
        End If

        ' glfQuadroXLS is set before each section (1, 2, 3) and is shared state for other members
        ' of the class.
        glfQuadroXLS = 1

        ' The whole debt and result block runs only for units that are not flagged as RPPS and are
        ' not listed in glfUGRPPS; otherwise only the RPPS branch and the footer run.
        If Not glfIndicadorRPPS And Not InInt(glfCdUG, glfUGRPPS) Then

            ' First of three passes over snfDividaConsolidada. This one sums only idTipo 1 rows
            ' into the gross-debt totals, treating null fields as zero.
            Do While Not snfDividaConsolidada.EOF

                If snfDividaConsolidada("idTipo").Value = 1 Then
                    glfDividaAnoAnterior += If(IsNull(snfDividaConsolidada("SaldoAnoAnterior").Value), 0, snfDividaConsolidada("SaldoAnoAnterior").Value)
                    glfDividaAteBimestreAnterior += If(IsNull(snfDividaConsolidada("BimestreAnterior").Value), 0, snfDividaConsolidada("BimestreAnterior").Value)
                    ' Inside the loop, this assignment is overwritten on every row with the
                    ' running prior-year total, so by the end the middle column equals the
                    ' prior-year column. For example, rows of 100 and 50 give 150 in both columns.
                    If glfBimestre = 1 Then
                        glfDividaAteBimestreAnterior = glfDividaAnoAnterior
                    End If
                    glfDividaAteNoBimestre += If(IsNull(snfDividaConsolidada("NoBimestre").Value), 0, snfDividaConsolidada("NoBimestre").Value)
                End If

                snfDividaConsolidada.MoveNext()
            Loop

            ' Rewinds the recordset so the next pass starts at the first row; it is skipped when
            ' RecordCount is zero, where there is nothing to rewind.
            If snfDividaConsolidada.RecordCount Then snfDividaConsolidada.MoveFirst()
            ' This value is replaced later, after deductions, at the DCL step.
            glfDividaNoBimestre = glfDividaAteNoBimestre - glfDividaAteBimestreAnterior

            ' The column header block is written here, after the debt totals are known and before
            ' the first data row.
            Call ImprimeCabecalhoXLS()

            ' When glfGeracaoRelatorio is False, the label cell receives the literal number given
            ' instead of the caption text. The same pattern is used for every labelled row below.
            subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "DÍVIDA CONSOLIDADA (I)", 10), glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4, 0, False)
            subXLSImprimeCelula((glfDividaAnoAnterior / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((glfDividaAteBimestreAnterior / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((glfDividaAteNoBimestre / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

            ' Deduction, cash and investment totals are zeroed here because each is built with +=
            ' in the passes that follow. The pre-2017 rule also relies on a zero deduction
            ' whenever its condition fails.
            glfDeducaoAnoAnterior = 0
            glfDeducaoAteBimestreAnterior = 0
            glfDeducaoAteNoBimestre = 0
            glfDispAnoAnterior = 0
            glfDispAteBimestreAnterior = 0
            glfDispAteNoBimestre = 0

            If Year(VariaveisGlobais.glbDtMovimento) >= 2005 Then
                Do While Not snfDividaConsolidada.EOF

                    If snfDividaConsolidada("idTipo").Value = 2 And snfDividaConsolidada("idNivel").Value = 2 Then
                        glfDispAnoAnterior += If(IsNull(snfDividaConsolidada("SaldoAnoAnterior").Value), 0, snfDividaConsolidada("SaldoAnoAnterior").Value)
                        glfDispAteBimestreAnterior += If(IsNull(snfDividaConsolidada("BimestreAnterior").Value), 0, snfDividaConsolidada("BimestreAnterior").Value)
                        If glfBimestre = 1 Then
                            glfDispAteBimestreAnterior = glfDispAnoAnterior
                        End If
                        glfDispAteNoBimestre += If(IsNull(snfDividaConsolidada("NoBimestre").Value), 0, snfDividaConsolidada("NoBimestre").Value)
                    End If

                    snfDividaConsolidada.MoveNext()
                Loop

                ' The cash sums are negated after the loop, so a stored total of -500 becomes 500
                ' in the report. Negating also flips the sign of any first-bimester copy, which is
                ' why the copy is redone afterwards.
                glfDispAnoAnterior = glfDispAnoAnterior * -1
                glfDispAteBimestreAnterior = glfDispAteBimestreAnterior * -1
                If glfBimestre = 1 Then
                    glfDispAteBimestreAnterior = glfDispAnoAnterior
                End If
                glfDispAteNoBimestre = glfDispAteNoBimestre * -1

                If snfDividaConsolidada.RecordCount Then snfDividaConsolidada.MoveFirst()

            End If

            ' Only the current row of snfDisponibilidade is added, on top of the negated ledger
            ' cash. Here the first-bimester copy depends on glfDtMesInicial being 1 rather than on
            ' glfBimestre.
            If Not snfDisponibilidade.EOF Then
                glfDispAnoAnterior += If(IsNull(snfDisponibilidade("SaldoAnoAnterior").Value), 0, snfDisponibilidade("SaldoAnoAnterior").Value)
                glfDispAteBimestreAnterior += If(IsNull(snfDisponibilidade("BimestreAnterior").Value), 0, snfDisponibilidade("BimestreAnterior").Value)
                If glfDtMesInicial = 1 Then
                    glfDispAteBimestreAnterior = glfDispAnoAnterior
                End If
                glfDispAteNoBimestre += If(IsNull(snfDisponibilidade("NoBimestre").Value), 0, snfDisponibilidade("NoBimestre").Value)
            End If

            glfAplicacoesAnoAnterior = 0
            glfAplicacoesAteBimestreAnterior = 0
            glfAplicacoesAteNoBimestre = 0

            ' Third pass: idTipo 2 and idNivel 1 rows become the "Demais Haveres Financeiros"
            ' totals. The recordset is not rewound after this loop.
            Do While Not snfDividaConsolidada.EOF
                If snfDividaConsolidada("idTipo").Value = 2 And snfDividaConsolidada("idNivel").Value = 1 Then
                    glfAplicacoesAnoAnterior += If(IsNull(snfDividaConsolidada("SaldoAnoAnterior").Value), 0, snfDividaConsolidada("SaldoAnoAnterior").Value)
                    glfAplicacoesAteBimestreAnterior += If(IsNull(snfDividaConsolidada("BimestreAnterior").Value), 0, snfDividaConsolidada("BimestreAnterior").Value)
                    If glfBimestre = 1 Then
                        glfAplicacoesAteBimestreAnterior = glfAplicacoesAnoAnterior
                    End If
                    glfAplicacoesAteNoBimestre += If(IsNull(snfDividaConsolidada("NoBimestre").Value), 0, snfDividaConsolidada("NoBimestre").Value)
                End If
                snfDividaConsolidada.MoveNext()
            Loop

            ' The same sign flip and first-bimester copy as for cash, applied to the investment
            ' totals.
            glfAplicacoesAnoAnterior = glfAplicacoesAnoAnterior * -1
            glfAplicacoesAteBimestreAnterior = glfAplicacoesAteBimestreAnterior * -1
            If glfBimestre = 1 Then
                glfAplicacoesAteBimestreAnterior = glfAplicacoesAnoAnterior
            End If
            glfAplicacoesAteNoBimestre = glfAplicacoesAteNoBimestre * -1

            'Restos a Pagar
            glfRestosAnoAnterior = 0
            glfRestosAteBimestreAnterior = 0
            glfRestosAteNoBimestre = 0

            Call subCalculaRestosAPagarProcessados(False)

            'Subtrair o valor do precatório
            Dim resto1erBi, restoBimestreAAnt, restoNoBimestre As Decimal

            resto1erBi = 0
            restoBimestreAAnt = 0
            restoNoBimestre = 0

            ' Precatório amounts are subtracted from each restos column. The prior-year figure
            ' uses glfCdUG, while the other two calls pass 0 as their last argument and the
            ' initial or final month as their first.
            resto1erBi = funRetornaValorPrecatorios(0, 3, glfCdUG)
            restoBimestreAAnt = funRetornaValorPrecatorios(glfDtMesInicial, 2, 0)
            restoNoBimestre = funRetornaValorPrecatorios(glfDtMesFinal, 3, 0)

            glfRestosAnoAnterior -= resto1erBi
            glfRestosAteBimestreAnterior -= restoBimestreAAnt
            ' The first-bimester copy is applied after the subtraction so the middle column
            ' carries the reduced prior-year value.
            If glfBimestre = 1 Then
                glfRestosAteBimestreAnterior = glfRestosAnoAnterior
            End If
            glfRestosAteNoBimestre -= restoNoBimestre

            ' From 2017, when cash covers restos, the deduction is cash + investments - restos;
            ' otherwise it is the investments alone. Example: cash 1000, restos 300, investments
            ' 200 gives 900; cash 200 with the same restos and investments gives 200.
            If glbExercicio >= 2017 Then

                If glfDispAnoAnterior >= glfRestosAnoAnterior Then
                    glfDeducaoAnoAnterior = (glfDispAnoAnterior + glfAplicacoesAnoAnterior) - glfRestosAnoAnterior
                Else
                    glfDeducaoAnoAnterior = glfAplicacoesAnoAnterior
                End If

                If glfDispAteBimestreAnterior >= glfRestosAteBimestreAnterior Then
                    glfDeducaoAteBimestreAnterior = (glfDispAteBimestreAnterior + glfAplicacoesAteBimestreAnterior) - glfRestosAteBimestreAnterior
                Else
                    glfDeducaoAteBimestreAnterior = glfAplicacoesAteBimestreAnterior
                End If

                If glfDispAteNoBimestre >= glfRestosAteNoBimestre Then
                    glfDeducaoAteNoBimestre = (glfDispAteNoBimestre + glfAplicacoesAteNoBimestre) - glfRestosAteNoBimestre
                Else
                    glfDeducaoAteNoBimestre = glfAplicacoesAteNoBimestre
                End If

                subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "DEDUÇÕES(II)", 20), glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4, 0, False)
                subXLSImprimeCelula((glfDeducaoAnoAnterior / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfDeducaoAteBimestreAnterior / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfDeducaoAteNoBimestre / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

                ' The net cash line shows cash minus restos only where cash is at least restos,
                ' and a centred "-" otherwise, matching the branch used for the deduction above.
                subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "Disponibilidade de Caixa", 25), glfLinhaXLS, 3, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                If glfDispAnoAnterior >= glfRestosAnoAnterior Then
                    subXLSImprimeCelula(((glfDispAnoAnterior - glfRestosAnoAnterior) / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Else
                    subXLSImprimeCelula("-", glfLinhaXLS, 5, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                End If
                If glfDispAteBimestreAnterior >= glfRestosAteBimestreAnterior Then
                    subXLSImprimeCelula(((glfDispAteBimestreAnterior - glfRestosAteBimestreAnterior) / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Else
                    subXLSImprimeCelula("-", glfLinhaXLS, 6, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                End If
                If glfDispAteNoBimestre >= glfRestosAteNoBimestre Then
                    subXLSImprimeCelula(((glfDispAteNoBimestre - glfRestosAteNoBimestre) / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Else
                    subXLSImprimeCelula("-", glfLinhaXLS, 7, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                End If

                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

                subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "      Disponibilidade de Caixa Bruta", 30), glfLinhaXLS, 3, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSImprimeCelula((glfDispAnoAnterior / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfDispAteBimestreAnterior / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfDispAteNoBimestre / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

                subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "      (-)Restos a Pagar Processados (Exceto Precatórios)", 50), glfLinhaXLS, 3, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSImprimeCelula((glfRestosAnoAnterior / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfRestosAteBimestreAnterior / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfRestosAteNoBimestre / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

                subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "Demais Haveres Financeiros", 40), glfLinhaXLS, 3, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSImprimeCelula((glfAplicacoesAnoAnterior / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfAplicacoesAteBimestreAnterior / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfAplicacoesAteNoBimestre / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
            Else

                ' Before 2017, the deduction is (cash + investments - restos) only when that sum
                ' is not negative; otherwise it stays at the zero set earlier. Example: 100 + 50
                ' against 200 leaves 0.
                If (glfDispAnoAnterior + glfAplicacoesAnoAnterior) >= glfRestosAnoAnterior Then
                    glfDeducaoAnoAnterior = (glfDispAnoAnterior + glfAplicacoesAnoAnterior) - glfRestosAnoAnterior
                End If

                If (glfDispAteBimestreAnterior + glfAplicacoesAteBimestreAnterior) >= glfRestosAteBimestreAnterior Then
                    glfDeducaoAteBimestreAnterior = (glfDispAteBimestreAnterior + glfAplicacoesAteBimestreAnterior) - glfRestosAteBimestreAnterior
                End If

                If (glfDispAteNoBimestre + glfAplicacoesAteNoBimestre) >= glfRestosAteNoBimestre Then
                    glfDeducaoAteNoBimestre = (glfDispAteNoBimestre + glfAplicacoesAteNoBimestre) - glfRestosAteNoBimestre
                End If

                subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "DEDUÇÕES(II)", 20), glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4, 0, False)
                ' A deduction of zero or less is printed as "-" instead of a number; in this
                ' branch the dash is right-aligned.
                If glfDeducaoAnoAnterior > 0 Then
                    subXLSImprimeCelula((glfDeducaoAnoAnterior / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Else
                    subXLSImprimeCelula("-", glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                End If
                If glfDeducaoAteBimestreAnterior > 0 Then
                    subXLSImprimeCelula((glfDeducaoAteBimestreAnterior / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Else
                    subXLSImprimeCelula("-", glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                End If
                If glfDeducaoAteNoBimestre > 0 Then
                    subXLSImprimeCelula((glfDeducaoAteNoBimestre / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                Else
                    subXLSImprimeCelula("-", glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                End If
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

                subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "Disponibilidade de Caixa Bruta", 30), glfLinhaXLS, 3, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSImprimeCelula((glfDispAnoAnterior / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfDispAteBimestreAnterior / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfDispAteNoBimestre / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

                subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "Demais Haveres Financeiros", 40), glfLinhaXLS, 3, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSImprimeCelula((glfAplicacoesAnoAnterior / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfAplicacoesAteBimestreAnterior / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfAplicacoesAteNoBimestre / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

                subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "(-)Restos a Pagar Processados (Exceto Precatórios)", 50), glfLinhaXLS, 3, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSImprimeCelula((glfRestosAnoAnterior / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfRestosAteBimestreAnterior / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula((glfRestosAteNoBimestre / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
            End If

            ' Net consolidated debt: each column's deduction is subtracted from the gross debt,
            ' with the first-bimester copy re-applied to the middle column.
            glfDividaAnoAnterior -= glfDeducaoAnoAnterior
            glfDividaAteBimestreAnterior -= glfDeducaoAteBimestreAnterior
            If glfBimestre = 1 Then
                glfDividaAteBimestreAnterior = glfDividaAnoAnterior
            End If
            glfDividaAteNoBimestre -= glfDeducaoAteNoBimestre
            ' glfDividaNoBimestre is recomputed here from the reduced current total minus the
            ' previous-bimester deduction.
            glfDividaNoBimestre = glfDividaAteNoBimestre - glfDeducaoAteBimestreAnterior

            ' Negative net debt is floored at zero in every column. For example, debt 1000 with
            ' deduction 1200 yields -200, which is stored and printed as 0; the later sections
            ' build on these floored values.
            glfDividaAnoAnterior = If(glfDividaAnoAnterior < 0, 0, glfDividaAnoAnterior)
            glfDividaAteBimestreAnterior = If(glfDividaAteBimestreAnterior < 0, 0, glfDividaAteBimestreAnterior)
            glfDividaAteNoBimestre = If(glfDividaAteNoBimestre < 0, 0, glfDividaAteNoBimestre)
            glfDividaNoBimestre = If(glfDividaNoBimestre < 0, 0, glfDividaNoBimestre)

            subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "DÍVIDA CONSOLIDADA LÍQUIDA(III)=(I-II)", 45), glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4, 0, False)
            subXLSImprimeCelula((glfDividaAnoAnterior / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((glfDividaAteBimestreAnterior / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((glfDividaAteNoBimestre / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

            'Receita de Privatizações
            Dim baseAnoAnteriorDigitado, baseAteBimestreAnteriorNivel, baseNoBimestreNivel, baseNoBimestre As Decimal
            ' The prior-year privatization value comes only from the typed recordset, while the
            ' two in-year values come from the level recordset; only the first row of each is
            ' read.
            baseAnoAnteriorDigitado = 0
            baseAteBimestreAnteriorNivel = 0
            baseNoBimestreNivel = 0

            If Not snfReceitaPrivatizacoesDigitado.EOF Then
                baseAnoAnteriorDigitado = If(IsNull(snfReceitaPrivatizacoesDigitado("SaldoAnoAnterior").Value), 0, snfReceitaPrivatizacoesDigitado("SaldoAnoAnterior").Value)
            End If

            If Not snfReceitaPrivatizacoesNivel.EOF Then
                baseAteBimestreAnteriorNivel = If(IsNull(snfReceitaPrivatizacoesNivel("BimestreAnterior").Value), 0, snfReceitaPrivatizacoesNivel("BimestreAnterior").Value)
                baseNoBimestreNivel = If(IsNull(snfReceitaPrivatizacoesNivel("NoBimestre").Value), 0, snfReceitaPrivatizacoesNivel("NoBimestre").Value)
            End If
            ' The bimester-only amount is taken before the first-bimester override, so it always
            ' uses the level recordset's own previous value.
            baseNoBimestre = baseNoBimestreNivel - baseAteBimestreAnteriorNivel

            If glfBimestre = 1 Then
                baseAteBimestreAnteriorNivel = baseAnoAnteriorDigitado
            End If

            subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "RECEITA DE PRIVATIZAÇÕES(IV)", 60), glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4, 0, False)
            subXLSImprimeCelula((baseAnoAnteriorDigitado / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((baseAteBimestreAnteriorNivel / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((baseNoBimestreNivel / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

            ' Privatization revenue is added to all debt columns, including glfDividaNoBimestre,
            ' which is not printed later in this method.
            glfDividaAnoAnterior += baseAnoAnteriorDigitado
            glfDividaAteBimestreAnterior += baseAteBimestreAnteriorNivel
            If glfBimestre = 1 Then
                glfDividaAteBimestreAnterior = glfDividaAnoAnterior
            End If
            glfDividaAteNoBimestre += baseNoBimestreNivel
            glfDividaNoBimestre += baseNoBimestre

            ' Accumulators for recognized liabilities. Each one totals a different query column,
            ' as mapped in the loop below.
            Dim BimestreAnteriorNivel, NoBimestre, lanca As Decimal
            BimestreAnteriorNivel = 0
            NoBimestre = 0
            lanca = 0

            ' The first SELECT sums credit minus debit from ledger balances: month 0 rows give the
            ' prior-year balance, months before the initial month give the previous-bimester
            ' value, and months up to the final month give the current value.
            SULibrary.modSULIB.glbSQL = "SELECT SUM(iif(dtMesMovimento = 0,vlCredito - vlDebito,0)) as SaldoAnoAnterior, "
            ' For a January start there is no earlier month, so the previous-bimester column is
            ' the constant 0.
            If Val(glfDtMesInicial) = 1 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "0 as BimestreAnterior, "
            Else
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SUM(IIF(dtMesMovimento < " & Val(glfDtMesInicial) & ", vlCredito - vlDebito,0)) as BimestreAnterior, "
            End If

            ' With glbUsaAudesp set and a final month of 12, the month limit becomes 14 in both
            ' the column and the WHERE clause, so movement months above 12 are also counted.
            If glbUsaAudesp And Val(glfDtMesFinal) = 12 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtMesMovimento <= 14, vlCredito - vlDebito,0)) as NoBimestre "
            Else
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ", vlCredito - vlDebito,0)) as NoBimestre "
            End If

            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FROM SaldoContaContabil, RelLRFDividaConsol "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE SaldoContaContabil.cdContaContabil = RelLRFDividaConsol.cdContaContabil "
            If glbUsaAudesp And Val(glfDtMesFinal) = 12 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND dtMesMovimento <= 14"
            Else
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND dtMesMovimento <= " & Val(glfDtMesFinal)
            End If

            ' Restricts the query to idTipo 4 entries with a real ledger account, levels 1 to 22,
            ' and idPoder other than 9.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idTipo = 4 AND relLRFDividaConsol.cdContaContabil > 0 "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idNivel BETWEEN 1 AND 22 "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idPoder <> 9 "
            ' The unit filter is added only to the ledger SELECT; the typed SELECT below always
            ' covers all units.
            If glfCdUG <> 9999 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND SaldoContaContabil.cdUnidadeGestora = " & glfCdUG
            End If

            ' The second SELECT applies the same month logic to the typed monthly values in
            ' RelLRFDividaConsol, by dtMes. UNION drops duplicate rows, so two identical total
            ' rows yield a single row.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " UNION SELECT SUM(IIF(dtMes = 0, vlMes, 0)) AS SaldoAnoAnterior, "
            If Val(glfDtMesInicial) = 1 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " 0 as BimestreAnterior, "
            Else
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtMes < " & Val(glfDtMesInicial) & ", vlMes,0)) as BimestreAnterior, "
            End If

            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SUM(IIF(dtMes <= " & Val(glfDtMesFinal) & ", vlMes, 0)) AS NoBimestre "

            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FROM RelLRFDividaConsol "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE idTipo = 4 AND idNivel BETWEEN 1 AND 22 "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idPoder <> 9 "

            ' On query failure the method returns, leaving the report without the remaining
            ' sections or the footer.
            If Not supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
                Exit Sub
            End If

            ' BimestreAnteriorNivel totals SaldoAnoAnterior, NoBimestre totals BimestreAnterior
            ' and lanca totals NoBimestre, summing both UNION rows. The variable names do not
            ' match the columns they hold.
            Do While Not glbSnapShot.EOF
                BimestreAnteriorNivel += If(IsNull(glbSnapShot("SaldoAnoAnterior").Value), 0, glbSnapShot("SaldoAnoAnterior").Value)
                NoBimestre += If(IsNull(glbSnapShot("BimestreAnterior").Value), 0, glbSnapShot("BimestreAnterior").Value)

                ' In the first bimester the previous-bimester accumulator is replaced by the
                ' prior-year accumulator on each row, so after the loop both columns are equal.
                If glfBimestre = 1 Then
                    NoBimestre = BimestreAnteriorNivel
                End If
                lanca += If(IsNull(glbSnapShot("NoBimestre").Value), 0, glbSnapShot("NoBimestre").Value)
                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()

            subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "PASSIVOS RECONHECIDOS(V)", 70), glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4, 0, False)
            subXLSImprimeCelula((BimestreAnteriorNivel / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((NoBimestre / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((lanca / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 7, 8, -4138, 0, 1, -4138, 0, 0, 0)

            ' Net fiscal debt: recognized liabilities are subtracted from each debt column. Unlike
            ' the net consolidated debt above, the result is not floored at zero.
            glfDividaAnoAnterior -= BimestreAnteriorNivel
            glfDividaAteBimestreAnterior -= NoBimestre
            If glfBimestre = 1 Then
                glfDividaAteBimestreAnterior = glfDividaAnoAnterior
            End If
            glfDividaAteNoBimestre -= lanca

            ' This label is always written as text, whatever the value of glfGeracaoRelatorio.
            subXLSImprimeCelula("DÍVIDA FISCAL LÍQUIDA(VI)=(III+IV-V)", glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4, 0, False)
            subXLSImprimeCelula((glfDividaAnoAnterior / glfMilhares), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((glfDividaAteBimestreAnterior / glfMilhares), glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula((glfDividaAteNoBimestre / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 7, 8, -4138, 0, 1, -4138, 0, 0, 0)

            subXLSPulaLinha(1, glfLinhaXLS)

            glfQuadroXLS = 2
            'Resultado Nominal

            subXLSImprimeCelula("RESULTADO NOMINAL", glfLinhaXLS, 2, "C", glfFonteXLS, 5, "", 0, 15, "C", 0, "", False, 0)
            ' The section title is merged across three rows and columns 2 to 4, alongside the
            ' three header rows written next.
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS + 2, 4, 0, False)

            ' Without glfGeracaoRelatorio these header cells go to columns 3 and 4, although the
            ' merges still cover columns 5 to 7.
            subXLSImprimeCelula("PERÍODO DE REFERÊNCIA", glfLinhaXLS, If(glfGeracaoRelatorio = True, 5, 3), "C", glfFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)

            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 7, 8, -4138, 0, 0, 0, 0, 0, 0)

            subXLSImprimeCelula("No Bimestre", glfLinhaXLS, If(glfGeracaoRelatorio = True, 5, 3), "C", glfFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 6, 0, False)

            subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, If(glfGeracaoRelatorio = True, 7, 4), "C", glfFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSPulaLinha(1, glfLinhaXLS)

            subXLSImprimeCelula("(VIc - VIb)", glfLinhaXLS, If(glfGeracaoRelatorio = True, 5, 3), "C", glfFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 6, 0, False)

            subXLSImprimeCelula("(VIc - VIa)", glfLinhaXLS, If(glfGeracaoRelatorio = True, 7, 4), "C", glfFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSPulaLinha(1, glfLinhaXLS)
            ' Borders cover the three header rows just written, from column 2 to column 7.
            subXLSPoeBordas(glfLinhaXLS - 3, 2, glfLinhaXLS - 1, 7, 12, -4138, 0, 1, -4138, 0, 0, 0)

            subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "VALOR", 10), glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4, 0, False)
            ' The bimester result is the current total minus the previous-bimester total, and the
            ' year result is the current total minus the prior-year total. With 5000, 4200 and
            ' 3000, the cells show 800 and 2000.
            subXLSImprimeCelula(((glfDividaAteNoBimestre - glfDividaAteBimestreAnterior) / glfMilhares), glfLinhaXLS, If(glfGeracaoRelatorio = True, 5, 3), "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 6, 0, False)
            subXLSImprimeCelula(((glfDividaAteNoBimestre - glfDividaAnoAnterior) / glfMilhares), glfLinhaXLS, If(glfGeracaoRelatorio = True, 7, 4), "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 7, 8, -4138, 0, 1, -4138, 0, 0, 0)


            'Discriminação da Meta Fiscal
            glfQuadroXLS = 3

            subXLSPulaLinha(1, glfLinhaXLS)

            subXLSImprimeCelula("DISCRIMINAÇÃO DA META FISCAL", glfLinhaXLS, 2, "C", glfFonteXLS, 5, "", 0, 15, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 6, 0, False)
            subXLSImprimeCelula("VALOR CORRENTE", glfLinhaXLS, 7, "C", glfFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)

            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 7, 12, -4138, 0, 1, -4138, 0, 0, 0)
            subXLSImprimeCelula("META DE RESULTADO NOMINAL FIXADA NO ANEXO DE METAS FISCAIS", glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 6, 0, False)

            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "DA LDO P/O EXERCÍCIO DE REFERÊNCIA", 10), glfLinhaXLS, 2, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 6, 0, False)

            ' The nominal-result target is read from the RelLRFResultadoNominal row with idNivel
            ' 99; only the first row returned is printed.
            SULibrary.modSULIB.glbSQL = "SELECT vlMes FROM RelLRFResultadoNominal "
            SULibrary.modSULIB.glbSQL += " WHERE idNivel = 99"

            If Not supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                subXLSImprimeCelula(glbSnapShot("VlMes").Value / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Else
                subXLSImprimeCelula((dispInicialBruta / glfMilhares), glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            End If

            subXLSPulaLinha(1, glfLinhaXLS)
            ' Borders span the two target rows, the caption line and the value line.
            subXLSPoeBordas(glfLinhaXLS - 2, 2, glfLinhaXLS - 1, 7, 12, -4138, 0, 1, -4138, 0, 0, 0)

        End If

        ' Evaluated as exercise <= 2016 AndAlso ((glbTipoInstituicao = 1 And glfUGRPPS is
        ' non-empty without 0) Or (glfUGRPPS is non-empty without 0 And the unit is in
        ' glfUGRPPS)), because And binds tighter than Or.
        If glbExercicio <= 2016 AndAlso (glbTipoInstituicao = 1 And (VB6Methods.Len6(glfUGRPPS) > 0 And Not InInt(0, glfUGRPPS)) Or (VB6Methods.Len6(glfUGRPPS) > 0 And Not InInt(0, glfUGRPPS) And InInt(glfCdUG, glfUGRPPS))) Then
            ' TrataRPPS

            snfDividaConsolidada.Close()
            snfDisponibilidade.Close()

            Call TrataRPPS()

        End If

        ' The footer is written on every path that reaches the end, including the one where the
        ' RPPS check at the top skipped the main block.
        Call subImprimeRodapeRelatorio()

    End Sub

End Class
