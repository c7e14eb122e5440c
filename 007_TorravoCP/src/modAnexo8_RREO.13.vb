' Prints the Annex VIII spreadsheet rows for education-linked revenue from the rural land tax
' (ITR), for fiscal years up to 2018. ImprimeReceitaImpostos_ITR_Ate2018 scans the shared
' recordsets snpRelatorio (revenue) and snpCorrecao (corrections) once per printed row. On each
' record it uses locclsGastosEnsino to decide whether the nature code belongs to an ITR category,
' and it rewinds both recordsets after each pass so the next row can scan them again. Totals build
' up in the module-level accumulators locVlPrevIni, locVlPrevAtu, locVlRealBim and locVlRealAte,
' are written with the subXLS helpers at row locLinhaXLS, and then the row pointer advances. Up to
' 2016 the ITR block has five subitems with deductions on their own row, while 2017 and 2018 show
' two subitems with deductions already netted; in 2018 the heading total is also kept in the
' locVl...ITR fields.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dominio.Fixos
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio.Fixos
Imports GARMETIX.Financeira.VB
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao.Consultas
Imports GARMETIX.Financeira.CP.Aplicacao.NotasExplicativas
Imports GARMETIX.Financeira.PL.Aplicacao.Consultas
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao.Servicos
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao.Consultas



