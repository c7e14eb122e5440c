' Decides, at the start of each employee's payroll calculation, whether a terminated or
' contract-ending employee is calculated and how. It reads the current employee from
' sncFuncionario and the run context from module-level globals such as GlcTipoCalculo,
' GlcOpcaoCalculo, glcDataCalculo and the time-keeping period bounds. The single function first
' applies date rules, then looks up the termination row in HistoricoRescisao, left-joined to
' HISTORICO_RESCISAO_COMP for the calculation month. It copies that row's settings into shared
' glc*, Glf* and loc* variables that later calculation steps read. It returns 0 to continue and -1
' to stop; glcIgnoraCalculo, LocNaoCalcula and glcIgnoraRescisao tell the caller which kind of
' stop applies.
Imports GP.Calculo.modCalculo
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods


Partial Public Module modCALCULO

    ''' <summary>
    ''' Returns 0 when the employee should be calculated normally and -1 otherwise. The stops
    ''' differ: most set glcIgnoraCalculo and LocNaoCalcula, some set only glcIgnoraCalculo, and the
    ''' advance-on-termination paths at the Case 1, 2, 3 branch set only glcIgnoraRescisao. Callers
    ''' must check these flags, not just the return value. Every exit goes through
    ''' Fim_funTrataRescindidoProcessaInicioCalculo, and the ERRO labels are reached only by GoTo.
    ''' </summary>
    Public Function funTrataRescindidoProcessaInicioCalculo() As Short
        ' Becomes -1 when the current registration and contract are already in
        ' locMatriculasExcluiFolha.
        Dim locGlcDtCalcRescisaoOK As Short

        ' Only glcIgnoraRescisao is reset on entry; glcIgnoraCalculo and LocNaoCalcula are never
        ' cleared here, only set.
        glcIgnoraRescisao = 0
        funTrataRescindidoProcessaInicioCalculo = 0
        ' The termination block runs for a valid termination date, except in calculation type 10
        ' with option 1 or 2 when the termination month is later than the calculation month. The
        ' "yyyymm" strings are zero-padded and year-first, so text comparison gives month order.
        ' If the block is skipped, only the later checks from the advance section onward apply.
        If IsDate6(sncFuncionario.Item("dtRescisao").Value) And Not (GlcTipoCalculo = 10 And (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2) And Format6(sncFuncionario.Item("dtRescisao").Value, "yyyymm", 0, 0) > Format6(glcDataCalculo, "yyyymm", 0, 0)) Then
            If Not IsNull(sncFuncionario.Item("dtTransfDestino").Value) Then
                ' A transfer-destination date equal to the termination date means no termination
                ' is processed for this contract.
                If sncFuncionario.Item("dtRescisao").Value = sncFuncionario.Item("dtTransfDestino").Value Then
                    'se a renovaçao aconteceu no dia da data da rescisao
                    'não processar a rescisao
                    glcIgnoraCalculo = -1
                    LocNaoCalcula = -1
                    funTrataRescindidoProcessaInicioCalculo = -1
                    GoTo Fim_funTrataRescindidoProcessaInicioCalculo
                End If
            End If

            ' Picks the date used for termination calculation. Type 10 in the termination month
            ' uses dtRescisao itself; otherwise dtcalcrescisao is used when present, with
            ' dtRescisao as the fallback.
            If IsDate6(sncFuncionario.Item("dtcalcrescisao").Value) Then
                If GlcTipoCalculo = 10 And Format6(sncFuncionario.Item("dtRescisao").Value, "yyyy/mm", 0, 0) = Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                    glcDtCalcRescisao = sncFuncionario.Item("dtRescisao").Value
                Else
                    glcDtCalcRescisao = sncFuncionario.Item("dtcalcrescisao").Value
                End If
            Else
                glcDtCalcRescisao = sncFuncionario.Item("dtRescisao").Value
            End If

            ' When the reference period and the time-keeping period start on different days, the
            ' run is skipped for a non-type-10 calculation whose termination month is before the
            ' reference month, unless option 5 is used. For type 10 the run is skipped when the
            ' termination falls in the time-keeping start month but before the calculation month.
            If glcPeriodoDtRefDe <> glcPeriodoPontoDe And Not (GlcTipoCalculo = 10) Then
                If (Format6(glcDtCalcRescisao, "yyyy/mm", 0, 0) < Format6(glcPeriodoDtRefDe, "yyyy/mm", 0, 0) And Not (GlcOpcaoCalculo = 5)) Then
                    glcIgnoraCalculo = -1
                    LocNaoCalcula = -1
                    funTrataRescindidoProcessaInicioCalculo = -1
                    GoTo Fim_funTrataRescindidoProcessaInicioCalculo
                End If
            ElseIf glcPeriodoDtRefDe <> glcPeriodoPontoDe And GlcTipoCalculo = 10 And Format6(glcDtCalcRescisao, "yyyy/mm", 0, 0) = Format6(glcPeriodoPontoDe, "yyyy/mm", 0, 0) Then
                If Format6(glcDtCalcRescisao, "yyyy/mm", 0, 0) < Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                    glcIgnoraCalculo = -1
                    LocNaoCalcula = -1
                    funTrataRescindidoProcessaInicioCalculo = -1
                    GoTo Fim_funTrataRescindidoProcessaInicioCalculo
                End If
            End If

            ' A termination before the time-keeping period starts is not calculated here. This is
            ' a day-level comparison of year-first strings. Type 10 with option 2 is also skipped
            ' when the termination is in that start month.
            If Format6(glcDtCalcRescisao, "yyyy/mm/dd", 0, 0) < Format6(glcPeriodoPontoDe, "yyyy/mm/dd", 0, 0) Then
                glcIgnoraCalculo = -1
                LocNaoCalcula = -1
                funTrataRescindidoProcessaInicioCalculo = -1
                GoTo Fim_funTrataRescindidoProcessaInicioCalculo
            ElseIf Format6(glcDtCalcRescisao, "yyyy/mm", 0, 0) = Format6(glcPeriodoPontoDe, "yyyy/mm", 0, 0) And GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 Then
                glcIgnoraCalculo = -1
                LocNaoCalcula = -1
                funTrataRescindidoProcessaInicioCalculo = -1
                GoTo Fim_funTrataRescindidoProcessaInicioCalculo
            End If

            ' A termination after the period end is clamped to the period end only when it, the
            ' period end and the calculation date share one month. Otherwise, outside
            ' retroactive-without-month-record runs, the date is blanked. A blank date fails
            ' IsDate6 below, so the termination payment section is bypassed.
            If Format6(glcDtCalcRescisao, "yyyy/mm/dd", 0, 0) > Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) Then
                If Format6(glcDtCalcRescisao, "mm/yyyy", 0, 0) = Format6(glcPeriodoPontoAte, "mm/yyyy", 0, 0) And Format6(glcDataCalculo, "mm/yyyy", 0, 0) = Format6(glcPeriodoPontoAte, "mm/yyyy", 0, 0) Then
                    glcDtCalcRescisao = glcPeriodoPontoAte
                ElseIf Not glcCalculoRetroativoSemFichaMes Then
                    glcDtCalcRescisao = ""
                Else
                    glcIgnoraCalculo = -1
                    LocNaoCalcula = -1
                    funTrataRescindidoProcessaInicioCalculo = -1
                    GoTo Fim_funTrataRescindidoProcessaInicioCalculo
                End If
            End If
        End If
        ' This tests the global glcDtCalcRescisao, which is set only inside the block above.
        If IsDate6(glcDtCalcRescisao) Then
            ' The original dtRescisao is checked here, not the clamped date. It may lie past the
            ' period end only in the same-month case accepted in the block above.
            If Format6(sncFuncionario.Item("dtRescisao").Value, "yyyy/mm/dd", 0, 0) > Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) Then
                If Not (Format6(glcDtCalcRescisao, "mm/yyyy", 0, 0) = Format6(glcPeriodoPontoAte, "mm/yyyy", 0, 0) And Format6(glcDataCalculo, "mm/yyyy", 0, 0) = Format6(glcPeriodoPontoAte, "mm/yyyy", 0, 0)) Then
                    glcIgnoraCalculo = -1
                    LocNaoCalcula = -1
                    funTrataRescindidoProcessaInicioCalculo = -1
                    GoTo Fim_funTrataRescindidoProcessaInicioCalculo
                End If
            End If

            'Pagar Rescindido
            glcDtRescisao = sncFuncionario.Item("dtRescisao").Value
            ' A termination before the time-keeping period start moves a retroactive run back to
            ' day 01 of the termination month. It then rebuilds the schedule and calendar arrays
            ' and flags GlbRefazerMatrizEscala so they are rebuilt again later. For a
            ' termination-sheet run, DeletaCalculoMatricula is called for the monthly sheet
            ' instead.
            If Format6(glcDtRescisao, "yyyy/mm/dd", 0, 0) < Format6(glcPeriodoPontoDe, "yyyy/mm/dd", 0, 0) Then
                If GlcTipoCalculo = TipoCalculo.FolhaRetroativa Then
                    glcDataCalculo = "01/" & Format6(glcDtRescisao, "mm/yyyy", 0, 0)
                    'coloquei para ficar calculada a partir do inicio do mes
                    Calendario_A0_MatrizEscala(glcDataCalculo, sncFuncionario.Item("cdEscalaTrabalho").Value)
                    Calendario_A0_MatrizCalend()
                    GlbRefazerMatrizEscala = -1

                    ' Recomputes the period for the branch and work schedule, from
                    ' locGlcDataCalculo and the moved glcDataCalculo.
                    Call Calendario_B0_PeriodoDeAte(sncFuncionario.Item("cdFilial").Value, sncFuncionario.Item("cdEscalaTrabalho").Value, locGlcDataCalculo, glcDataCalculo)

                    ' DeletaCalculoMatricula is skipped when the installment parameter is set.
                    If GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger = 0 Then
                        Call DeletaCalculoMatricula(-1, sncFuncionario.Item("cdMatricula").Value, sncFuncionario.Item("Sqcontrato").Value, "01/" & Format6(glcDtCalcRescisao, "mm/yyyy", 0, 0), 1, 1, locPSimulado, False, False, 0, True, -1)
                    End If

                    Call BaseEncargosRetroativo()
                ElseIf GlcTipoCalculo = TipoCalculo.FolhaRescisao Then

                    Call DeletaCalculoMatricula(0, sncFuncionario.Item("cdMatricula").Value, sncFuncionario.Item("Sqcontrato").Value, glcDataCalculo, TipoCalculo.FolhaMensal, 1, False, False, False, 0, True, 0)

                End If
            End If

            ' With a fixed-term contract ending after the termination, the remaining days are
            ' counted inclusively and written into every quantity and value field of the
            ' vbc1132_DIASCONTRATOEXPIRADO sheet entry. For example, termination on the 10th and
            ' contract end on the 25th gives DateDiff 15 + 1 = 16 days, shown as "16 Dias".
            If IsDate6(sncFuncionario.Item("dtFimContrato").Value) Then
                If Format6(sncFuncionario.Item("dtFimContrato").Value, "yyyy/mm/dd", 0, 0) > Format6(glcDtRescisao, "yyyy/mm/dd", 0, 0) Then
                    Dim locDifDia As Short
                    locDifDia = CShort(DateDiff6("d", glcDtRescisao, sncFuncionario.Item("dtFimContrato").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                    arrayVerbaFicha(arrayVerbaApontador(vbc1132_DIASCONTRATOEXPIRADO).Apontador).qtIntegral = locDifDia
                    arrayVerbaFicha(arrayVerbaApontador(vbc1132_DIASCONTRATOEXPIRADO).Apontador).QtMensal = locDifDia
                    arrayVerbaFicha(arrayVerbaApontador(vbc1132_DIASCONTRATOEXPIRADO).Apontador).vlIntegral = locDifDia
                    arrayVerbaFicha(arrayVerbaApontador(vbc1132_DIASCONTRATOEXPIRADO).Apontador).vlMensal = locDifDia
                    arrayVerbaFicha(arrayVerbaApontador(vbc1132_DIASCONTRATOEXPIRADO).Apontador).vlComplemento.Value = CStr(locDifDia) & " Dias"
                    arrayVerbaFicha(arrayVerbaApontador(vbc1132_DIASCONTRATOEXPIRADO).Apontador).vlAuxiliar = locDifDia
                    ' Marks the entry to be saved on the sheet with movement flag "I".
                    arrayVerbaFicha(arrayVerbaApontador(vbc1132_DIASCONTRATOEXPIRADO).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(vbc1132_DIASCONTRATOEXPIRADO).Apontador).InHabilitadoMovto.Value = "I"
                End If

            End If
            ' Finds the termination row for this exact termination date. The join adds payment
            ' date, payment flag and calculation option from the companion table for the
            ' calculation month and year; without a companion row those columns come back null.
            glbSQL = "Select HistoricoRescisao.* "
            glbSQL = glbSQL & ", DT_PAGAMENTO, FL_PAGTO_MOVIMENTACAO_V3, IN_OPCAO_CALCULO, "
            glbSQL = glbSQL & " CASE WHEN Historicorescisao.DtPagtoRescisao IS NOT NULL THEN Historicorescisao.DtPagtoRescisao ELSE HISTORICORESCISAO.DtRescisao END AS dtPagamentoRescisao "
            glbSQL = glbSQL & " From HistoricoRescisao "
            glbSQL = glbSQL & " left join HISTORICO_RESCISAO_COMP "
            glbSQL = glbSQL & " ON HISTORICO_RESCISAO_COMP.CD_MATRICULA = HISTORICORESCISAO.cdMatricula "
            glbSQL = glbSQL & " and HISTORICO_RESCISAO_COMP.SQ_CONTRATO = HISTORICORESCISAO.sqContrato"
            glbSQL = glbSQL & " and HISTORICO_RESCISAO_COMP.NR_MES_COMPETENCIA =" & Month(glcDataCalculo)
            glbSQL = glbSQL & " and HISTORICO_RESCISAO_COMP.NR_ANO_COMPETENCIA =" & Year(glcDataCalculo)


            glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario.Item("cdMatricula").Value & " and sqContrato = " & sncFuncionario.Item("Sqcontrato").Value & ")"
            ' The date is written as mm/dd/yyyy between # signs, the date-literal form of the SQL
            ' dialect in use.
            glbSQL = glbSQL & " and dtRescisao = #" & Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "#"
            ' A failed query ends the run through the ERRO1 label with -1 and glcIgnoraCalculo
            ' set.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpRescisao) Then
                'não achou o registro: nem 2 x no mesmo dia
                GoTo funTrataRescindidoProcessaInicioCalculoERRO1
            End If
            ' No row for this date leads to a search for termination rows on other dates. This
            ' query uses COALESCE so the joined columns are never null.
            If snpRescisao.EOF Then
                'procurar outro registro de rescisão
                glbSQL = "Select HistoricoRescisao.* "
                glbSQL = glbSQL & ", COALESCE(DT_PAGAMENTO,'') AS DT_PAGAMENTO, COALESCE(FL_PAGTO_MOVIMENTACAO_V3, 0) AS FL_PAGTO_MOVIMENTACAO_V3, COALESCE(IN_OPCAO_CALCULO,0) AS IN_OPCAO_CALCULO, "
                glbSQL = glbSQL & " CASE WHEN Historicorescisao.DtPagtoRescisao IS NOT NULL THEN Historicorescisao.DtPagtoRescisao ELSE HISTORICORESCISAO.DtRescisao END AS dtPagamentoRescisao "
                glbSQL = glbSQL & " From HistoricoRescisao "
                glbSQL = glbSQL & " left join HISTORICO_RESCISAO_COMP "
                glbSQL = glbSQL & " ON HISTORICO_RESCISAO_COMP.CD_MATRICULA = HISTORICORESCISAO.cdMatricula "
                glbSQL = glbSQL & " and HISTORICO_RESCISAO_COMP.SQ_CONTRATO = HISTORICORESCISAO.sqContrato"
                glbSQL = glbSQL & " and HISTORICO_RESCISAO_COMP.NR_MES_COMPETENCIA =" & Month(glcDataCalculo)
                glbSQL = glbSQL & " and HISTORICO_RESCISAO_COMP.NR_ANO_COMPETENCIA =" & Year(glcDataCalculo)

                glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario.Item("cdMatricula").Value & " and sqContrato = " & sncFuncionario.Item("Sqcontrato").Value & ")"
                glbSQL = glbSQL & " and dtRescisao <> #" & Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpRescisao) Then
                    'não achou o registro: nem 2 x no mesmo dia
                    GoTo funTrataRescindidoProcessaInicioCalculoERRO1
                End If
                ' Another termination row is normally an error (ERRO2) outside a termination-sheet
                ' run. The exception is an advance-on-termination run whose other row has a
                ' payment date in the calculation month and a positive option; that run goes on to
                ' the OK label using the other row.
                If Not snpRescisao.EOF And Not (GlcTipoCalculo = TipoCalculo.FolhaRescisao) Then
                    If GlcTipoCalculo = TipoCalculo.FolhaAdiantamentoRescisao And IsDate6(snpRescisao.Item("Dt_pagamento").Value) And Format6(snpRescisao.Item("Dt_pagamento").Value, "YYYYMM", 0, 0) = Format6(glcDataCalculo, "YYYYMM", 0, 0) And Val(snpRescisao.Item("IN_OPCAO_CALCULO").Value) > 0 Then
                        'o calculo de Adiant de Rescisão retornou o D03 para o mês de outra rescisão, e a nova rescisao caiu em cima do mês de uma rescisao resultando em erro.
                        GoTo funTrataRescindidoProcessaInicioCalculoOK
                    Else
                        'ja teve rescisao anterior no mes
                        GoTo funTrataRescindidoProcessaInicioCalculoERRO2
                    End If
                End If

                ' No matching row: the employee is treated as terminated without a record. The
                ' message is written only when dtFimMovtoSupl is not a date.
                If Not IsDate6(sncFuncionario.Item("dtFimMovtoSupl").Value) Then
                    FilePrintLine6(1, Str6(sncFuncionario.Item("cdMatricula").Value) & "/" & Str6(sncFuncionario.Item("Sqcontrato").Value) & " Funcionário Desligado por Transferência ou Demitido Sem Registro Rescisão")
                End If
                glcDtTermoRescisao = sncFuncionario.Item("dtRescisao").Value
                ' When the termination day is not paid, the salary balance runs to the day before
                ' the termination, but never before admission. A termination on the admission day
                ' keeps the admission date.
                If sncFuncionario.Item("inPagaDiaDesligamento").Value = "N" Then
                    If Format6(sncFuncionario.Item("dtRescisao").Value, "yyyy/mm/dd", 0, 0) <= Format6(sncFuncionario.Item("dtAdmissao").Value, "yyyy/mm/dd", 0, 0) Then
                        glcDtSaldoSalario = sncFuncionario.Item("dtAdmissao").Value
                    Else
                        glcDtSaldoSalario = DateAdd6("d", -1, sncFuncionario.Item("dtRescisao").Value)
                    End If
                Else
                    glcDtSaldoSalario = sncFuncionario.Item("dtRescisao").Value
                End If
                ' Defaults used when there is no termination record: glcRegistroResc = 0, paid
                ' with payroll, notice type "N", salary balance paid, GRFC not collected. The code
                ' then jumps past the record-reading section to the Close.
                glcRegistroResc = 0
                locRescInPagtoJuntoFolha = "S"
                locTpAvisoPrevio = "N"
                GlfinRecolheuINSSEmpresa13 = 0

                locInSaldoSalario = "S"
                locInSaldoSalarioAnalitico = "S"
                locInRecolheGRFC = "N"

                GoTo funTrataRescindidoProcessaInicioCalculoFimProc
            End If
' Reached with a row from either query; that row supplies all settings copied below.
funTrataRescindidoProcessaInicioCalculoOK:
            ' With a companion payment date, IN_OPCAO_CALCULO selects the handling. Option 0 stops
            ' an advance-on-termination run with a log line. Options 1 to 3 stop such a run with
            ' only glcIgnoraRescisao set when the dtPagamentoRescisao month differs from the
            ' calculation month. Option 4 and other values fall through.
            If IsDate6(snpRescisao.Item("Dt_pagamento").Value) Then
                Select Case TrataNulo(snpRescisao.Item("IN_OPCAO_CALCULO").Value, "V")
                    Case 0
                        'Pagamento de Rescisão
                        If GlcTipoCalculo = TipoCalculo.FolhaAdiantamentoRescisao Then
                            FilePrintLine6(1, Str6(sncFuncionario.Item("cdMatricula").Value) & "/" & Str6(sncFuncionario.Item("Sqcontrato").Value) & " Recalcular a Rescisão Complementar para preservar a opção utilizada")
                            glcIgnoraCalculo = -1
                            funTrataRescindidoProcessaInicioCalculo = -1
                            GoTo Fim_funTrataRescindidoProcessaInicioCalculo
                        End If
                    Case 1, 2, 3
                        'Adiantamento
                        If (Not (Month(snpRescisao.Item("dtPagamentoRescisao").Value) = Month(glcDataCalculo) And Year(snpRescisao.Item("dtPagamentoRescisao").Value) = Year(glcDataCalculo))) And GlcTipoCalculo = TipoCalculo.FolhaAdiantamentoRescisao Then
                            'em outras palavras, adiant de rescisao antes estava utolizando a data de pagtorescisaosemfolha na base de historicorescisao agora ele esta utilizando o HIST_RESC_COMP
                            'porem a ponta comeca calculando todas as rescisoes do mes da data de pagamento da rescisao
                            'No caso estava calculando a rescisao do mes de fevereiro que pagou em Fevereiro e esta aqui tentando calcular o encargo da rescisao de Janeiro que pagou em janeiro
                            'mais nao deveria, pois, o mes de calculo é fevereiro, mais o D03 mesmo assim estava vindo para Janeiro e fazendo tratamento de outro mes nao calculado no mes.
                            'para resolver isto apenas não permiti que isso ocorra
                            '27/10/2006
                            'SE O ADIANT RETORNOU EM OUTRO MES O TERMO DESTE OUTRO MES JÁ SE ENCARREGA DE RECALCULAR ESTE CALCULO NO PRÓXIMO MES
                            'permitir processar apenas desenquadramento de adiant de rescisao de outros meses (apenas descontar adiant normalmente)

                            glcIgnoraRescisao = -1

                            funTrataRescindidoProcessaInicioCalculo = -1
                            GoTo Fim_funTrataRescindidoProcessaInicioCalculo
                        End If
                        ' Same month as Dt_pagamento in an advance-on-termination run: returns -1
                        ' with glcIgnoraRescisao set, not glcIgnoraCalculo.
                        If (Month(snpRescisao.Item("Dt_pagamento").Value) = Month(glcDataCalculo) And Year(snpRescisao.Item("Dt_pagamento").Value) = Year(glcDataCalculo)) And GlcTipoCalculo = TipoCalculo.FolhaAdiantamentoRescisao Then
                            'somente pagar o adiant de rescisao no mes em que a rescisao pagou se esta pagando e está no mes
                            funTrataRescindidoProcessaInicioCalculo = -1
                            glcIgnoraRescisao = -1
                            GoTo Fim_funTrataRescindidoProcessaInicioCalculo
                        End If
                    Case 4
                End Select
                ' When a payment date exists it becomes the termination-term date, and the
                ' movement payment flag is kept. Otherwise dtTermoRescisao from the row is used.
                glcDtTermoRescisao = snpRescisao.Item("Dt_pagamento").Value
                locFL_PAGTO_MOVIMENTACAO_V3 = snpRescisao.Item("FL_PAGTO_MOVIMENTACAO_V3").Value
            Else
                glcDtTermoRescisao = snpRescisao.Item("dtTermoRescisao").Value
            End If

            glcDtSaldoSalario = snpRescisao.Item("dtSaldoSalario").Value

            ' When the day is not paid and the stored balance date equals the termination date,
            ' the balance date is moved back one day, but never before admission. This mirrors the
            ' no-record rule above.
            If snpRescisao.Item("inPagaDiaDesligamento").Value = "N" Then
                If Format6(snpRescisao.Item("dtRescisao").Value, "yyyy/mm/dd", 0, 0) = Format6(snpRescisao.Item("dtSaldoSalario").Value, "yyyy/mm/dd", 0, 0) Then
                    If Format6(snpRescisao.Item("dtSaldoSalario").Value, "yyyy/mm/dd", 0, 0) <= Format6(sncFuncionario.Item("dtAdmissao").Value, "yyyy/mm/dd", 0, 0) Then
                        glcDtSaldoSalario = sncFuncionario.Item("dtAdmissao").Value
                    Else
                        glcDtSaldoSalario = DateAdd6("d", -1, snpRescisao.Item("dtSaldoSalario").Value)
                    End If
                End If
            End If
            ' -1 marks that a termination record was found; the advance section and the
            ' retroactive check below read this flag.
            glcRegistroResc = -1
            locRescInPagtoJuntoFolha = snpRescisao.Item("inPagtoJuntoFolha").Value
            locTpAvisoPrevio = snpRescisao.Item("tpAvisoPrevio").Value
            GlfinRecolheuINSSEmpresa13 = snpRescisao.Item("inRecolheuINSSEmpresa13").Value
            locInSaldoSalario = snpRescisao.Item("InSaldoSalario").Value
            ' Notice type "T" always forces the analytic salary balance off, whatever the record
            ' says.
            If locTpAvisoPrevio = "T" Then    'Acidente de trabalho
                locInSaldoSalarioAnalitico = "N"
            Else
                locInSaldoSalarioAnalitico = snpRescisao.Item("InSaldoSalarioAnalitico").Value
            End If
            locInRecolheGRFC = snpRescisao.Item("InRecolheGRFP").Value

' Both the no-record path and the record path close the recordset here.
funTrataRescindidoProcessaInicioCalculoFimProc:
            snpRescisao.Close()
        End If
        If GlcTipoCalculo = TipoCalculo.FolhaAdiantamentoRescisao Then
            If IsDate6(glcDtRescisao) And glcRegistroResc = -1 Then
                ' For terminations not paid with payroll when the installation setting is on, each
                ' contract is looked up in locMatriculasExcluiFolha. The scan starts at index 1.
                If Not (locRescInPagtoJuntoFolha = "S") And modComum.snpInstalacaoGeral("inNaoTransitaRescFolha").Value Then
                    locGlcDtCalcRescisaoOK = 0
                    For x = 1 To UBound6(locMatriculasExcluiFolha, 1)
                        If sncFuncionario.Item("cdMatricula").Value = locMatriculasExcluiFolha(x).cdMatricula And sncFuncionario.Item("Sqcontrato").Value = locMatriculasExcluiFolha(x).Sqcontrato Then
                            locGlcDtCalcRescisaoOK = -1
                        End If
                    Next
                    If locGlcDtCalcRescisaoOK = 0 Then    'não existe na lista
                        ' Not yet listed: a multi-contract employee with TpInss "C" or "T" is
                        ' appended, growing the array by one, and the calculation goes on. Any
                        ' other employee is skipped.
                        If sncFuncionario.Item("TemMultiContrato").Value > 0 And (sncFuncionario.Item("TpInss").Value = "C" Or sncFuncionario.Item("TpInss").Value = "T") Then
                            ReDim Preserve locMatriculasExcluiFolha(UBound6(locMatriculasExcluiFolha, 1) + 1)
                            locMatriculasExcluiFolha(UBound6(locMatriculasExcluiFolha, 1)).cdMatricula = sncFuncionario.Item("cdMatricula").Value
                            locMatriculasExcluiFolha(UBound6(locMatriculasExcluiFolha, 1)).Sqcontrato = sncFuncionario.Item("Sqcontrato").Value
                        Else
                            glcIgnoraCalculo = -1
                            LocNaoCalcula = -1
                            funTrataRescindidoProcessaInicioCalculo = -1
                            GoTo Fim_funTrataRescindidoProcessaInicioCalculo
                        End If
                    End If
                End If

                ' If the term month differs from the termination month, BuscaValorFicha must find
                ' a positive value with argument 2 for the calculation's month. If the months are
                ' equal, it must find one with argument 1 and item 1017. Without that value the
                ' run is logged and stopped with glcIgnoraCalculo only.
                If Format6(glcDtTermoRescisao, "yyyy/mm", 0, 0) <> Format6(glcDtRescisao, "yyyy/mm", 0, 0) Then
                    If BuscaValorFicha("B", "VI", sncFuncionario.Item("cdMatricula").Value, sncFuncionario.Item("Sqcontrato").Value, "01/" & Format6(glcDtCalcRescisao, "mm/yyyy", 0, 0), 2, 1, 0, " ") <= 0 Then
                        FilePrintLine6(1, Str6(sncFuncionario.Item("cdMatricula").Value) & "/" & Str6(sncFuncionario.Item("Sqcontrato").Value) & " Falta Cálculo de Rescisão Complementar")
                        glcIgnoraCalculo = -1
                        funTrataRescindidoProcessaInicioCalculo = -1
                        GoTo Fim_funTrataRescindidoProcessaInicioCalculo
                    End If
                ElseIf BuscaValorFicha("B", "VI", sncFuncionario.Item("cdMatricula").Value, sncFuncionario.Item("Sqcontrato").Value, "01/" & Format6(glcDtCalcRescisao, "mm/yyyy", 0, 0), 1, 1, 1017, " ") <= 0 Then
                    FilePrintLine6(1, Str6(sncFuncionario.Item("cdMatricula").Value) & "/" & Str6(sncFuncionario.Item("Sqcontrato").Value) & " Falta Cálculo Registro de Rescisão")
                    glcIgnoraCalculo = -1
                    funTrataRescindidoProcessaInicioCalculo = -1
                    GoTo Fim_funTrataRescindidoProcessaInicioCalculo
                End If
            End If
        End If

        ' A contract end on or before the calculation month without any termination date is only
        ' logged; the calculation still goes on.
        If IsDate6(sncFuncionario.Item("dtFimContrato").Value) Then
            If Format6(sncFuncionario.Item("dtFimContrato").Value, "yyyy/mm", 0, 0) <= Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                If Not IsDate6(sncFuncionario.Item("dtRescisao").Value) Then
                    FilePrintLine6(1, "Funcionário:" & sncFuncionario.Item("cdMatricula").Value & "/" & sncFuncionario.Item("Sqcontrato").Value & " Data Fim Contrato com Término no Mês Cálculo Sem Rescisão")
                End If
            End If

        End If

        ' Retroactive window: the time-keeping period ends before the reference period begins, and
        ' the installment parameter condition holds.
        If Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) And Not GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger Then
            'só permite efetuar o calculo de rescisão retroativa se ja não tiver ocorrido o calculo final da rescisao
            'na rescisão e não tiver sido a propria rescisao retroativa
            'na folah mensal so abrir o calc fim de rescisao se esta for a propria
            If IsDate6(sncFuncionario.Item("dtRescisao").Value) And glcRegistroResc = -1 Or locPSimulado Then
                glcIgnoraCalculo = -1
                LocNaoCalcula = -1
                funTrataRescindidoProcessaInicioCalculo = -1
                GoTo Fim_funTrataRescindidoProcessaInicioCalculo
            End If

            ' An existing positive value for item 2200, checked with arguments 9 and then 10 for
            ' the calculation month, blocks the retroactive sheet with a log line.
            If BuscaValorFicha("B", "VM", sncFuncionario.Item("cdMatricula").Value, sncFuncionario.Item("Sqcontrato").Value, glcDataCalculo, 9, 1, 2200, " ") > 0 Then
                FilePrintLine6(1, Str6(sncFuncionario.Item("cdMatricula").Value) & "/" & Str6(sncFuncionario.Item("Sqcontrato").Value) & " Funcionario já possui Folha com Salário no Mês da Folha Retroativa")
                glcIgnoraCalculo = -1
                funTrataRescindidoProcessaInicioCalculo = -1
                GoTo Fim_funTrataRescindidoProcessaInicioCalculo
            End If

            If BuscaValorFicha("B", "VM", sncFuncionario.Item("cdMatricula").Value, sncFuncionario.Item("Sqcontrato").Value, glcDataCalculo, 10, 0, 2200, " ") > 0 Then
                FilePrintLine6(1, Str6(sncFuncionario.Item("cdMatricula").Value) & "/" & Str6(sncFuncionario.Item("Sqcontrato").Value) & " Funcionario já possui Folha Complementar no Mês da Folha Retroativa")
                glcIgnoraCalculo = -1
                funTrataRescindidoProcessaInicioCalculo = -1
                GoTo Fim_funTrataRescindidoProcessaInicioCalculo
            End If

            ' DeletaCalculoMatricula is called with type 9 and glcSqHabilitacao only when the
            ' installment parameter is 0. The retroactive encargo base and complementar setup
            ' always run.
            If GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger = 0 Then
                Call DeletaCalculoMatricula(-1, sncFuncionario.Item("cdMatricula").Value, sncFuncionario.Item("Sqcontrato").Value, glcDataCalculo, 9, glcSqHabilitacao, locPSimulado, False, False, 0, True, 0)
            End If
            Call BaseEncargosRetroativo()

            Call HabilitaCalculoComplementar(False, False)
            locDtPagtoFolha = ""
            ' HabilitaCalculoComplementar and the calls before it may leave glcIgnoraCalculo
            ' nonzero; in that case -1 is returned.
            If glcIgnoraCalculo <> 0 Then
                funTrataRescindidoProcessaInicioCalculo = -1
            End If
        End If


Fim_funTrataRescindidoProcessaInicioCalculo:
        Exit Function

' ERRO1 handles a failed query and ERRO2 a conflicting earlier termination; both set
' glcIgnoraCalculo and return -1.
funTrataRescindidoProcessaInicioCalculoERRO1:
        glcIgnoraCalculo = -1
        funTrataRescindidoProcessaInicioCalculo = -1
        GoTo Fim_funTrataRescindidoProcessaInicioCalculo

funTrataRescindidoProcessaInicioCalculoERRO2:
        glcIgnoraCalculo = -1
        funTrataRescindidoProcessaInicioCalculo = -1
        GoTo Fim_funTrataRescindidoProcessaInicioCalculo
    End Function

End Module
