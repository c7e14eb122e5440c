' Builds and prints a text report of probable and real revenue excess for the chosen management
' unit and starting month. It walks two month-ordered sources in step. The container holds the
' prior year's monthly collections and the snapshot holds current-year figures. Both feed
' form-level accumulators (period 1, period 2, running total, current accumulated) that later
' sections read. After the monthly table, it derives an increment rate, projects the second
' period, and subtracts forecast revenue and excess already used, including extraordinary credits
' from SaldoDespesa. For later exercises it can also load resource-source records.
#Region "Imports"

Imports SULibrary.modSULIB
Imports Microsoft.VisualBasic.FileIO
Imports SULibrary.modSUSTRING
Imports SULibrary.modSUSISTEMA
Imports SULibrary.modSUCONSTANTES
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUARQUIVO
Imports SULibrary.modSUSQL
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.Support
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

#End Region

Partial Public Class frmDemonstExcessoArrecad
    Inherits SUControls.SUForm

    Private Sub ImprimeDemonstrativo2()
        Dim locExcesso As Decimal
        Dim strArqList As String
        Dim cdUG As Integer
        Dim locVlProvavelExcesso As Decimal

        ' The unit code typed on the form is passed to signer publishing and to the
        ' additional-information section at the end.
        cdUG = Val(mskcdUG.Text)

        ' The shared accumulators must start at zero for each run, because the loop only adds to
        ' them.
        locvlAcumulado1 = Decimal.Zero
        locVlDiferenca = Decimal.Zero
        locVlCalculo = Decimal.Zero
        locvlPeriodo1 = Decimal.Zero
        locvlPeriodo2 = Decimal.Zero

        ' locContador is the month number, 1 to 12, that each printed row stands for; it advances
        ' once per row whether or not a record matched.
        locContador = 1

        ' The period caption is the name of the starting month plus the year of the movement date.
        locExercicio = Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & " de " & Year(glbDtMovimento)

        Screen6.MousePointer = vbHourglass

        ' Builds the header string for the report: state, period caption, city hall name and
        ' movement year, plus margin settings from the report configuration. The
        ' footer-suppression tag is added only when ImprimeRodape is "N".
        strArqList = "<@ " & glbnmEstado & "@><@" & locExercicio & "@><@ " & glbnmPrefeitura & "@><@ " & locAnoMvto & " @>" &
                     "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") &
                     "><ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" &
                     "<1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        ' If publishing the signers or opening the report fails, the cursor is restored and
        ' nothing is printed.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, cdUG, enuTipoSaidaRelatorio.enuTexto, strArqList) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If Not supInicializaRelatorio(loccdRelatorio, strArqList) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' Rows are printed until the prior-year container runs out or the user cancels the report.
        While Not locContainerRelatorio3.EOF

            ' Each row starts as 132 blanks so supMontaLinha can place fields at fixed columns.
            locLinha = String6(132, " ")

            If glbRelatorioCancelado Then
                Exit While
            End If

            ' The column headers are reprinted at the top of every new page.
            If glbSaltouPagina Then

                ' The unit name line and the resource-source header are printed for every unit
                ' code except 9999.
                If Val(mskcdUG.Text) <> 9999 Then

                    supMontaLinha(locLinha, "Unidade Gestora ..:", 19, "E", 2)
                    supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 40, "E", 21)

                    supImprimeLinha(locLinha)

                    subCabecalhoFontesRecursos(True)
                    If optArrecadacaoAcumulada(0).Value = False And optArrecadacaoAcumulada(1).Value = False Then
                        locLinha = ""
                        supImprimeLinha(locLinha)
                    End If

                End If

                ' The prior-year columns appear only when one of the two accumulated options is
                ' chosen; otherwise only the current-year heading at column 89 is printed.
                If optArrecadacaoAcumulada(0).Value Or optArrecadacaoAcumulada(1).Value Then
                    supMontaLinha(locLinha, "Arrecadado no Exercício de", 26, "E", 39)
                    supMontaLinha(locLinha, locAnoMvto - 1, 4, "D", 66)
                End If


                supMontaLinha(locLinha, "Arrecadado no Exercício de", 26, "E", 89)
                supMontaLinha(locLinha, locAnoMvto, 4, "D", 116)

                supImprimeLinha(locLinha)

                If optArrecadacaoAcumulada(0).Value Or optArrecadacaoAcumulada(1).Value Then
                    supImprimeLinha("                                      No Mês                Acumulado                   No Mês                Acumulado")
                    supImprimeLinha("")
                Else
                    supImprimeLinha("                                                                                        No Mês                Acumulado")
                    supImprimeLinha("")
                End If

            End If

            supMontaLinha(locLinha, funMesExtenso(locContador), 9, "E", 4)

            ' A prior-year record is used only when its month equals the current row month. That
            ' record's amount goes into the running total and into one of the two periods.
            If locContainerRelatorio3.FieldByName("dtMesMovimento").AsInteger = locContador Then

                If optArrecadacaoAcumulada(0).Value Or optArrecadacaoAcumulada(1).Value Then
                    supMontaLinha(locLinha, Format6(locContainerRelatorio3.FieldByName("VlArrecadado").AsCurrency, "######,###,###,##0.00"), 21, "D", 24)
                End If

                locVlCalculo += locContainerRelatorio3.FieldByName("VlArrecadado").AsCurrency

                If optArrecadacaoAcumulada(0).Value Or optArrecadacaoAcumulada(1).Value Then
                    supMontaLinha(locLinha, Format6(locVlCalculo, "######,###,###,##0.00"), 21, "D", 49)
                End If

                ' Both sides are two-digit strings, so the text comparison orders them like
                ' numbers. With a starting month of 6, months 1–6 go to period 1 and months 7–12
                ' go to period 2.
                If Format6(locContador, "00") > Format6(mskdtMesInicial.Text, "00") Then
                    locvlPeriodo2 = locvlPeriodo2 + locContainerRelatorio3.FieldByName("VlArrecadado").AsCurrency
                Else
                    locvlPeriodo1 = locvlPeriodo1 + locContainerRelatorio3.FieldByName("VlArrecadado").AsCurrency
                End If

                ' The container advances only after a match, which keeps it aligned with the month
                ' counter.
                locContainerRelatorio3.MoveNext()

            End If

            ' For the current year, the month's ReceitaArrecadada is placed in locVlDiferenca
            ' before ArrecadadoAno is called, and the snapshot then advances the same way.
            If Not snpRelatorio.EOF Then
                If snpRelatorio("dtMesMovimento").Value = locContador Then
                    locVlDiferenca = snpRelatorio("ReceitaArrecadada").Value
                    ArrecadadoAno()
                    snpRelatorio.MoveNext()
                End If
            End If

            locContador += 1

            supImprimeLinha(locLinha)

        End While

        ' Both sources are rewound so the forecast section below reads them from their first
        ' record.
        If snpRelatorio.RecordCount > 0 Then
            snpRelatorio.MoveFirst()
        End If

        If locContainerRelatorio2.Count > 0 Then
            locContainerRelatorio2.MoveFirst()
        End If

        locLinha = String6(132, " ")

        ' With an accumulated option, the full derivation is printed step by step. Without one,
        ' only the final projection is computed.
        If optArrecadacaoAcumulada(0).Value Or optArrecadacaoAcumulada(1).Value Then

            supImprimeLinha("")

            supMontaLinha(locLinha, "Total", 5, "E", 15)
            supMontaLinha(locLinha, Format6(locVlCalculo, "######,###,###,##0.00"), 21, "D", 49)
            supMontaLinha(locLinha, Format6(locvlAcumulado1, "######,###,###,##0.00"), 21, "D", 99)

            supImprimeLinha(locLinha)
            supImprimeLinha("")
            supImprimeLinha("")

            supMontaLinha(locLinha, "Arrecadação do 1. Período de", 28, "E", 15)
            supMontaLinha(locLinha, locAnoMvto - 1, 4, "D", 44)
            supMontaLinha(locLinha, "..:", 5, "E", 49)
            supMontaLinha(locLinha, Format6(locvlPeriodo1, "######,###,###,##0.00"), 21, "D", 53)

            supImprimeLinha(locLinha)

            supMontaLinha(locLinha, "Arrecadação do 2. Período de", 28, "E", 15)
            supMontaLinha(locLinha, locAnoMvto - 1, 4, "D", 44)
            supMontaLinha(locLinha, "..:", 5, "E", 49)
            supMontaLinha(locLinha, Format6(locvlPeriodo2, "######,###,###,##0.00"), 21, "D", 53)

            supImprimeLinha(locLinha)

            supMontaLinha(locLinha, "Arrecadação do 1. Período de", 28, "E", 15)
            supMontaLinha(locLinha, locAnoMvto, 4, "D", 44)
            supMontaLinha(locLinha, "..:", 5, "E", 49)
            supMontaLinha(locLinha, Format6(locvlAcumulado1, "######,###,###,##0.00"), 21, "D", 53)

            supImprimeLinha(locLinha)

            'Calculo de Taxa de Incremento (R)
            supImprimeLinha("")
            supImprimeLinha("          Cálculo da Taxa de Incremento (r):")

            supMontaLinha(locLinha, "1. Período de", 13, "E", 15)
            supMontaLinha(locLinha, locAnoMvto, 4, "E", 29)
            supMontaLinha(locLinha, Format6(locvlAcumulado1, "######,###,###,##0.00"), 21, "D", 40)

            supImprimeLinha(locLinha)

            supMontaLinha(locLinha, "r = ------------------ x 100 = ------------------- x 100 =", 58, "E", 11)
            locExcesso = Decimal.Zero
            ' A zero period 1 leaves the rate at zero instead of dividing by zero. Example: prior
            ' period 1 = 1,000.00 and current period 1 = 1,100.00 give r = 110.0000.
            If locvlPeriodo1 Then
                locExcesso = (locvlAcumulado1 / locvlPeriodo1) * 100
            End If

            supMontaLinha(locLinha, Format6(locExcesso, "####0.0000"), 10, "D", 70)
            supMontaLinha(locLinha, "%", 1, "E", 79)

            supImprimeLinha(locLinha)

            supMontaLinha(locLinha, "1. Período de", 13, "E", 15)
            supMontaLinha(locLinha, locAnoMvto - 1, 4, "E", 29)
            supMontaLinha(locLinha, Format6(locvlPeriodo1, "######,###,###,##0.00"), 21, "D", 40)

            supImprimeLinha(locLinha)
            supImprimeLinha("")

            supMontaLinha(locLinha, "r =", 3, "E", 10)
            supMontaLinha(locLinha, Format6(locExcesso, "####0.0000"), 10, "D", 14)

            supMontaLinha(locLinha, "% - 100 =", 9, "E", 24)
            ' The rate becomes the increment percentage, so 110.0000 becomes 10.0000.
            locExcesso = locExcesso - 100

            supMontaLinha(locLinha, Format6(locExcesso, "####0.0000"), 10, "D", 34)
            supMontaLinha(locLinha, "% de", 4, "E", 44)

            supMontaLinha(locLinha, locAnoMvto - 1, 4, "D", 49)

            supImprimeLinha(locLinha)

            supMontaLinha(locLinha, Format6(locvlPeriodo2, "######,###,###,##0.00"), 21, "D", 38)
            supMontaLinha(locLinha, "x", 1, "E", 60)
            supMontaLinha(locLinha, Format6(locExcesso, "####0.0000"), 10, "D", 62)
            supMontaLinha(locLinha, "%", 1, "E", 72)
            supMontaLinha(locLinha, "=", 1, "E", 74)

            ' Amounts in period 2 above twelve integer digits skip the rest of the report and go
            ' to the warning at FoiEstourouNumero.
            If locvlPeriodo2 > 999999999999.0# Then GoTo FoiEstourouNumero

            locVlCalculo = (locvlPeriodo2 * locExcesso) / 100

            supMontaLinha(locLinha, Format6(locVlCalculo, "######,###,###,##0.00"), 21, "D", 76)

            supImprimeLinha(locLinha)

            supMontaLinha(locLinha, Format6(locvlPeriodo2, "######,###,###,##0.00"), 21, "D", 28)
            supMontaLinha(locLinha, "+", 1, "E", 50)
            supMontaLinha(locLinha, Format6(locVlCalculo, "######,###,###,##0.00"), 21, "D", 54)
            supMontaLinha(locLinha, "=", 1, "E", 77)

            locVlCalculo += locvlPeriodo2

            supMontaLinha(locLinha, Format6(locVlCalculo, "######,###,###,##0.00"), 21, "D", 79)

            supImprimeLinha(locLinha)
            supImprimeLinha("")

        Else

            If locvlPeriodo2 > 999999999999.0# Then GoTo FoiEstourouNumero

            ' Here the rate is not reduced by 100, so period 2 × r / 100 gives the same projected
            ' total directly: 2,000.00 × 110 / 100 = 2,200.00. If period 1 is zero, the rate stays
            ' zero and so does the projection.
            If locvlPeriodo1 Then
                locExcesso = (locvlAcumulado1 / locvlPeriodo1) * 100
            End If

            locVlCalculo = (locvlPeriodo2 * locExcesso) / 100

        End If

        supMontaLinha(locLinha, "a) Receita Prevista para", 26, "E", 15)
        supMontaLinha(locLinha, locAnoMvto, 4, "D", 40)
        supMontaLinha(locLinha, "................................................:", 51, "E", 45)

        ' The forecast is ReceitaPrevista less the ReceitaArrecadada from the second container
        ' when that container has a record. If it has none, the raw forecast is used. If both
        ' sources are exhausted, the value left over from the monthly loop is kept.
        If locContainerRelatorio2.EOF Then
            If Not snpRelatorio.EOF Then
                locVlDiferenca = snpRelatorio("ReceitaPrevista").Value
            End If
        Else
            locVlDiferenca = snpRelatorio("ReceitaPrevista").Value - If(IsNull(locContainerRelatorio2.FieldByName("ReceitaArrecadada").AsCurrency), Decimal.Zero, locContainerRelatorio2.FieldByName("ReceitaArrecadada").AsCurrency)
        End If

        supMontaLinha(locLinha, Format6(locVlDiferenca, "######,###,###,##0.00"), 21, "D", 94)

        supImprimeLinha(locLinha)
        supImprimeLinha("")

        supImprimeLinha("          Menos:")

        supMontaLinha(locLinha, "b) - Arrecadação 1. Período de", 33, "E", 15)
        supMontaLinha(locLinha, locAnoMvto, 4, "D", 46)
        supMontaLinha(locLinha, "......................:", 23, "E", 50)
        supMontaLinha(locLinha, Format6(locvlAcumulado1, "######,###,###,##0.00"), 21, "D", 74)
        supImprimeLinha(locLinha)
        supMontaLinha(locLinha, "c) - Arrecadação 2. Período de", 33, "E", 15)
        supMontaLinha(locLinha, locAnoMvto, 4, "D", 46)
        supMontaLinha(locLinha, "......................:", 23, "E", 50)
        supMontaLinha(locLinha, Format6(locVlCalculo, "######,###,###,##0.00"), 21, "D", 74)
        ' locVlCalculo now holds b + c, the current first period plus the projected second period.
        locVlCalculo += locvlAcumulado1
        supMontaLinha(locLinha, Format6(locVlCalculo, "######,###,###,##0.00"), 21, "D", 96)
        supImprimeLinha(locLinha)
        supImprimeLinha(locLinha)
        supMontaLinha(locLinha, "d = ((b + c) - a) - Provável Excesso de Arrecadação .....................:", 74, "E", 19)

        ' d = (b + c) − a. Example: 1,100.00 + 2,200.00 − 3,000.00 = 300.00.
        locVlProvavelExcesso = locVlCalculo - locVlDiferenca

        supMontaLinha(locLinha, Format6(locVlProvavelExcesso, "######,###,###,##0.00"), 21, "D", 96)

        supImprimeLinha(locLinha)
        supImprimeLinha(locLinha)

        'Verificar existencia de credito extraordinario
        Dim locVlCreditoExtraordEx As Decimal

        ' Extraordinary credits are summed up to the starting month. The unit-group filter is
        ' added only when the selection is not consolidated.
        glbSQL = "SELECT SUM(vlCreditoExtraord) AS VlCreditoExtra FROM SaldoDespesa "
        glbSQL = glbSQL & " WHERE dtMesMovimento <= " & Val(mskdtMesInicial.Text)

        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' If the query fails, the routine returns with the cursor restored but without the footer.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' A SUM over no rows is Null, which is treated as zero.
        locVlCreditoExtraordEx = If(IsNull(glbSnapShot("vlCreditoExtra").Value), 0, glbSnapShot("vlCreditoExtra").Value)

        glbSnapShot.Close()

        supMontaLinha(locLinha, "e) - Excesso já Utilizado ................................:", 59, "E", 15)

        supMontaLinha(locLinha, Format6(txtvlExcesso.Text, "######,###,###,##0.00"), 21, "D", 74)

        ' e is the typed excess already used plus the extraordinary credits.
        locVlCalculo = locVlCreditoExtraordEx + CDec(txtvlExcesso.Text)

        supMontaLinha(locLinha, Format6(locVlCalculo, "######,###,###,##0.00"), 21, "D", 96)

        supImprimeLinha(locLinha)

        supImprimeLinha("")

        Dim vlporPercent As Decimal

        'Registro R42
        If glbExercicio > 2013 And txtAutomatico.Text = "S" And Val(txtvlExcesso.Text) <> 0 Then
            subCarregarDadosFonteRecurso(EnumTipoFonteRecurso.EnumMenosExcessoJaUtilizado, 0)
        End If

        supMontaLinha(locLinha, "f = (d - e) - Excesso de Arrecadação Real ...............................:", 74, "E", 19)
        ' f = d − e. Example: with d = 300.00, 50.00 typed and 20.00 in credits, f = 230.00.
        locVlCalculo = locVlProvavelExcesso - (locVlCreditoExtraordEx + CDec(txtvlExcesso.Text))
        supMontaLinha(locLinha, Format6(locVlCalculo, "######,###,###,##0.00"), 21, "D", 96)

        supImprimeLinha(locLinha)

        'Registro R42
        If glbExercicio > 2013 And txtAutomatico.Text = "S" And locVlCalculo <> 0 Then
            ' The value passed for the real excess record is f less the typed excess. With the
            ' numbers above, that is 230.00 − 50.00 = 180.00.
            vlporPercent = locVlCalculo - CDec(txtvlExcesso.Text)

            subCarregarDadosFonteRecurso(EnumTipoFonteRecurso.ExcessoArrecadacaoReal, vlporPercent)
        End If

        Dim locdtInicial As Date
        Dim locdtFinal As Date

        ' The additional information covers the starting month of glbExercicio, from its first day
        ' to its last.
        locdtInicial = CDate6("01/" & mskdtMesInicial.Text & "/" & glbExercicio)
        locdtFinal = fugRetornaUltimoDiaMes(locdtInicial)

        'Imprime informação adicional
        fugImprimeInformacaoAdicionalRelatorio(cdUG, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, locdtInicial, locdtFinal, 0)

        Call ImprimeRodapeRelatorioRel()
        supFinalizaRelatorio()

        Exit Sub

' The overflow path warns the user, still prints the footer and closes the report, then returns
' focus to the month field for correction.
FoiEstourouNumero:
        supSMsgBox("M2103 - Há problema de valores na tabela de excesso de arrecadação, verifique!", 48)
        Call ImprimeRodapeRelatorioRel()
        supFinalizaRelatorio()
        supVoltaCampo(mskdtMesInicial)

        Exit Sub

    End Sub

End Class
