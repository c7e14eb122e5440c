Imports System.Math
Imports GP.Calculo
Imports GP.Dominio
Imports GP.Extensoes
Imports GP.Dominio.DataModels
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Partial Public Module modCALCULO

    Public Sub ProcessaFuncionario(ByVal dadosSelecaoFuncionario As Seleciona,
                                   Optional ByVal ehCalculoRetroativo As Boolean = False,
                                   Optional ByVal usarFaixasSalariaisParametrizadas As Boolean = False,
                                   Optional ByVal faixasSalariais As List(Of ParametrizacaoFaixasVerbasFuncionario) = Nothing,
                                   Optional ByVal verbasSalarioCalcular As List(Of ParametrizacaoVerbasSalario) = Nothing)

        ' The verba flags are cleared first so that only the mapping rows read below enable verbas
        ' for this employee.
        LimpaArrayVerbaFichaVinculo()
        ' Copia as Verbas Habilitadas Comum e Exceção para o Funcionário
        CarregaBaseEncargos()

        'INÍCIO NOVO CÓDIGO
        If locUtilizaTabelasRetroativas Then
            ' History variant: it returns the employee's own mapping rows for the month and year
            ' of glcDataCalculo, plus the link-0 default rows for that month whose origin verba
            ' the employee has not overridden in the same month. Because AND binds tighter than
            ' OR, the first three conditions group together. Example: if link 45 and link 0 both
            ' map origin 2200, only the link 45 row comes back.
            glbSQL = "SELECT * FROM VinculoEmpregaticioVerba_Historico"
            glbSQL = glbSQL & " WHERE (cdVinculoEmpregaticio=" & sncFuncionario("cdVinculoEmpresa").Value & ")"
            glbSQL = glbSQL & "   and nrMes =" & Month(CDate(glcDataCalculo))
            glbSQL = glbSQL & "   and nrAno =" & Year(CDate(glcDataCalculo))
            glbSQL = glbSQL & "    or (cdVinculoEmpregaticio= 0 "
            glbSQL = glbSQL & "   and nrMes =" & Month(CDate(glcDataCalculo))
            glbSQL = glbSQL & "   and nrAno =" & Year(CDate(glcDataCalculo))
            glbSQL = glbSQL & " and cdVerbaOrigem not in "
            glbSQL = glbSQL & "       (SELECT cdVerbaOrigem FROM VinculoEmpregaticioVerba_Historico"
            glbSQL = glbSQL & "         Where cdVinculoEmpregaticio= " & sncFuncionario("cdVinculoEmpresa").Value
            glbSQL = glbSQL & "           and nrMes =" & Month(CDate(glcDataCalculo))
            glbSQL = glbSQL & "           and nrAno =" & Year(CDate(glcDataCalculo))
            glbSQL = glbSQL & "))"
        Else
            ' Current-table variant of the same rule: the employee's link rows, plus the link-0
            ' defaults for origin verbas the employee does not map itself. No month filter applies
            ' here.
            glbSQL = "SELECT * FROM VinculoEmpregaticioVerba"
            glbSQL = glbSQL & " WHERE (cdVinculoEmpregaticio=" & sncFuncionario("cdVinculoEmpresa").Value & ")"
            glbSQL = glbSQL & "    or (cdVinculoEmpregaticio= 0 and cdVerbaOrigem not in "
            glbSQL = glbSQL & "       (SELECT cdVerbaOrigem FROM VinculoEmpregaticioVerba"
            glbSQL = glbSQL & "         Where cdVinculoEmpregaticio= " & sncFuncionario("cdVinculoEmpresa").Value & "))"
        End If

        'FIM NOVO CÓDIGO

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
            ' A failed query ends the employee here, after the verba table has already been
            ' cleared.
            Exit Sub
        End If

        ' Each row maps an origin verba to a destination verba. A destination of 0 means the
        ' origin has no destination.
        Do While snpWork.EOF = False

            ' Rows with origin 1302 are skipped completely, so neither their origin entry nor
            ' their destination entry is touched.
            If snpWork("cdverbaOrigem").Value = 1302 Then
                snpWork.MoveNext()
                Continue Do
            End If

            ' The codes are held in module-level variables, so the values from the last row stay
            ' visible after the loop.
            locVerbaDestino = snpWork("cdverbaDestino").Value
            locVerbaOrigem = snpWork("cdverbaOrigem").Value

            ' Atribuido para atender o desconto de adto de salário com salário fixo
            If locVerbaOrigem = 2200 And sncFuncionario("cdVerbaSalario").Value > 0 Then
                ' When the employee has a fixed salary verba (cdVerbaSalario > 0), origin 2200
                ' posts to that verba instead of its mapped destination. Example: cdVerbaSalario
                ' 1005 makes 1005 the destination.
                locVerbaDestino = sncFuncionario("cdVerbaSalario").Value
            End If

            If locVerbaDestino > 0 Then
                ' The destination is enabled for processing and movement, is not written to the
                ' ficha itself, and records which origin feeds it.
                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inHabilitadoProcesso.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inGravaFicha.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).cdverbaOrigem = locVerbaOrigem
            End If

            ' The destination of origin 1051 is kept aside in loccdVerbaDestino51 for later use by
            ' other routines.
            If locVerbaOrigem = 1051 Then loccdVerbaDestino51 = locVerbaDestino

            ' The origin entry always records its destination, even when that destination is 0. If
            ' the same origin appears again, the last row read wins.
            arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).cdverbaDestino = locVerbaDestino

            If locVerbaOrigem = 1016 Or locVerbaOrigem = 1167 Then
                ' Origins 1016 and 1167 are enabled themselves, not just their destinations.
                arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value = "S"
            End If

            ' This only changes the local locVerbaOrigem. The array entries for this row were
            ' already written above.
            If locVerbaDestino = 0 Then
                If locVerbaOrigem = 1315 Then
                    locVerbaOrigem = 1 'Horas Banco Anterior "Trabalhadas"
                End If

                If locVerbaOrigem = 1316 Then
                    locVerbaOrigem = 1 'Horas Banco Anterior "Faltas"
                End If

            End If

            snpWork.MoveNext()
        Loop
        ' snpWork is closed here because the same recordset variable is reused by the queries
        ' below.
        snpWork.Close()

        ' Copia as Verbas Habilitadas Comum e Exceção para o Funcionário
        ' Da tela dos Analiticos

        If sncFuncionario("TemAdtoFeriasAnalitico").Value Then

            'INÍCIO NOVO CÓDIGO
            If locUtilizaTabelasRetroativas Then
                ' Analytic (custom) mappings for the employee's personalization code
                ' inSituacaoAnalitico. Here the employee's own rows are filtered only by link and
                ' personalization, while month and year restrict the link-0 defaults and the
                ' exclusion list.
                glbSQL = "SELECT * FROM VinculoEmpregaticioVerbaCustom_Historico"
                glbSQL = glbSQL & " WHERE (cdVinculoEmpregaticio=" & sncFuncionario("cdVinculoEmpresa").Value
                glbSQL = glbSQL & "   and cdPersonalizacao =" & sncFuncionario("inSituacaoAnalitico").Value & ")"
                glbSQL = glbSQL & "    or (cdVinculoEmpregaticio= 0 "
                glbSQL = glbSQL & "   and cdPersonalizacao =" & sncFuncionario("inSituacaoAnalitico").Value
                glbSQL = glbSQL & "   and nrMes =" & Month(CDate(glcDataCalculo))
                glbSQL = glbSQL & "   and nrAno =" & Year(CDate(glcDataCalculo))
                glbSQL = glbSQL & " and cdVerbaOrigem not in "
                glbSQL = glbSQL & "       (SELECT cdVerbaOrigem FROM VinculoEmpregaticioVerbaCustom"
                glbSQL = glbSQL & "         Where cdVinculoEmpregaticio= " & sncFuncionario("cdVinculoEmpresa").Value
                glbSQL = glbSQL & "           and cdPersonalizacao =" & sncFuncionario("inSituacaoAnalitico").Value
                glbSQL = glbSQL & "   and nrMes =" & Month(CDate(glcDataCalculo))
                glbSQL = glbSQL & "   and nrAno =" & Year(CDate(glcDataCalculo))
                glbSQL = glbSQL & "))"
            Else
                ' Same selection without any month filter: the employee's own custom rows, plus
                ' the link-0 defaults for origins the employee does not override under the same
                ' personalization.
                glbSQL = "SELECT * FROM VinculoEmpregaticioVerbaCustom"
                glbSQL = glbSQL & " WHERE (cdVinculoEmpregaticio=" & sncFuncionario("cdVinculoEmpresa").Value
                glbSQL = glbSQL & "   and cdPersonalizacao =" & sncFuncionario("inSituacaoAnalitico").Value & ")"
                glbSQL = glbSQL & "    or (cdVinculoEmpregaticio= 0 "
                glbSQL = glbSQL & "   and cdPersonalizacao =" & sncFuncionario("inSituacaoAnalitico").Value
                glbSQL = glbSQL & " and cdVerbaOrigem not in "
                glbSQL = glbSQL & "       (SELECT cdVerbaOrigem FROM VinculoEmpregaticioVerbaCustom"
                glbSQL = glbSQL & "         Where cdVinculoEmpregaticio= " & sncFuncionario("cdVinculoEmpresa").Value
                glbSQL = glbSQL & "           and cdPersonalizacao =" & sncFuncionario("inSituacaoAnalitico").Value & "))"
            End If
            'FIM NOVO CÓDIGO

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            ' LocNaoCalcula is set to -1 to stop the whole employee after the loop.
            LocNaoCalcula = 0
            Do While snpWork.EOF = False

                ' Every analytic row needs both a destination and a net-paid destination. The
                ' first row missing either one logs a message to file 1 and stops the calculation
                ' for this employee.
                If snpWork("cdverbaDestino").Value = 0 Or snpWork("cdVerbaDestinoLiqPago").Value = 0 Then
                    FilePrintLine6(1, "Falta Informar Verbas Destino Vínculo para Adto de Férias Verbas Analíticas")
                    LocNaoCalcula = -1
                    Exit Do
                End If

                locVerbaDestino = snpWork("cdverbaDestino").Value
                locVerbaOrigem = snpWork("cdverbaOrigem").Value


                If locVerbaDestino > 0 Then
                    ' For calculation type 3, the destination is enabled and both destinations are
                    ' stored on the origin in inOpcoesVerba(5) and inOpcoesVerba(6). The
                    ' origin/destination back-links are not set in this case.
                    If GlcTipoCalculo = 3 Then
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inHabilitadoProcesso.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inGravaFicha.Value = "N"
                        ' No Periodo de 05 a 20 ela é a parcela positiva e as demais positivas e negativas com a destino da folha
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inOpcoesVerba(5) = locVerbaDestino
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inOpcoesVerba(6) = snpWork("cdVerbaDestinoLiqPago").Value
                    Else
                        ' Type 9 also sets the cdverbaOrigem/cdverbaDestino links in both
                        ' directions. For any other calculation type, the analytic rows change
                        ' nothing.
                        If GlcTipoCalculo = 9 Then
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inHabilitadoProcesso.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inGravaFicha.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).cdverbaOrigem = locVerbaOrigem
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inOpcoesVerba(5) = snpWork("cdverbaDestino").Value
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inOpcoesVerba(6) = snpWork("cdVerbaDestinoLiqPago").Value
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).cdverbaDestino = locVerbaDestino
                        End If
                    End If
                End If
                snpWork.MoveNext()
            Loop

            ' A missing analytic destination found above skips the rest of the calculation for
            ' this employee.
            If LocNaoCalcula = -1 Then
                Exit Sub
            End If

        End If

        ' carrega as verbas habilitadas para os casos de adto de férias em dobro sem inssFolhaMensal
        subCarregaVinculoEmpregaticioVerbaFeriasDobro()

        'Calcula a média para todas as verbas de média pela classificação da média
        If sncFuncionario("TemDecimo").Value > 0 Or
                sncFuncionario("TemFerias").Value > 0 Or
                sncFuncionario("TemMovAfast").Value > 0 Or
                IsDate6(sncFuncionario("dtcalcrescisao").Value) Or
                sncFuncionario("TemMov14s").Value > 0 Then
            ' The average ficha is built only when the employee has 13th-salary, vacation, leave
            ' or 14th movements, or a termination calculation date.
            subGeraFichaMedia()
        End If

        ' ReDim without Preserve empties arrayDataTipoMedia but keeps its upper bound. Example: a
        ' bound of 12 gives a fresh, defaulted array 0..12.
        glbParametro = UBound6(arrayDataTipoMedia, 1)
        ReDim arrayDataTipoMedia(glbParametro)

        locIndexMovtoCedencia = 0

        ' With a cedence movement open, the "_3" counters of every calendar entry from index 1 up
        ' are zeroed before the calendar is rebuilt.
        If locinMovtoCedenciaAberto Then
            For x = 1 To UBound6(MatrizInstalacaoCalendario, 1)
                MatrizInstalacaoCalendario(x).nrDias_3 = 0
                MatrizInstalacaoCalendario(x).qtUnicoHorasDia_3 = 0
                MatrizInstalacaoCalendario(x).qtUnicoHorasExced_3 = 0
                MatrizInstalacaoCalendario(x).qtUnicoHorasNot_3 = 0
                MatrizInstalacaoCalendario(x).qtUnicoHorasNotExced_3 = 0
            Next x
        End If
        ' These maternity and leave counters are module-level, so they must be reset here or they
        ' would carry over from the previous employee.
        locDiasMaternidade = 0
        locDiasMaternidadeFP = 0

        locHouveAfastSemInstalacaoVerba = 0
        GlfinFeriasInterrompidasAntesInicio = 0

        ' rotina zera calendario de jornada e faz ausencia se funcionario desistir do emprego antes de se apresentar
        Dim TipoCalculoaux As Short = GlcTipoCalculo
        ' When overdue vacation is processed inside a termination, the calendar is built as if for
        ' calculation type 3. The original type is saved first and restored right after the call.
        If GlfProcessaFeriasVencidasResc Then
            GlcTipoCalculo = 3
        End If
        ' This call rebuilds the employee's hours calendar for the period, using the schedule,
        ' admission, reinstatement, termination and notice dates.
        Calendario_B0_HrsFuncionario(sncFuncionario("cdMatricula").Value,
                                     sncFuncionario("Sqcontrato").Value,
                                     sncFuncionario("cdFilial").Value,
                                     sncFuncionario("cdEscalaTrabalho").Value,
                                     sncFuncionario("cdEscalaRepouso").Value,
                                     locGlcDataCalculo,
                                     glcDataCalculo,
                                     sncFuncionario("tpPagamento").Value,
                                     sncFuncionario("dtAdmissao").Value,
                                     sncFuncionario("DtReintegracao").Value,
                                     glcDtRescisao,
                                     sncFuncionario("dtAvisoPrevio").Value,
                                     True,
                                     sncFuncionario("inPagaDiaDesligamento").Value
                                    )
        If GlfProcessaFeriasVencidasResc Then
            GlcTipoCalculo = TipoCalculoaux
        End If

        ' The calculation runs only when the time-clock period start is a valid date. Otherwise
        ' the sub ends after the calendar, and the recordsets closed at the bottom are not
        ' touched.
        If IsDate6(glcPeriodoPontoDe) Then
            ' Every accumulator below is module-level and shared with the calculation routines. It
            ' is reset per employee so values from the previous employee cannot leak into this
            ' one.
            LocNaoCalcula = 0
            locHabilitouFolhaMensal = 0
            locTransitouDecimoFolha = 0

            glcVerbaComQM0000 = 0 'Terminando a existencia da Verba QM0000

            locSqlFerias = " "
            locDtPagtoFolha = ""
            locDtPagtoFerias = ""
            locDtTabelaIR = ""
            locinPagarFeriasComoAdto = 0
            locDtPagto13Slr = ""
            locDtPagto13SlrAdto = ""
            locDtParcela13sAdto = ""
            locDtPagto13SlrAnual = ""
            locDtParcela13sAnual = ""
            locInPagtoFolha = "N"
            locInPagtoFolha13sAdto = " "

            locInPagtoFolha13sAnual = " "
            locInPagtoFolha13sFinal = " "
            locInParcela13s = " "
            ' tem que iniciar com Zero pois no calculo das ferias alteram o Tipo de Calculo praticamente ''NÔMADE'', mudando o valor
            locInDescIRRFeINSS = snpInstalacaoGeral("inDescIRRFeINSS").Value
            locInVerbaProcesso20 = 0
            locInVerbaProcesso38 = 0
            locdtInicioConcessao = ""
            locdtFimConcessao = ""
            locdtIncioPagtoFerias = ""
            locFerias2Mes2p = 0
            locFerias2Mes1p = 0
            locFeriasNaFolha = 0
            LocTipoPeriodo.Value = " "
            locLiquidoComplementar = 0
            locinPagaCompJuntoFolha = 0
            locVlrVantagem_C = 0
            locVlrVantagem_D = 0
            locVlrProvento_D = 0
            locInssRetroativo = 0
            locInssComplementar = 0
            locBInssFolRetroativo = 0
            locBInss13sRetroativo = 0
            locBInssFe1Retroativo = 0
            locBInssFe2Retroativo = 0
            locBFgtsFolRetroativo = 0
            locBFgts13sRetroativo = 0
            locMesTransitaFeriasFolha = 0
            LocSqHabilitacaoFicha = 0
            locTransitouFeriasNaFolha = 0
            locValorAtual = 0
            glcVerbaBase_Encargo13Slr = 0
            glcVerbaBase_EncargoEmp13Slr = 0
            glcVerbaDesc_Encargo13Slr = 0
            glcVerbaDesc_EncargoEmp13Slr = 0
            locDiasFerias_2Mes(1) = 0
            locDiasFerias_2Mes(2) = 0
            LocSqlBaseEncargos = ""
            LocVerbasHabilitadasFolCompl = ""
            LoccdVerbaBaseFerias = 0
            locFeriasComRescisao = 0
            locFeriasComRescisaoAntFinal = 0
            locdtFeriasComRescisao = ""
            locFerias2p = False
            locdtVerbasPagtoPPR = ""
            locInTipoConcessao = ""
            locinPgtoDifFerias = ""
            locinReprocessoEncargos = 0
            locDtPagtoFeriasAposInicio = ""
            locinPgtoSalarioMesFerias = "N"
            valorVerba1367_BuscaEncargosFolhaAnteriorOutrosContratosParaComplementar = 0
            loccdTipoPlano = 0
            locValorHora_1017_FolhaCompl = 0
            GlfinInterrupcaoFeriascomRetornoAutomatico = 0
            GlfDataVencimentoFeriasDobro = ""
            GlfMultiContratoRescindico = 0
            loccdVerbaAtingiuAliquotaTetoInss = 0
            ' The employee contributes to the general social security regime when TpInss is "C",
            ' "T", "1" or "2". This decides below whether a missing INSS table is fatal.
            ContribuiRGPS = (sncFuncionario("TpInss").Value = "C" Or sncFuncionario("TpInss").Value = "T" Or sncFuncionario("TpInss").Value = "1" Or sncFuncionario("TpInss").Value = "2")

            ' For terminations (type 2), the INSS table is loaded for a reference date. Without
            ' the V3 payment flag, that date is the first day of the termination month; with the
            ' flag, it is the calculation date.
            If GlcTipoCalculo = 2 Then
                ' FL_PAGTO_MOVIMENTACAO_V3
                Dim DtCalculoComparacaoINSS As DateTime
                If Not locFL_PAGTO_MOVIMENTACAO_V3 Then
                    DtCalculoComparacaoINSS = CDate("01/" & Format6(glcDtRescisao, "mm/yyyy", 0, 0))
                Else
                    DtCalculoComparacaoINSS = glcDataCalculo
                End If

                glcCalculadorINSS = New CalculadorINSS(DtCalculoComparacaoINSS)

                ' When bands exist, the top band's upper limit, the ceiling value and the real
                ' ceiling rate are copied out. The same rate fills both the largest INSS rate and
                ' the largest IR rate.
                If glcCalculadorINSS.FaixasInss.Count > 0 Then
                    locVlFinalIntervalo = Convert.ToDouble(glcCalculadorINSS.FaixasInss.Last().vlFinalIntervalo)
                    locVlLimite = Convert.ToDouble(glcCalculadorINSS.ValorTetoInss)
                    GlfAliquotaINSSTeto = Convert.ToDouble(glcCalculadorINSS.AliquotaRealTetoInss)
                    LocMaiorPercentualINSS = Convert.ToDouble(glcCalculadorINSS.AliquotaRealTetoInss)
                    LocMaiorPercentualIR = Convert.ToDouble(glcCalculadorINSS.AliquotaRealTetoInss)
                Else
                    ' With no bands, a contributing employee is logged and skipped. A
                    ' non-contributor goes on without INSS values.
                    If ContribuiRGPS Then
                        FilePrintLine6(1, Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) & " Tabela de Contribuição Previdenciária não informada do mês: " & Format6(DtCalculoComparacaoINSS, "mm/yyyy", 0, 0))
                        Exit Sub
                    End If
                End If
            End If

            ' Types above 7 use the branch payment date. It is looked up again only when the
            ' branch differs from the one cached in locFilialPgto, so consecutive employees of one
            ' branch reuse it.
            If GlcTipoCalculo > 7 Then
                If sncFuncionario("cdFilial").Value <> locFilialPgto Then
                    locFilialPgto = sncFuncionario("cdFilial").Value
                    BuscaDataPgtoFilial(ehCalculoRetroativo)
                End If

                ' Without a valid branch payment date the employee is logged and not calculated.
                If Not IsDate6(locDtPgtoFilial) Then
                    FilePrintLine6(1, Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) & " Filial=" & sncFuncionario("cdFilial").Value & " Sem Data Pagto")
                    Exit Sub
                End If
                locDtPagtoFolha = locDtPgtoFilial
            Else
                ' Otherwise the payment date comes from the calculation date, preferring
                ' locGlcDataCalculo when it holds a date. Under IR regime "C" it is one month
                ' later. Under other regimes it is one month later minus one day, so a date on the
                ' 1st gives the last day of that same month.
                If snpInstalacaoGeral("tpRegimeIR").Value = "C" Then
                    If IsDate6(locGlcDataCalculo) Then
                        locDtPagtoFolha = VB6VariantMethods.DateAdd6("m", 1, locGlcDataCalculo)
                    Else
                        locDtPagtoFolha = VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)
                    End If
                Else
                    If IsDate6(locGlcDataCalculo) Then
                        locDtPagtoFolha = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, locGlcDataCalculo))
                    Else
                        locDtPagtoFolha = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo))
                    End If
                End If
            End If

            ' Type 10 skips this block. Type 2 reloads the termination ficha instead. All other
            ' types preload verba 1050 with the month's hours.
            If Not GlcTipoCalculo = 10 Then
                If GlcTipoCalculo = 2 Then
                    BuscaFichaRescisao()
                Else
                    ' With integrated hours movement and no contract movement, verba 1050 takes
                    ' the scale's monthly hours as they stand.
                    If sncFuncionario("TemMovtoHorasIntegrado").Value = 1 And sncFuncionario("TemMovcontrato").Value = 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).qtIntegral = glcHrsMesDiaEscala
                        arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).QtMensal = glcHrsMesDiaEscala
                    Else

                        ' Otherwise the hours are daily hours times days, truncated to whole
                        ' hours. Example: 7.33 h × 30 = 219.9 gives 219.
                        If DateAndTime.Month(glcDataCalculo) = 2 Then
                            ' In February, -1 in locInAjusteFev30Dias forces 30 days. Otherwise
                            ' the day count is the day of (calculation date + 1 month - 1 day),
                            ' which for a date on the 1st is the month's length. Example: 8 h × 28
                            ' = 224.
                            If locInAjusteFev30Dias = -1 Then
                                arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).qtIntegral = TruncaDecimal(glbHrsDiaJornadaEscala * 30, 0)
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).qtIntegral = TruncaDecimal(glbHrsDiaJornadaEscala * Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo))), 0)
                            End If
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).qtIntegral = TruncaDecimal(glbHrsDiaJornadaEscala * 30, 0)
                        End If
                        arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).qtIntegral
                    End If
                    ' Verba 1050 carries the hour count in vlIntegral with no monthly value. It is
                    ' written to the ficha and enabled in movement, but excluded from processing,
                    ' with habilitation type "B".
                    arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).qtIntegral
                    arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1050).Apontador).tpHabilitacao.Value = "B"
                End If
            End If

            ' The cedence indicators default to "not ceded" and are set below only when a matching
            ' history row exists.
            locTemCedencia = 0
            locInCedido = 0
            locInPagamento = 0
            '--------------------------------------------------------------------------------------------
            ' Verifica se no mes de calculo estava cedido
            '--------------------------------------------------------------------------------------------
            If sncFuncionario("TemCedencia").Value > 0 Then

                glbSQL = "Select inCedido, inPagamento From HistoricoCedencia"
                glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"

                ' Foi necessário pois em alguns bancos, o número do mês vem antes, e em outros o date fica inválido, no mesmo computador
                glbSQL = glbSQL & " and ((dtInicio "
                ' The dates are sent as #mm/dd/yyyy# literals. A cedence row matches when it
                ' overlaps the time-clock period: it starts in it, ends in it, is open-ended and
                ' started by its end, or ends after it and started by its end.
                glbSQL = glbSQL & "       Between #" & Format6(modESCALA.glcPeriodoPontoDe, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "           and #" & Format6(modESCALA.glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   or (dtFim "
                glbSQL = glbSQL & "       Between #" & Format6(modESCALA.glcPeriodoPontoDe, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "           and #" & Format6(modESCALA.glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   or (dtFim is null "
                glbSQL = glbSQL & "       and dtInicio <= #" & Format6(modESCALA.glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   or (dtFim > #" & Format6(modESCALA.glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "# "
                glbSQL = glbSQL & "       and dtInicio <= #" & Format6(modESCALA.glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#))"
                ' Only rows with an entity and inPagamento = 1 are selected.
                glbSQL = glbSQL & " and (cdEntidade > 0 and inPagamento = 1)"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                    Exit Sub
                End If

                ' Only the first matching row is used; it is logged and copied into the cedence
                ' indicators.
                If Not snpWork.EOF Then
                    FilePrintLine6(1, "Funcionário:" & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & If(snpWork("incedido").Value = 0, " Cedido", " Recebido") & If(snpWork("inPagamento").Value = 0, " com Pagto na Empresa", " com Pagto na Entidade Externa"))
                    locTemCedencia = 1
                    locInCedido = snpWork("incedido").Value
                    locInPagamento = snpWork("inPagamento").Value
                End If

            End If

            ' Beneficiary movements are not loaded for retroactive calculations.
            If Not ehCalculoRetroativo Then
                MovtoTemBeneficiario()
            End If

            ' glcIgnoraCalculo is the stop signal set by the preparation routines: -1 blocks
            ' everything that follows, and any non-zero value blocks ProcessaCalculo.
            glcIgnoraCalculo = 0
            If glbImprimeFichaFinanceira Then
                If GlfArquivoFicha <> "" Then
                    ' When ficha printing is on and a file is set, a header with the registration
                    ' number (000000-0), the contract (00), the calculation type and the sequence
                    ' is written.
                    FilePrintLine6(GlfArquivoFicha, Now & " Matric./Contr." & Format6(sncFuncionario("cdMatricula").Value, "000000-0", 0, 0) & "/" & Format6(sncFuncionario("Sqcontrato").Value, "00", 0, 0))
                    FilePrintLine6(GlfArquivoFicha, String6(80, "-"))
                    FilePrintLine6(GlfArquivoFicha, "Tipo de Cálculo : " & GlcTipoCalculo & " Seq. : " & glcSqHabilitacao)
                    FilePrintLine6(GlfArquivoFicha, String6(80, "-"))
                End If
            End If

            ' This history object is used only by the type 10 branch.
            Dim locHistoricoTSApuracao As New clsHistoricoTSApuracao
            ' Termination with options 1 to 3: the most recent type 1 or 2 ficha competence is
            ' read from glbSnapShot. When none exists, the calculation date and type 1 are used.
            If GlcTipoCalculo = 2 And (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2 Or GlcOpcaoCalculo = 3) Then
                glbSQL = "Select top 1 dtCompetencia, tpCalculo from FichaFinanceira"
                glbSQL = glbSQL & " where cdMatricula =" & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato =" & sncFuncionario("Sqcontrato").Value
                glbSQL = glbSQL & " and tpCalculo in(1,2)"
                glbSQL = glbSQL & " order by DtCompetencia desc"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Exit Sub
                End If
                locDataRescisaoCompl = glcDataCalculo
                locTpCalculoRescisaoCompl = 1
                If Not glbSnapShot.EOF Then
                    locDataRescisaoCompl = glbSnapShot("DtCompetencia").Value
                    locTpCalculoRescisaoCompl = glbSnapShot("tpCalculo").Value
                End If
                glbSnapShot.Close()
                locNrDiasBaseVlrDia = 30

                ' When overdue vacation is processed in a termination, salary and worked periods
                ' are enabled first. ProcessaCalculo is then not called by this branch (see the
                ' check on GlfProcessaFeriasVencidasResc below).
                If GlfProcessaFeriasVencidasResc Then
                    HabilitaSalario(ehCalculoRetroativo, faixasSalariais, verbasSalarioCalcular, usarFaixasSalariaisParametrizadas)
                    AtualizaPeriodosTrabalhados(0, False)
                End If

                HabilitaRescisao(dadosSelecaoFuncionario)

                HabilitaCalculoComplementar(False, False)

                ' The sequence here is: termination, then complement, then salary for options 1
                ' and 2, then disabling the salary-balance verbas. Only glcIgnoraCalculo = 0
                ' reaches the snapshot and ProcessaCalculo.
                If glcIgnoraCalculo <> -1 Then
                    If GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2 Then
                        ' carrega verbas de salario para quem esta fora de folha  em 08/10/2016
                        HabilitaSalario(ehCalculoRetroativo, faixasSalariais, verbasSalarioCalcular, usarFaixasSalariaisParametrizadas)
                    End If
                    'DesabilitaVerbasSaldoSalario desabilitar verbas de salario do mes anterior (salario variavel)
                    DesabilitaVerbasSaldoSalario()
                    If glcIgnoraCalculo = 0 Then

                        ' ArrayVerbaFicha_Inicio keeps clones of the enabled verba state, so
                        ' ProcessaCalculo can change arrayVerbaFicha without altering this copy.
                        ' Index 0 is not copied.
                        Redim6(ArrayVerbaFicha_Inicio, 0, UBound6(arrayVerbaFicha, 1))

                        For x = 1 To UBound6(arrayVerbaFicha, 1)
                            ArrayVerbaFicha_Inicio(x) = arrayVerbaFicha(x).Clone
                        Next x

                        If GlfProcessaFeriasVencidasResc = 0 Then
                            ' z is set before every ProcessaCalculo call: 2 on the termination
                            ' paths, 8 for type 8, and 9 for types 1, 9, 10 and 11.
                            z = 2
                            ProcessaCalculo(dadosSelecaoFuncionario, False, False, Nothing)
                        End If
                    End If
                End If
            ElseIf GlcTipoCalculo = 2 Then
                ' Other termination options enable only the termination verbas and process right
                ' away, with no complement or salary step and no glcIgnoraCalculo check.
                HabilitaRescisao(dadosSelecaoFuncionario)
                'Salva as hab fichas antes de iniciar os processamentos
                Redim6(ArrayVerbaFicha_Inicio, 0, UBound6(arrayVerbaFicha, 1))

                For x = 1 To UBound6(arrayVerbaFicha, 1)
                    ArrayVerbaFicha_Inicio(x) = arrayVerbaFicha(x).Clone
                Next x

                z = 2
                ProcessaCalculo(dadosSelecaoFuncionario, False, False, Nothing)
            ElseIf GlcTipoCalculo = 10 Then
                ' For type 10, option 2 with a termination calculation date starts from the
                ' termination verbas; otherwise it starts from the monthly payroll. The complement
                ' is then enabled with the retroactive settings.
                locNrDiasBaseVlrDia = 30
                If GlcOpcaoCalculo = 2 And IsDate6(glcDtCalcRescisao) Then
                    HabilitaRescisao(dadosSelecaoFuncionario)
                Else
                    HabilitaFolhaMensal(dadosSelecaoFuncionario)
                End If
                HabilitaCalculoComplementar(ehCalculoRetroativo, usarFaixasSalariaisParametrizadas)

                If glcIgnoraCalculo <> -1 Then
                    If GlcOpcaoCalculo <> 5 Then 'todos exceto saldo de salario
                        HabilitaSalario(ehCalculoRetroativo, faixasSalariais, verbasSalarioCalcular, usarFaixasSalariaisParametrizadas)
                    End If
                    If glcIgnoraCalculo = 0 Then
                        If Not GlcOpcaoCalculo = 3 Then
                            ' A zero first-shift day count in calendar entry 2 means no
                            ' proportionality. The time-band history is then updated with empty
                            ' arguments, except for option 3.
                            If modESCALA.MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 = 0 Then 'Não Houve Proporcionalidade
                                With locHistoricoTSApuracao
                                    .AtualizaHistoricoFaixaTempo(0, "", "", "", False, 0)
                                End With
                            End If
                        End If
                        Redim6(ArrayVerbaFicha_Inicio, 0, UBound6(arrayVerbaFicha, 1))

                        For x = 1 To UBound6(arrayVerbaFicha, 1)
                            ArrayVerbaFicha_Inicio(x) = arrayVerbaFicha(x).Clone
                        Next x

                        z = 9
                        ProcessaCalculo(dadosSelecaoFuncionario, ehCalculoRetroativo, usarFaixasSalariaisParametrizadas, verbasSalarioCalcular)
                        ' When ProcessaCalculo has switched on complementary processing, the sub
                        ' returns at once and skips the closing of snpFichaMedia and
                        ' snpBaseEncargos at the end.
                        If locProcessouDifer = enuProcessamentoComplementar.enuAtivaProcessamento Then
                            Exit Sub
                        End If
                    End If
                End If
            Else
                locNrDiasBaseVlrDia = 30
                ' Hours proportionality is computed first, and its result is kept in
                ' locHrsProporcional_Inicio as the starting value.
                Proporcionalidade_Verba(0, 0)
                locHrsProporcional_Inicio = locHrsProporcional
                ' Salary is not enabled for a type 9 calculation of an employee whose termination
                ' date is set and whose termination is registered (glcRegistroResc = -1).
                If Not (GlcTipoCalculo = 9 And IsDate6(glcDtRescisao) And glcRegistroResc = -1) Then
                    ' Rotina para carregar as informações referentes a Licença-prêmio (Início)
                    If GlfParametrosCalculoPecuniaLicencaPremio("inCalculoParcelaPecuniaLicenaPremio").AsInteger = 0 Then
                        ' Worked periods are loaded for license-premium only when
                        ' inCalculoParcelaPecuniaLicencaPremio is 0.
                        AtualizaPeriodosTrabalhados(0, False)
                    End If
                    ' Rotina para carregar as informações referentes a Licença-prêmio (Fim)
                    HabilitaSalario(ehCalculoRetroativo, faixasSalariais, verbasSalarioCalcular, usarFaixasSalariaisParametrizadas)
                End If

                If glcIgnoraCalculo <> -1 Then
                    'Salva as hab fichas antes de iniciar os processamentos

                    Redim6(ArrayVerbaFicha_Inicio, 0, UBound6(arrayVerbaFicha, 1))

                    For x = 1 To UBound6(arrayVerbaFicha, 1)
                        ArrayVerbaFicha_Inicio(x) = arrayVerbaFicha(x).Clone
                    Next x

                    ' Here the snapshot is taken before the case-specific enabling below. The stop
                    ' flag is then reset to 0, so only the routine called in each case can block
                    ' that case.
                    glcIgnoraCalculo = 0
                    Select Case GlcTipoCalculo
                        Case 1
                            HabilitaRescisao(dadosSelecaoFuncionario)
                            If glcIgnoraCalculo Then Exit Select
                            z = 9
                            If GlfProcessaFeriasVencidasResc = 0 Then
                                ProcessaCalculo(dadosSelecaoFuncionario, False, False, Nothing)
                            End If
                        ' Vacation (type 3) and 13th-salary (types 5 to 7) are skipped when the
                        ' termination month is on or before the calculation month. The "yyyy/mm"
                        ' strings sort chronologically because the year leads and the month has
                        ' two digits.
                        Case 3
                            If IsDate6(sncFuncionario("dtRescisao").Value) AndAlso Format6(sncFuncionario("dtRescisao").Value, "yyyy/mm", 0, 0) <= Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                                Exit Select
                            End If
                            MovtoTemFerias(dadosSelecaoFuncionario)
                            ' No ProcessaCalculo call follows in this case or in cases 5 to 7; the
                            ' work is left to the MovtoTem* routine.
                            TemFerias2Per = 0
                            If glcIgnoraCalculo Then Exit Select

                        Case 5, 6, 7
                            If IsDate6(sncFuncionario("dtRescisao").Value) AndAlso Format6(sncFuncionario("dtRescisao").Value, "yyyy/mm", 0, 0) <= Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                                Exit Select
                            End If
                            MovtoTemDecimo(dadosSelecaoFuncionario)
                            If glcIgnoraCalculo Then Exit Select

                        Case 8
                            If IsDate6(sncFuncionario("dtRescisao").Value) AndAlso Format6(sncFuncionario("dtRescisao").Value, "yyyy/mm", 0, 0) <= Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                                Exit Select
                            End If
                            ' Under IR regime "M", verba 1146 is written and enabled in movement
                            ' but excluded from processing before the calculation runs.
                            If snpInstalacaoGeral("tpRegimeIR").Value = "M" Then
                                arrayVerbaFicha(arrayVerbaApontador(1146).Apontador).inGravaFicha.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(1146).Apontador).InHabilitadoMovto.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(1146).Apontador).inHabilitadoProcesso.Value = "N" 'Zera Base Calculo do INCRA SRS
                            End If
                            z = 8
                            ProcessaCalculo(dadosSelecaoFuncionario, False, False, Nothing)

                        Case 9, 11
                            ' The monthly payroll verbas are enabled unless the employee has a
                            ' registered termination. In that case the calculation runs on the
                            ' state prepared above.
                            If Not (IsDate6(glcDtRescisao) And glcRegistroResc = -1) Then
                                HabilitaFolhaMensal(dadosSelecaoFuncionario)
                                If glcIgnoraCalculo Then Exit Select
                            End If
                            z = 9
                            ProcessaCalculo(dadosSelecaoFuncionario, False, False, Nothing)
                    End Select
                End If

            End If

            ' snpFichaMedia exists only when the average ficha was generated, so it is closed and
            ' released only if set.
            If snpFichaMedia IsNot Nothing Then
                snpFichaMedia.Close()
                snpFichaMedia = Nothing
            End If
            snpBaseEncargos.Close()
        End If

    End Sub


End Module
