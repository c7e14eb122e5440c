' Applies three payroll calculation steps to the in-memory financial record `arrayVerbaFicha`,
' where each verba code is mapped through `arrayVerbaApontador` to its slot. One step enables
' average verbas when maternity leave and its extension together fill the month. Another posts
' health-plan charges returned by the `modPLANOSAUDECALCULO` routines. The third drives the
' per-employee calculation loop. All three share module-level state (`sncFuncionario`,
' `MatrizInstalacaoCalendario`, the `glc*` and `Glf*` flags). The loop clears `arrayVerbaFicha`
' between passes, so any pass that repeats the calculation starts from an empty record.
Option Strict Off
Option Explicit On

Imports GP.Comum.CalculoVerbas
Imports GP.Comum.MediaSalarial
Imports GP.Comum.Progresso
Imports GP.Dominio
Imports GP.Dominio.BO
Imports GP.AcessoDados.DAOSql

Imports SULibrary
Imports SULibrary.LercontatoBO
Imports VBLibrary

Imports GP.Calculo.BO
Imports GP.Calculo.Constantes
Imports GP.Calculo.Objetos
Imports GP.Toast.BO

Partial Module modCALCULO

    ''' <summary>
    ''' Enables verba 1435 for every employee it runs for, and adds verbas 1436 and 1437 only when
    ''' the month's quantity on verba 2100 equals the maternity leave days plus the extension days.
    ''' </summary>
    Public Sub subHabilitaMediaLicencaMaternidadeProrrogacao()
        arrayVerbaFicha(arrayVerbaApontador(1435).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1435).Apontador).InHabilitadoMovto.Value = "S"
        Dim i As Short
        Dim prCdAfastLicencaMaternidade As Short
        Dim prCdAfastLicencaProrrogada As Short
        prCdAfastLicencaMaternidade = 0
        prCdAfastLicencaProrrogada = 0
        ' Scans the calendar for type-6 entries to find the hours-per-day verba of each leave
        ' situation. If several entries match the same situation, the last one wins. A code stays
        ' 0 when none matches, and 0 makes the test below fail.
        For i = 0 To VB6ArrayMethods.UBound6(MatrizInstalacaoCalendario, 1)
            If MatrizInstalacaoCalendario(i).tpCalendario = 6 Then
                If MatrizInstalacaoCalendario(i).cdSituacao = locCdAfastamentoMaternidade Then prCdAfastLicencaMaternidade = MatrizInstalacaoCalendario(i).cdVerbaHorasDia
                If MatrizInstalacaoCalendario(i).cdSituacao = locAfastamentoProrrogaMat Then prCdAfastLicencaProrrogada = MatrizInstalacaoCalendario(i).cdVerbaHorasDia
            End If
        Next

        'verifica se licença e prorrogada existe no mesmo mes
        'Habilita media de verbas de ferias integrasi 1436 e 1437
        If prCdAfastLicencaMaternidade > 0 And prCdAfastLicencaProrrogada > 0 And
            (arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).QtMensal =
             (arrayVerbaFicha(arrayVerbaApontador(prCdAfastLicencaMaternidade).Apontador).QtMensal +
              arrayVerbaFicha(arrayVerbaApontador(prCdAfastLicencaProrrogada).Apontador).QtMensal)) Then
            ' For example, 10 days on the maternity verba plus 20 on the extension verba against a
            ' QtMensal of 30 on verba 2100 passes the test. With 25 on verba 2100 it fails, and
            ' only 1435 stays enabled.
            arrayVerbaFicha(arrayVerbaApontador(1436).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1436).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1437).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1437).Apontador).InHabilitadoMovto.Value = "S"
        End If
    End Sub
    ''' <summary>
    ''' Posts the health-plan verbas for the current employee by querying each operator and base
    ''' verba that applies to the current verba in sequence. For each row it writes the three verba
    ''' codes and values returned by `sugCalculaFichaFinanceiraPlanodeSaude` into the record, then
    ''' adds any positive expenses left in `glfArrayDespesasPlanoSaude`.
    ''' </summary>
    Public Sub subMovtoTemPlanoSaude() 'Plano de saude CLP TI13668
        Dim prCdVerba As Double
        Dim prCdVerbaDep As Double
        Dim prCdVerbaTot As Double
        Dim prValorDep As Double
        Dim prValor As Double
        Dim prValorTot As Double

        ' Nothing here runs on an average-recalculation pass (`GlfRecalculoparaMedias`), so
        ' charges are posted only during a normal pass.
        If Not GlfRecalculoparaMedias Then 'Estes doi campos são setados antes de chegar neste método
            'chamado Jira CLP-454
            'chamado JIRA CLP-3649
            'Se o campo TemPlanoSaude for igual a 0 já existe movimento de plano de saude em aberto para um usuário dependente
            If sncFuncionario("TemPlanoSaude").Value = 0 And
                Not modPLANOSAUDECALCULO.FuncionarioTemDespesasPlanoSaudeEmAberto(sncFuncionario("cdMatricula").Value,
                                                                                  sncFuncionario("Sqcontrato").Value,
                                                                                  glcDataCalculo) _
                    And (sncFuncionario("TemPlanoSaude").Value = 0 And sncFuncionario("TemFerias").Value = 1 And
                    locinPgtoSalarioMesFerias = "N") Then
                ' Skips posting when no plan is flagged, no expenses are open for the calculation
                ' date, the employee is on vacation and salary is not paid in the vacation month.
                ' All of these must hold.
                Return
            End If

            ' Calculation types 5, 6 and 7 never post health-plan charges.
            If glcTipoCalculo = 6 Or glcTipoCalculo = 5 Or glcTipoCalculo = 7 Then
                Return
            End If
            ' `ReDim` without `Preserve` discards any expenses left from an earlier employee or
            ' verba and leaves only index 0.
            ReDim modPLANOSAUDE.glfArrayDespesasPlanoSaude(0)
            ' Returns distinct operator and base-verba pairs from the employee's dependent
            ' beneficiaries. These are joined to the operator's verba setup and to the
            ' valid-period table named in `LocNomeTabelaValida`. Matricula and contract are
            ' concatenated straight into the text.
            glbSQL = "Select distinct PlanoBeneficiarioDep.cdOperadora, cdVerbaBaseFuncionario"
            glbSQL = glbSQL & " From PlanoBeneficiarioDep, OperadoraConvenioVerba, " & LocNomeTabelaValida
            glbSQL = glbSQL & " where PlanoBeneficiarioDep.cdMatricula = " & sncFuncionario("cdMatricula").Value
            ' Depends on the module index `x` pointing at the verba currently being calculated.
            ' Only setups whose difference verba equals it are returned.
            glbSQL = glbSQL & " and cdVerbaDifBaseFuncionario = " & arrayVerbaSequencia(x).cdVerba
            glbSQL = glbSQL & " and PlanoBeneficiarioDep.sqContrato = " & sncFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & " and " & LocNomeTabelaValida & ".cdMatricula = " & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " and " & LocNomeTabelaValida & ".sqContrato = " & sncFuncionario("Sqcontrato").Value
            ' The next filter keeps only the setup whose month (first day of `dtMesAno` to the day
            ' before the next month) contains `dtPontoDe`.
            glbSQL = glbSQL & " and OperadoraConvenioVerba.cdOperadora = PlanoBeneficiarioDep.cdOperadora"

            'filtro de vigencia do convenio
            glbSQL = glbSQL & " and   dtpontode BETWEEN OperadoraConvenioVerba.dtMesAno  " &
                     " AND dateadd(DAY, -1, dateadd(MONTH, 1, OperadoraConvenioVerba.dtMesAno))  "

            'inclusão da data corrente do movimento em averbação
            glbSQL = glbSQL & " and ((PlanoBeneficiarioDep.dtInclusao Between  dtPontoDe and  dtPontoAte)"
            ' The OR group keeps a dependent included or ended inside the period, one still open
            ' and included by its end, or one ending after it. It also keeps any dependent with an
            ' expense installment for the calculation month.
            glbSQL = glbSQL & "  or (PlanoBeneficiarioDep.dtFim Between  dtPontoDe and  dtPontoAte)"
            glbSQL = glbSQL & "  or (PlanoBeneficiarioDep.DtFim is null and PlanoBeneficiarioDep.dtInclusao <=  dtPontoAte)"
            glbSQL = glbSQL & "  or (PlanoBeneficiarioDep.DtFim >=  dtPontoAte and PlanoBeneficiarioDep.dtInclusao <=  dtPontoAte)"
            ' The competency date is written as a `#mm/dd/yyyy#` literal, so the month-first order
            ' does not depend on the machine's regional format.
            glbSQL = glbSQL & "  OR EXISTS(SELECT 1 FROM LancamentoDespesaParcela WHERE cdMatricula = PlanoBeneficiarioDep.cdMatricula " _
                            & "and sqContrato = PlanoBeneficiarioDep.sqContrato and dtCompetencia = #" _
                            & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
            ' Closes the OR group, so it combines with the earlier conditions as a single AND
            ' term.
            glbSQL = glbSQL & ")"

            ' If the query cannot be opened, nothing is posted and the expense array stays reset.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset),
                                      glbPlataforma, snpWork) Then
                Return
            End If
            While Not snpWork.EOF
                ' With calculation type 9 and option 3, the plan calculation call is skipped for
                ' the row.
                If glcTipoCalculo = 9 And glcOpcaoCalculo = 3 Then
                Else
                    ' Receives the base verba's current monthly value. Through the remaining
                    ' arguments it returns the three verba codes and their values written below.
                    modPLANOSAUDECALCULO.sugCalculaFichaFinanceiraPlanodeSaude(sncFuncionario("cdMatricula").Value,
                                                   sncFuncionario("Sqcontrato").Value,
                                                   snpWork("cdOperadora").Value,
                                                   glcDataCalculo,
                                                   arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerbaBaseFuncionario").Value).Apontador).vlMensal,
                                                   prCdVerba,
                                                   prValor,
                                                   prCdVerbaDep,
                                                   prValorDep,
                                                   prCdVerbaTot,
                                                   prValorTot)
                End If

                'libera despesa plano de saude depois de calcular na ficha
                arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerba)).Apontador).vlIntegral =
                    TruncaDecimal(prValor, 2)
                ' Each returned value goes into both the integral and the monthly value of its
                ' verba, through `TruncaDecimal` with 2 places.
                arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerbaDep)).Apontador).vlIntegral =
                    TruncaDecimal(prValorDep, 2)
                arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerbaTot)).Apontador).vlIntegral =
                    TruncaDecimal(prValorTot, 2)

                'Jira CLP-368
                arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerba)).Apontador).vlMensal = TruncaDecimal(prValor,
                    2)
                arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerbaDep)).Apontador).vlMensal =
                    TruncaDecimal(prValorDep, 2)
                arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerbaTot)).Apontador).vlMensal =
                    TruncaDecimal(prValorTot, 2)

                ' The quantity of all three verbas comes from calendar entry 1's
                ' `qtUnicoHorasDia_1`, not from the plan calculation.
                arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerba)).Apontador).QtMensal =
                    TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 2)
                arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerbaDep)).Apontador).QtMensal =
                    TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 2)
                arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerbaTot)).Apontador).QtMensal =
                    TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 2)

                arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerba)).Apontador).qtIntegral =
                    TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 2)
                arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerbaDep)).Apontador).qtIntegral =
                    TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 2)
                arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerbaTot)).Apontador).qtIntegral =
                    TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 2)

                ' The base is copied only when positive, so a zero base leaves each verba's
                ' previous `vlBaseCalculo` in place.
                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerbaBaseFuncionario").Value).Apontador).
                    vlMensal > 0 Then

                    arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerba)).Apontador).vlBaseCalculo =
                        arrayVerbaFicha(
                            arrayVerbaApontador(snpWork("cdVerbaBaseFuncionario").Value).Apontador).
                            vlMensal

                    arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerbaDep)).Apontador).vlBaseCalculo =
                        arrayVerbaFicha(
                            arrayVerbaApontador(snpWork("cdVerbaBaseFuncionario").Value).Apontador).
                            vlMensal

                    arrayVerbaFicha(arrayVerbaApontador(CInt(prCdVerbaTot)).Apontador).vlBaseCalculo =
                        arrayVerbaFicha(
                            arrayVerbaApontador(snpWork("cdVerbaBaseFuncionario").Value).Apontador).
                            vlMensal
                End If
                ' Expenses are read from index 1 up, and element 0 is never posted. Values are
                ' added, so two entries of 50.00 and 30.00 on the same verba end at 80.00 above
                ' what was already there. The quantity is set to 1 either way.
                If VB6ArrayMethods.UBound6(modPLANOSAUDE.glfArrayDespesasPlanoSaude, 1) > 0 Then
                    For i As Short = 1 To VB6ArrayMethods.UBound6(modPLANOSAUDE.glfArrayDespesasPlanoSaude, 1)
                        If modPLANOSAUDE.glfArrayDespesasPlanoSaude(i).ValorDespesa > 0 Then
                            arrayVerbaFicha(
                                arrayVerbaApontador(modPLANOSAUDE.glfArrayDespesasPlanoSaude(i).cdVerbaDespesa).
                                    Apontador).vlIntegral +=
                                TruncaDecimal(modPLANOSAUDE.glfArrayDespesasPlanoSaude(i).ValorDespesa, 2)
                            arrayVerbaFicha(
                                arrayVerbaApontador(modPLANOSAUDE.glfArrayDespesasPlanoSaude(i).cdVerbaDespesa).
                                    Apontador).vlMensal +=
                                TruncaDecimal(modPLANOSAUDE.glfArrayDespesasPlanoSaude(i).ValorDespesa, 2)

                            arrayVerbaFicha(
                                arrayVerbaApontador(modPLANOSAUDE.glfArrayDespesasPlanoSaude(i).cdVerbaDespesa).
                                    Apontador).
                                qtIntegral = 1
                            arrayVerbaFicha(
                                arrayVerbaApontador(modPLANOSAUDE.glfArrayDespesasPlanoSaude(i).cdVerbaDespesa).
                                    Apontador).
                                QtMensal = 1

                            arrayVerbaFicha(
                                arrayVerbaApontador(modPLANOSAUDE.glfArrayDespesasPlanoSaude(i).cdVerbaDespesa).
                                    Apontador).
                                inGravaFicha.Value = "S"
                            arrayVerbaFicha(
                                arrayVerbaApontador(modPLANOSAUDE.glfArrayDespesasPlanoSaude(i).cdVerbaDespesa).
                                    Apontador).InHabilitadoMovto.Value = "S"
                        End If
                    Next
                End If

                ' Advances to the next operator row. The expense array is not reset between rows
                ' within this loop.
                snpWork.MoveNext()
            End While
            ' Releases the shared `snpWork` recordset only when the query succeeded. The earlier
            ' failure return never reaches this line.
            snpWork.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs one employee's calculation, repeating it while a complementary pass, an IRRF pension
    ''' rate, a negative-balance recalculation or an average recalculation asks for another pass. It
    ''' ends with `subTrataVariaveisProcessamentoFinal`.
    ''' </summary>
    Public Sub subProcessaLoopFuncionario(PForm As Object, dadosSelecaoFuncionario As Seleciona, ehCalculoRetroativo As Boolean, faixasSalariais As List(Of ParametrizacaoFaixasVerbasFuncionario), verbasSalarioCalcular As List(Of ParametrizacaoVerbasSalario), Optional usarFaixasSalariaisParametrizadas As Boolean = False)
        ' A cancelled calculation returns before any variable is touched, so the final processing
        ' step is skipped too.
        If funTrataCalculoCancelado(PForm, dadosSelecaoFuncionario, ehCalculoRetroativo) Then
            Return
        End If

        ' Start-of-processing setup runs only for a non-retroactive calculation.
        If Not ehCalculoRetroativo Then
            subTrataVariaveisProcessamentoInicio(PForm)
        End If

        ' These resets happen once, before the loop. Values set during a pass therefore carry into
        ' the next one.
        Call SubZeraVariaveisAliquotaIRRF()
        locProcessouDifer = enuProcessamentoComplementar.enuNaoProcessou

        ' The salary-average container is initialized once for all passes of this employee.
        Call CalculoMediaSalarial.InicializaContainerMediaSalarial()

        ' Each pass zeroes totals and start variables and reloads the calendar. `GoTo Loop01` acts
        ' as a jump to the next pass.
        Do
            Call ZeraVerbasTotais()
            subZeraVariaveisInicioCalculo()
            Call subAtribuiCalendarioInicioCalculo()

            ' When the employee check fails, the loop ends and the final processing still runs.
            If funCriticaLoopFuncionario() Then
                Exit Do
            End If

            ' A dismissed employee with `glcIgnoraRescisao` set stops here. Complementary-payroll
            ' setup runs only for employees not treated as dismissed.
            If funTrataRescindidoProcessaInicioCalculo() Then
                If glcIgnoraRescisao Then
                    Exit Do
                End If
            Else
                funTrataFolhaComplementarInicioCalculo()
            End If

            ' A nonzero `glcIgnoraCalculo` skips processing but still reaches the repeat checks
            ' below.
            If glcIgnoraCalculo = 0 Then
                ProcessaFuncionario(dadosSelecaoFuncionario, ehCalculoRetroativo, usarFaixasSalariaisParametrizadas,
                                faixasSalariais, verbasSalarioCalcular)
                ' Processing sets `enuAtivaProcessamento` to ask for a complementary pass. Moving
                ' it to `enuProcessou` means the next pass repeats only if processing sets
                ' `enuAtivaProcessamento` again.
                If locProcessouDifer = enuProcessamentoComplementar.enuAtivaProcessamento Then
                    locProcessouDifer = enuProcessamentoComplementar.enuProcessou
                    Call LimpaArrayVerbaFicha()
                    GoTo Loop01
                End If
            End If

            ' Any positive pension IRRF rate restarts with a cleared record. Since the rates are
            ' zeroed only before the loop, the loop repeats until something reached from the body
            ' changes them.
            If GlfAliquotaIRRFPensaoFolha > 0 Or GlfAliquotaIRRFPensaoFerias > 0 Or GlfAliquotaIRRFPensaoDecimo > 0 Then
                Call LimpaArrayVerbaFicha()
                GoTo Loop01
            ElseIf GlfRecalculoSaldoNegativo Then
                Call LimpaArrayVerbaFicha()
                GoTo Loop01
            End If

            ' Without an average recalculation request, one pass is final.
            If Not GlfRecalculoparaMedias Then
                Exit Do
            Else
                GlfMediaBase.MoveFirst()
                Do While Not GlfMediaBase.EOF
                    ' For rows marked `"B"`, the average is the monthly value per unit. For
                    ' example, 300.00 over a quantity of 30 gives 10.00. A zero quantity is
                    ' skipped to avoid division by zero.
                    If GlfMediaBase.Fields("IN_BASE_INTEGRAL_MES").AsString = "B" Then
                        If arrayVerbaFicha(arrayVerbaApontador(GlfMediaBase.Fields("CD_VERBA").AsCurrency).Apontador).QtMensal <> 0 Then
                            GlfMediaBase.Fields("VL_MEDIA").AsCurrency =
                            arrayVerbaFicha(arrayVerbaApontador(GlfMediaBase.Fields("CD_VERBA").AsCurrency).Apontador).vlMensal /
                            arrayVerbaFicha(arrayVerbaApontador(GlfMediaBase.Fields("CD_VERBA").AsCurrency).Apontador).QtMensal
                        End If
                    End If

                    ' A still-zero average falls back to `vlMesdoCalculoparaMedia` over calendar
                    ' entry 1's `qtUnicoHorasDia_1`. For example, 600.00 over 30 gives 20.00.
                    If GlfMediaBase.Fields("VL_MEDIA").AsCurrency = 0 Then
                        If arrayVerbaFicha(arrayVerbaApontador(GlfMediaBase.Fields("CD_VERBA").AsCurrency).Apontador).vlMesdoCalculoparaMedia <> 0 Then
                            GlfMediaBase.Fields("VL_MEDIA").AsCurrency =
                            arrayVerbaFicha(arrayVerbaApontador(GlfMediaBase.Fields("CD_VERBA").AsCurrency).Apontador).vlMesdoCalculoparaMedia /
                            MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
                        End If
                    End If
                    GlfMediaBase.MoveNext()
                Loop
                ' After the averages are stored, the record is cleared and the loop runs another
                ' pass using them.
                Call LimpaArrayVerbaFicha()
            End If
Loop01:
        Loop
        ' Reached through every `Exit Do`. This line is skipped only by the cancellation return.
        Call subTrataVariaveisProcessamentoFinal()
    End Sub

End Module