Partial Public Module modAnexo8_RREO

    ''' <summary>
    ''' Imprime quadro que totaliza as receitas de impostos vinculada a educação que compoe a formula DE 
    '''    ANEXO VIII - Demonstrativo do Cumprimento do Percentual Mínimo de Aplicação em Ações e Serviços Públicos de Educação (Art. 212 da CF).
    ''' </summary>
    Private Sub ImprimeReceitaImpostos_ITR_Ate2018()
        'Inicializa variáveis que representam as colunas conforme exigido da Nota Explicativa.
        locVlPrevIniITR = Nothing
        ' These four ITR fields are cleared before the year check, so every exercise other than
        ' 2018, including years that leave through the early exit, ends with them set to Nothing;
        ' only the 2018 step near the end fills them.
        locVlPrevAtuITR = Nothing
        locVlRealBimITR = Nothing
        locVlRealAteITR = Nothing

        '-------------------
        '1.5.0 - Receita Resultante do ITR
        'SECAO: Preliminarares
        '-------------------
        glfQuadro = enumQuadrosAnexo8.QUADRO_RECEITAS_ENSINO

        ' Válido somente 2018 e anteriores
        If glbExercicio > 2018 Then Exit Sub

        'Varre o REC
        Do While Not snpRelatorio.EOF() And Not glbRelatorioCancelado
            ' The nature code must be loaded into locclsGastosEnsino before
            ' TotalizaNaturezaReceita is asked about categories on that record. If
            ' glbRelatorioCancelado turns true, the loop stops early and the rows below are still
            ' printed from the partial totals.
            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
            ' VB's Or evaluates every operand, so all four category checks run on each record, and
            ' a record is added once if it matches any of them; this pass covers every ITR
            ' category for the 1.5 heading total.
            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_Multas) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_Divida) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_MultasDivida) Then

                ' Each column adds the forecast or realized value minus its matching deduction,
                ' with null fields counted as 0; for example, previsão 1000 and dedução 200 add
                ' 800. The += builds on whatever the accumulators hold on entry, so they must be
                ' zero when this method starts, which the end of each branch below restores.
                locVlPrevIni += (IIf(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) _
                               - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value))

                locVlPrevAtu += (IIf(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) _
                               - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value))

                locVlRealBim += (IIf(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) _
                               - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value))

                locVlRealAte += (IIf(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) _
                               - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value))
            End If
            snpRelatorio.MoveNext()
        Loop
        ' Rewinds so the next pass starts at the first record; the RecordCount guard avoids
        ' calling MoveFirst on an empty recordset, whose EOF is already true.
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        ' The correction pass uses the same category test as the revenue pass above, so each row
        ' subtracts only the corrections of the categories it summed.
        Do While Not snpCorrecao.EOF() And Not glbRelatorioCancelado
            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_Multas) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_Divida) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_MultasDivida) Then
                ' Corrections lower only the initial forecast column; a correction of 50 turns an
                ' initial forecast of 800 into 750, while the updated forecast and realized
                ' columns stay as summed.
                locVlPrevIni -= (IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value))
            End If
            snpCorrecao.MoveNext()
        Loop
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Column layout shared by every row below: label, then 4 initial forecast, 5 updated
        ' forecast, 6 realized in the bimester, 7 realized up to the bimester, 8 percentage. Money
        ' values are divided by locMilhares before printing; here the heading label spans columns
        ' 2 and 3.
        subXLSImprimeCelula("1.5-Receita Resultante do Imposto Territorial Rural - ITR (CF, art. 153, §4º, inciso III)", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
        ' From 2015 the bimester value is not printed and columns 6 and 7 are grouped into one
        ' cell; earlier years print locVlRealBim in column 6.
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
        End If
        ' The percentage is realized up to the bimester over updated forecast, both unscaled, so
        ' locMilhares cancels out; for example, 750 on 1000 prints 75. It is skipped when the
        ' updated forecast is zero, which avoids a division by zero and leaves column 8 empty.
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3)
        End If
        ' Borders the value cells from column 3 to 8 of this row, then moves the row pointer down
        ' one so the next item is written below.
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
        subXLSPulaLinha(1, locLinhaXLS)

        ' Only the 2018 exercise copies the heading total into the ITR fields; for earlier years
        ' they keep the Nothing set at the top.
        If glbExercicio = 2018 Then
            locVlPrevIniITR = locVlPrevIni
            locVlPrevAtuITR = locVlPrevAtu
            locVlRealBimITR = locVlRealBim
            locVlRealAteITR = locVlRealAte
        End If

        ' Zeroing before each new pass is required because every pass adds with +=; without it
        ' this row would also carry the heading total.
        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0
        'Varre o REC
        Do While Not snpRelatorio.EOF() And Not glbRelatorioCancelado
            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
            ' Subitem 1.5.1 sums only the plain ITR category, leaving out fines and active debt.
            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR) Then
                ' Up to 2016 ITR is summed gross and its deductions appear separately in 1.5.5;
                ' from 2017 deductions are netted here. For example, previsão 1000 with dedução
                ' 200 prints 1000 here (and 200 in 1.5.5) up to 2016, but 800 from 2017.
                If glbExercicio <= 2016 Then
                    ' Fórmula antiga
                    locVlPrevIni += IIf(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                Else
                    ' Nova fórmula (diminui deduções)
                    locVlPrevIni += (IIf(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) _
                                     - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value))

                    locVlPrevAtu += (IIf(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) _
                                     - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value))

                    locVlRealBim += (IIf(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) _
                                     - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value))

                    locVlRealAte += (IIf(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) _
                                     - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value))
                End If
            End If
            snpRelatorio.MoveNext()
        Loop
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        Do While Not snpCorrecao.EOF() And Not glbRelatorioCancelado
            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
            ' Only corrections on plain ITR codes reduce this row's initial forecast, matching the
            ' category summed above.
            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR) Then
                locVlPrevIni -= (IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value))
            End If
            snpCorrecao.MoveNext()
        Loop
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' The subitem label goes in column 3 alone, one column in from the heading, which spans
        ' columns 2 and 3.
        subXLSImprimeCelula("1.5.1-ITR", locLinhaXLS, 3, "E", locFonteXLS, 0)
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
        End If
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3)
        End If
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
        subXLSPulaLinha(1, locLinhaXLS)

        '-------------------
        '1.5.2 - Multas, Juros de Mora e Outros Encargos do ITR
        '-------------------
        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0
        ' Up to 2016 the rest of the ITR revenue is split into four rows (fines, active debt,
        ' fines on active debt, deductions); 2017 and 2018 take the Else branch, which prints one
        ' combined 1.5.2 row.
        If glbExercicio <= 2016 Then
            'Varre o REC
            Do While Not snpRelatorio.EOF() And Not glbRelatorioCancelado
                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
                ' Fines are summed gross, with no deduction subtracted, in the same way as 1.5.1
                ' in these years; their deductions are counted in 1.5.5.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_Multas) Then

                    locVlPrevIni += (IIf(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value))

                    locVlPrevAtu += (IIf(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value))

                    locVlRealBim += (IIf(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value))

                    locVlRealAte += (IIf(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value))

                End If
                snpRelatorio.MoveNext()
            Loop
            If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

            Do While Not snpCorrecao.EOF() And Not glbRelatorioCancelado
                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
                ' Corrections on fine codes lower the initial forecast of this row only.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_Multas) Then
                    locVlPrevIni -= (IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value))
                End If
                snpCorrecao.MoveNext()
            Loop
            If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

            subXLSImprimeCelula("1.5.2-Multas, Juros de Mora e Outros Encargos do ITR", locLinhaXLS, 3, "E", locFonteXLS, 0)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            End If
            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3)
            End If
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            '-------------------
            '1.5.3 - Dívida Ativa do ITR
            '-------------------
            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0
            ' No pass is made for active debt: the accumulators stay at zero, so 1.5.3 prints
            ' zeros in every money column and, since the updated forecast is zero, no percentage.
            ' The rewinds only make sure both recordsets are at their first record for the next
            ' pass.
            If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()
            If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()
            subXLSImprimeCelula("1.5.3-Dívida Ativa do ITR", locLinhaXLS, 3, "E", locFonteXLS, 0)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            End If
            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3)
            End If
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            '-------------------
            '1.5.4-Multas, Juros de Mora, Atualização Monetária e Outros Encargos da Dívida Ativa do ITR
            '-------------------
            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0
            Do While Not snpRelatorio.EOF() And Not glbRelatorioCancelado
                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
                ' Fines and charges on active debt are also summed gross, with their own
                ' corrections applied to the initial forecast below.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_MultasDivida) Then
                    locVlPrevIni += (IIf(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value))

                    locVlPrevAtu += (IIf(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value))

                    locVlRealBim += (IIf(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value))

                    locVlRealAte += (IIf(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value))

                End If
                snpRelatorio.MoveNext()
            Loop
            If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

            Do While Not snpCorrecao.EOF() And Not glbRelatorioCancelado
                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_MultasDivida) Then
                    locVlPrevIni -= (IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value))
                End If
                snpCorrecao.MoveNext()
            Loop
            If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

            ' Printed with the same column layout, scaling and zero-forecast rule as the rows
            ' above.
            subXLSImprimeCelula("1.5.4-Multas, Juros de Mora, Atualização Monetária e Outros Encargos da Dívida Ativa do ITR", locLinhaXLS, 3, "E", locFonteXLS, 0)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            End If
            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3)
            End If
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            '-------------------
            '1.5.5-(-) Deduções da Receita do ITR
            '-------------------
            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0
            Do While Not snpRelatorio.EOF() And Not glbRelatorioCancelado
                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' The deductions row sums the deduction columns of ITR, fines and fines on active
                ' debt; ITR_Divida is not in this test. No correction pass follows, so deductions
                ' are shown exactly as stored.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_Multas) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_MultasDivida) Then

                    locVlPrevIni += (IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value))

                    locVlPrevAtu += (IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value))

                    locVlRealBim += (IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value))

                    locVlRealAte += (IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value))

                End If
                snpRelatorio.MoveNext()
            Loop
            ' Only snpRelatorio is scanned for this row, so only it is rewound; snpCorrecao is
            ' still at its first record from the earlier rewind.
            If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()
            ' Deductions are printed as positive amounts; the "(-)" in the label is what marks
            ' them as subtracted.
            subXLSImprimeCelula("1.5.5-(-) Deduções da Receita do ITR", locLinhaXLS, 3, "E", locFonteXLS, 0)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            End If
            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3)
            End If
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
            ' A second border call on this last row of the pre-2017 block spans columns 1 to 9,
            ' wider than the per-row borders on columns 3 to 8.
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 8, -4138, 0, 0, 0, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            ' Leaves the shared accumulators at zero on exit, which the first pass of this method
            ' relies on the next time it runs.
            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0
        Else
            '-------------------
            '1.5.2-Multas, Juros de Mora, Dívida Ativa e Outros Encargos do ITR
            '-------------------

            'Varre o REC
            Do While Not snpRelatorio.EOF() And Not glbRelatorioCancelado
                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' For 2017 and 2018, fines, active debt and fines on active debt are merged into
                ' one row net of their deductions, the same netting used by 1.5.1 in these years.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_Multas) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_Divida) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_MultasDivida) Then

                    locVlPrevIni += (IIf(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) _
                                   - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value))

                    locVlPrevAtu += (IIf(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) _
                                   - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value))

                    locVlRealBim += (IIf(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) _
                                   - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value))

                    locVlRealAte += (IIf(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) _
                                   - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value))

                End If

                snpRelatorio.MoveNext()
            Loop

            If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

            ' Corrections for any of the three merged categories reduce this row's initial
            ' forecast.
            Do While Not snpCorrecao.EOF() And Not glbRelatorioCancelado
                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_Multas) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_Divida) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITR_MultasDivida) Then
                    locVlPrevIni -= (IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value))
                End If
                snpCorrecao.MoveNext()
            Loop

            ' Both recordsets are left at their first record, so a later scan of them starts from
            ' the top.
            If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

            subXLSImprimeCelula("1.5.2-Multas, Juros de Mora, Dívida Ativa e Outros Encargos do ITR", locLinhaXLS, 3, "E", locFonteXLS, 0)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS)
            End If
            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3)
            End If
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            ' Zeroing here keeps the same exit rule as the pre-2017 branch, so the accumulators
            ' are zero whichever branch ran.
            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0
        End If

        ' Clears the quadro marker set at the start; the early exit for years after 2018 returns
        ' before reaching this line.
        glfQuadro = 0
    End Sub

End Module
