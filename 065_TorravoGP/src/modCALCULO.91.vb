' Prepares the payroll items of a termination calculation for the employee in sncFuncionario. All
' work is on module-wide state: the arrayVerbaFicha table, reached by item code through
' arrayVerbaApontador, and the glc/glb calculation globals. HabilitaRescisao first decides whether
' to skip the run. It then loads the employee's termination record and, depending on
' GlcTipoCalculo and GlcOpcaoCalculo, either runs the 13th-salary and vacation charge routines or
' enables the monthly payroll and the termination items. The retroactive-salary step runs last and
' only adds amounts onto items that its data access call returns.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports GP
Imports GP.DAO
Imports GP.Dominio
Imports VBLibrary
Imports SULibrary


Partial Public Module modCALCULO


    ''' <summary>
    ''' Each date test formats both sides as zero-padded "yyyy/mm" or "yyyy/mm/dd" text, so string
    ''' comparison follows calendar order. Calculation type 2 is never skipped here and is handled
    ''' separately further down.
    ''' </summary>
    Public Sub HabilitaRescisao(ByVal dadosSelecaoFuncionario As Seleciona)

        'Casos 1468 e 1475
        If ((GlcTipoCalculo <> 2) AndAlso (VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) >= VB6Methods.Format6(locGlcDataCalculo, "yyyy/mm", 0, 0)) AndAlso
            (Not (((VB6Methods.Format6(glcDtCalcRescisao, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(glcPeriodoPontoDe, "yyyy/mm/dd", 0, 0)) And
            (VB6Methods.Format6(glcDtCalcRescisao, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0))))))

            ' The skip applies when a non-type-2 run is in or after the locGlcDataCalculo month
            ' and the termination date falls outside the time-clock period (glcPeriodoPontoDe to
            ' glcPeriodoPontoAte, both inclusive).
            glcIgnoraCalculo = True
            Exit Sub
        End If

        'Caso 1428
        glbSQL = "Select * From HistoricoRescisao"
        ' The query matches on registration, contract sequence and the exact termination date,
        ' written as a #mm/dd/yyyy# literal.
        glbSQL = glbSQL & " Where (cdMatricula=" & sncFuncionario.Fields("cdMatricula").Value
        glbSQL = glbSQL & "    and sqContrato=" & sncFuncionario.Fields("Sqcontrato").Value & ")"
        glbSQL = glbSQL & "   and dtRescisao = #" & VB6Methods.Format6(sncFuncionario.Fields("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
        ' The body runs when the call succeeds, the same success test the later query makes with
        ' Not; the record is read through snpRescisao.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, LockEdit,
            glbPlataforma, snpRescisao)) = 0 Then

            ' With no termination record, nothing in arrayVerbaFicha is changed.
            If snpRescisao.EOF Then
                snpRescisao.Close()
                GoTo fim
            Else
                Dim locInPagaDiaDesligamento As String = sncFuncionario.Fields("inPagaDiaDesligamento").Value

                'Rescisao na Folha: Habilita todas as verbas mensais
                If snpRescisao.Fields("inPagtoJuntoFolha").Value = "S" Then
                    'Habilita todas as verbas mensais
                    If GlcTipoCalculo <> 2 Then
                        ' Item 1245 is zeroed in quantity and value but marked to be written and
                        ' enabled, so its amount comes from the later calculation rather than from
                        ' leftover values.
                        arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).InHabilitadoMovto.Value = "S"
                    Else
                        ' For type 2, item 1245 is enabled only when the option is not 1, 2 or 3
                        ' and the installation-wide payment-with-payroll flag is also "S".
                        If ((GlcOpcaoCalculo <> 1) And
                            (GlcOpcaoCalculo <> 2) And
                            (GlcOpcaoCalculo <> 3) AndAlso
                            (snpInstalacaoGeral.Fields("inPagtoJuntoFolha").Value = "S")) Then
                            arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).qtIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).QtMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).InHabilitadoMovto.Value = "S"
                        End If
                    End If
                End If

                'Caso 1447
                If GlcTipoCalculo = 2 Then
                    ' Type 2 takes the payment date from the termination term global; every other
                    ' type takes it from the termination record.
                    locDtPagtoFolha = glcDtTermoRescisao
                Else
                    locDtPagtoFolha = snpRescisao.Fields("dtPagtoRescisao").Value
                End If

                ' Type 2 with option 3 or 4 needs no more fields from the record, so it is closed
                ' at once. Option 4 does nothing further.
                If ((GlcTipoCalculo = 2) And
                    ((GlcOpcaoCalculo = 3) Or
                    (GlcOpcaoCalculo = 4))) Then

                    snpRescisao.Close()
                    If GlcOpcaoCalculo = 3 Then
                        ' Option 3 runs the 13th-salary charges, using the calculation date as the
                        ' vacation payment date.
                        locDtPagtoFerias = glcDataCalculo

                        'Caso 1909
                        If ((sncFuncionario.Fields("TpInss").Value <> "N")) Then
                            ' INSS and fund charges for the 13th run unless the employee's TpInss
                            ' is "N"; the income-tax routines run only when inIR is "S".
                            EncargosINSS13S()
                            EncargosFundo13S()
                        End If

                        If (sncFuncionario.Fields("inIR").Value = "S") Then
                            EncargosIRRF13S()
                            'Caso 1259
                            EncargosIRRFFerias(False, 0)
                            EncargosFundoFerias(False)
                        End If
                    End If
                Else

                    ' Expired-vacation processing replaces the normal termination setup: it
                    ' records vacation movement, plus 13th movement when the salary-average check
                    ' accepts the employee, then leaves.
                    If GlfProcessaFeriasVencidasResc Then
                        'Caso 4012
                        If CalculoMediaSalarial.VerificaFuncionarioparaMedia() Then
                            MovtoTemDecimo(dadosSelecaoFuncionario)
                        End If
                        MovtoTemFerias(dadosSelecaoFuncionario)
                        snpRescisao.Close()
                        Exit Sub
                    End If
                    'Caso 1427
                    HabilitaFolhaMensal(dadosSelecaoFuncionario)

                    ' HabilitaFolhaMensal runs just before this test; the termination items are
                    ' enabled only while glcIgnoraCalculo stays zero.
                    If glcIgnoraCalculo = 0 Then

                        ' These termination settings are copied into module-level variables so
                        ' other routines can read them after snpRescisao is closed.
                        locTpAvisoPrevio = snpRescisao.Fields("tpAvisoPrevio").Value
                        locInSaldoSalario = snpRescisao.Fields("InSaldoSalario").Value
                        locInSaldoSalarioAnalitico = snpRescisao.Fields("InSaldoSalarioAnalitico").Value
                        GlfinRecolheuINSSEmpresa13 = snpRescisao.Fields("inRecolheuINSSEmpresa13").Value
                        locInRecolheGRFC = snpRescisao.Fields("InRecolheGRFP").Value

                        ' Balance of salary with notice type other than "T": in analytic mode item
                        ' 1109 is only processed and is neither written nor shown in movement;
                        ' otherwise the reverse holds.
                        If (locInSaldoSalario = "S" And snpRescisao.Fields("tpAvisoPrevio").Value <> "T") Then
                            If locInSaldoSalarioAnalitico = "S" Then
                                arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).inGravaFicha.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).InHabilitadoMovto.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).inHabilitadoProcesso.Value = "S"
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).inGravaFicha.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).InHabilitadoMovto.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).inHabilitadoProcesso.Value = "N"
                            End If

                        End If

                        ' Without balance of salary, item 1095 is fully disabled.
                        If (locInSaldoSalario = "N") Then
                            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).inGravaFicha.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).InHabilitadoMovto.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).inHabilitadoProcesso.Value = "N"
                        End If


                        ' Notice-period items are enabled only when the record has notice days.
                        If snpRescisao.Fields("NrDiasAvisoPrevio").Value > 0 Then
                            HabilitaAvisoPrevio()
                        End If

                        'Caso 1912
                        If (snpRescisao.Fields("pcFGTSMulta").Value > 0) Then
                            ' Items 1147 and 1148 carry the fine percentage as QtMensal against a
                            ' qtIntegral of 100. A fine of 40 gives 40 over 100, with values
                            ' zeroed so the calculation fills them.
                            arrayVerbaFicha(arrayVerbaApontador(1147).Apontador).qtIntegral = 100
                            arrayVerbaFicha(arrayVerbaApontador(1147).Apontador).QtMensal = snpRescisao.Fields("pcFGTSMulta").Value
                            arrayVerbaFicha(arrayVerbaApontador(1147).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1147).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1147).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1147).Apontador).InHabilitadoMovto.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1148).Apontador).qtIntegral = 100
                            arrayVerbaFicha(arrayVerbaApontador(1148).Apontador).QtMensal = snpRescisao.Fields("pcFGTSMulta").Value
                            arrayVerbaFicha(arrayVerbaApontador(1148).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1148).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1148).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1148).Apontador).InHabilitadoMovto.Value = "S"
                        End If

                        ' All fields needed from the termination record have been read by this
                        ' point.
                        snpRescisao.Close()

                        'Caso 1430
                        If sncFuncionario.Fields("cdAfastamentoSaldoFeriasInterrompidas").Value > 0 Then
                            ' The filter keeps any unpaid-leave period that overlaps the
                            ' time-clock period: it starts inside it, ends inside it, is
                            ' open-ended and starts on or before its end, or spans it entirely.
                            glbSQL = "Select * from PeriodoConcessaosemRemun"
                            glbSQL = glbSQL & " where cdMatricula =" & sncFuncionario.Fields("cdMatricula").Value
                            glbSQL = glbSQL & "   and sqContrato =" & sncFuncionario.Fields("Sqcontrato").Value

                            glbSQL = glbSQL & " and ((DtInicio Between #" & VB6Methods.Format6(glcPeriodoPontoDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#)"
                            glbSQL = glbSQL & "   or (DtFim Between #" & VB6Methods.Format6(glcPeriodoPontoDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#)"
                            glbSQL = glbSQL & "   or (DtFim is null and DtInicio <= #" & VB6Methods.Format6(glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#)"
                            glbSQL = glbSQL & "   or (DtFim >= #" & VB6Methods.Format6(glcPeriodoPontoDe, "mm/dd/yyyy", 0, 0) & "# and DtInicio <= #" & VB6Methods.Format6(glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#))"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, LockEdit,
                                glbPlataforma) Then GoTo fim

                            ' Only the first matching period is used.
                            If Not glbSnapShot.EOF Then
                                ' Item 1427 takes its full quantity from item 1284.
                                arrayVerbaFicha(arrayVerbaApontador(1427).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).qtIntegral
                                ' A period that began in an earlier month is counted from the
                                ' calculation date; otherwise from its own start. Both ends are
                                ' inclusive, so day 10 to day 19 gives 9 + 1 = 10 days.
                                If VB6Methods.Format6(glbSnapShot.Fields("dtInicio").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                                    arrayVerbaFicha(arrayVerbaApontador(1427).Apontador).QtMensal = VB6VariantMethods.DateDiff6("d", glcDataCalculo, glbSnapShot.Fields("dtFim").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(1427).Apontador).QtMensal = VB6VariantMethods.DateDiff6("d", glbSnapShot.Fields("dtInicio").Value, glbSnapShot.Fields("dtFim").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                End If
                                ' The day count is also stored as display text, for example "10
                                ' Dias".
                                arrayVerbaFicha(arrayVerbaApontador(1427).Apontador).vlComplemento.Value = VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1427).Apontador).QtMensal, "#0", 0, 0) & " Dias"

                                arrayVerbaFicha(arrayVerbaApontador(1427).Apontador).vlIntegral = 0
                                arrayVerbaFicha(arrayVerbaApontador(1427).Apontador).vlMensal = 0
                                arrayVerbaFicha(arrayVerbaApontador(1427).Apontador).inGravaFicha.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(1427).Apontador).InHabilitadoMovto.Value = "S"
                            End If
                            ' The snapshot is closed whether or not a period was found.
                            glbSnapShot.Close()
                        End If

                        ' Further termination items are enabled, followed by the
                        ' retroactive-salary amounts.
                        HabilitaRescisao_1468()

                        'US-4283
                        HabilitarRescisaoSalarioRetroativo()

                    End If
                End If
            End If
        End If
fim:
    End Sub


    ''' <summary>
    ''' Adds retroactive-salary installments for the termination month onto their totalizing items.
    ''' It uses += and never resets the items, so several rows for the same item are summed into it.
    ''' </summary>
    Private Sub HabilitarRescisaoSalarioRetroativo()

        Dim parcelaDAO = New CalculoRetroFuncionarioParcelaDAO(glbDatabaseEmpresaODBC)
        Dim dtExercicio As DateTime
        ' If the termination date cannot be parsed, dtExercicio keeps DateTime's default value, so
        ' the query receives the first day of year 1.
        DateTime.TryParse(sncFuncionario.Fields("dtRescisao").Value, dtExercicio)


        ' The lookup key is the first day of the termination month, whatever day the termination
        ' falls on.
        Dim dtPrimeiroDiaExercicio = New DateTime(dtExercicio.Year, dtExercicio.Month, 1)
        Dim retorno = parcelaDAO.ObterInformacoesParaRescisao(sncFuncionario.Fields("cdMatricula").Value, sncFuncionario.Fields("Sqcontrato").Value, dtPrimeiroDiaExercicio)

        For Each info In retorno
            ' Each installment's VerbaTotalizadoraExercicioAtual code is mapped through
            ' arrayVerbaApontador to its slot, and its Valor is converted to Double before being
            ' added to vlIntegralC.
            arrayVerbaFicha(arrayVerbaApontador(info.VerbaTotalizadoraExercicioAtual).Apontador).vlIntegralC += Convert.ToDouble(info.Valor)
        Next

    End Sub

End Module
