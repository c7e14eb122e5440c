' Works out per-verba values for the payroll calculation from the in-memory ficha arrays and from
' stored FichaFinanceira records. ApuraValorAtualVerba reads the current verba from
' snpWorkCalculo. It finds that verba's entry through arrayVerbaApontador and arrayVerbaFicha and
' combines three of its amounts into one signed result. CalculaMediaVerba_1017 reads employee,
' contract and competence from snpWork. It fills shared module-level variables through a chain of
' BuscaValorFicha lookups over verbas 1017, 1198 and the destination of 2200, falling back a step
' whenever a reading comes out as zero. Both routines read snpWork, snpWorkCalculo and the ficha
' arrays, so these must already hold the current row before either is called.
Imports SUControls
Imports SULibrary.modSULIB
Imports VBLibrary.modVBLibrary
Imports VBLibrary.modWinAPI
Imports VBLibrary
Imports SULibrary
Imports GP.DAO

Partial Public Module modCALCULO


    ''' <summary>
    ''' Returns the current amount for the verba on the snpWorkCalculo row, taken from its
    ''' arrayVerbaFicha entry. The base amount depends on inRefBaseMedia: vlIntegral for 1, 3 and 5.
    ''' For 2 and 4 it is vlTemporario when GlcTipoCalculo is not 10 and inHabilitadoProcesso is
    ''' "S", otherwise vlMensal. Any other inRefBaseMedia leaves every local at zero, so the result
    ''' is 0.
    ''' </summary>
    Public Function ApuraValorAtualVerba() As Double
        ' Category D amounts go into locValor, locValormedia and locValor2media, all others into
        ' locValor2, locValor2C and locValor2D. Only one set is filled per call and the other
        ' stays zero, so the single sum at the end serves both cases.
        Dim locValor As Double
        Dim locValor2 As Double
        Dim locValormedia As Double
        Dim locValor2media As Double
        Dim locValor2C As Double
        Dim locValor2D As Double
        ApuraValorAtualVerba = 0
        Select Case snpWorkCalculo("inRefBaseMedia").Value
            Case 1, 3, 5
                If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                    locValor = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegral
                    locValormedia = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
                    locValor2media = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
                Else
                    locValor2 = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegral
                    locValor2C = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
                    locValor2D = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
                End If
            Case 2, 4
                ' And does not short-circuit in VB, so the arrayVerbaFicha lookup on the right
                ' runs even when GlcTipoCalculo is 10.
                If GlcTipoCalculo <> 10 And arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = "S" Then
                    If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                        locValor = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlTemporario
                        locValormedia = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
                        locValor2media = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
                    Else
                        locValor2 = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlTemporario
                        locValor2C = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
                        locValor2D = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
                    End If
                Else
                    If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                        locValor = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlMensal
                        locValormedia = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
                        locValor2media = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
                    Else
                        locValor2 = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlMensal
                        locValor2C = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
                        locValor2D = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
                    End If
                End If
        End Select
        ' For a non-D verba this gives base + vlIntegralC - vlIntegralD; for category D the two
        ' adjustments swap sign, giving base + vlIntegralD - vlIntegralC. Example: base 100, C 10,
        ' D 4 yields 106 for a non-D verba and 94 for a D verba, which is then passed to
        ' TruncaDecimal with 2.
        ApuraValorAtualVerba = TruncaDecimal(locValor2 + locValor2C - locValor2D + (locValor + locValor2media - locValormedia), 2)
    End Function


    ''' <summary>
    ''' Returns nothing; its results are locQtMensalMedia, locqtHorasIntegral, locQtHorasMensal,
    ''' locValorSlrHoraAnt, locValorSlrHoraMes, locQtIntegralMedia and locValorSlrMesAnt, left as
    ''' shared state for the caller. PProvisao is a Short used as a flag. It only decides whether
    ''' the last fallback reads FichaFinanceira directly or the cached snpFichaMedia.
    ''' </summary>
    Sub CalculaMediaVerba_1017(PVerba As Short, PProvisao As Short,
                               dadosSelecaoFuncionario As Seleciona)
        '- 1.17 - Sálario Mensal ou Diarista com Adicional de Subsidio ou Grat. Função
        locQtMensalMedia = CDbl(snpWork("QtMensal").Value)
        ' Hour counts start at zero and are taken from snpWork only for rows with inRetificacao
        ' "B". The branch that rebuilds the value from verba 2200 later overwrites them with HI
        ' and HM readings.
        locqtHorasIntegral = 0
        locQtHorasMensal = 0
        If snpWork("inRetificacao").Value = "B" Then
            locqtHorasIntegral = CDbl(snpWork("qtHorasIntegral").Value)
            locQtHorasMensal = CDbl(snpWork("qtHorasMensal").Value)
        End If
        ' --- valor histórico
        locValorSlrHoraAnt = BuscaValorFicha("B", "VM", snpWork("cdMatricula").Value,
                                            snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                            snpWork("tpCalculo").Value, 1, 1017, locTipoFicha)
        ' This first VM lookup on 1017 passes the row's own tpCalculo, while every later lookup
        ' passes 9. A positive result sends the current hourly value, quantity and previous value
        ' to verba 1017 as well.
        If locValorSlrHoraAnt > 0 Then
            '- Pega o valor atual da Hora do 1017
            locValorSlrHoraMes = ValorHoraVerbaBaseMedia(snpWorkCalculo("cdVerbaBase").Value,
                                                         PVerba)
            ' When ValorHoraVerbaBaseMedia yields 0, the vlMensal of the 1017 entry in
            ' arrayVerbaFicha is used instead.
            If locValorSlrHoraMes = 0 Then
                locValorSlrHoraMes = arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal
            End If

            ' The QI and VI readings of 1017 become locQtIntegralMedia and locValorSlrMesAnt.
            locQtIntegralMedia = BuscaValorFicha("B", "QI", snpWork("cdMatricula").Value,
                                               snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                               9, 1, 1017, locTipoFicha)

            locValorSlrMesAnt = BuscaValorFicha("B", "VI", snpWork("cdMatricula").Value,
                                                snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                                9, 1, 1017, locTipoFicha)
        Else
            ' Without a 1017 hourly value, verba 1198 is tried next with its VM reading.
            locValorSlrHoraAnt = BuscaValorFicha("B", "VM", snpWork("cdMatricula").Value,
                                             snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                             9, 1, 1198, locTipoFicha)

            ' MD is a second reading of 1198, tried only when VM returned 0.
            If locValorSlrHoraAnt = 0 Then
                locValorSlrHoraAnt = BuscaValorFicha("B", "MD", snpWork("cdMatricula").Value,
                                                     snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                                     9, 1, 1198, locTipoFicha)
            End If

            If locValorSlrHoraAnt > 0 Then
                '- Pega o valor atual da Hora do 1017
                locValorSlrHoraMes = ValorHoraVerbaBaseMedia(snpWorkCalculo("cdVerbaBase").Value,
                                                              PVerba)
                If locValorSlrHoraMes = 0 Then
                    ' Fallback order for the current hourly value here: ValorHoraVerbaBaseMedia,
                    ' then the 1198 entry's vlMensal, then the 1017 entry's vlMensal.
                    locValorSlrHoraMes = arrayVerbaFicha(arrayVerbaApontador(1198).Apontador).vlMensal
                    If locValorSlrHoraMes = 0 Then
                        locValorSlrHoraMes = arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal
                    End If
                End If

                locQtIntegralMedia = BuscaValorFicha("B", "QI", snpWork("cdMatricula").Value,
                                           snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                           9, 1, 1198, locTipoFicha)

                locValorSlrMesAnt = BuscaValorFicha("B", "VI", snpWork("cdMatricula").Value,
                                                    snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                                    9, 1, 1198, locTipoFicha)

            Else
                ' Neither 1017 nor 1198 has an hourly value, so one is rebuilt from the verba that
                ' 2200 points to through cdverbaDestino. Its VX reading serves as hours and its VI
                ' reading as value.
                locHorasVerbaSalario = BuscaValorFicha("B", "VX", snpWork("cdMatricula").Value,
                                                          snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                                          9, 1, arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).cdverbaDestino, locTipoFicha)
                locValorVerbaSalario = BuscaValorFicha("B", "VI", snpWork("cdMatricula").Value,
                                                        snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                                        9, 1, arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).cdverbaDestino, locTipoFicha)

                ' The hours test also keeps the division from dividing by zero. Example: value
                ' 3000 over 150 hours gives an hourly value of 20. That figure is written to the
                ' ficha through IncluiFichaVerba1017 and passed to AtualizaQtHorasVerbasFicha.
                If (locHorasVerbaSalario > 0) And (locHorasVerbaSalario > 0) Then
                    locValorSlrHoraAnt = locValorVerbaSalario / locHorasVerbaSalario

                    '--- Inclui o valor da Verba SUBSIDIO na Ficha Financeira ---
                    IncluiFichaVerba1017(snpWork("cdMatricula").Value,
                                         snpWork("Sqcontrato").Value,
                                          snpWork("DtCompetencia").Value, locValorSlrHoraAnt,
                                          locValorVerbaSalario, snpWork("DtCompetencia").Value)
                    AtualizaQtHorasVerbasFicha(snpWork("cdMatricula").Value,
                                               snpWork("Sqcontrato").Value,
                                               snpWork("DtCompetencia").Value, locValorSlrHoraAnt)

                Else
                    ' With no hours, the VI reading of verba 3174 is compared with the salary
                    ' value. Only when they are equal, including when both are 0, is the hourly
                    ' value recovered from the stored 1198 record.
                    locValorBaseSalario = BuscaValorFicha("B", "VI", snpWork("cdMatricula").Value,
                                                        snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                                        9, 1, 3174, locTipoFicha)
                    If locValorBaseSalario = locValorVerbaSalario Then
                        '- Calcula o VALOR da Hora da verba 1017 com o valor anterior da ficha anterior
                        'do funcionario
                        glbSQL = "Select * from FichaFinanceira"
                        ' Dates are written as #mm/dd/yyyy# literals, the Jet/Access date syntax.
                        ' The record is restricted to tpCalculo 9, sqHabilitacao 1 and
                        ' inRetificacao "B".
                        glbSQL &= " Where (cdMatricula = " & snpWork("cdMatricula").Value
                        glbSQL &= "   and sqContrato = " & snpWork("Sqcontrato").Value & ")"
                        glbSQL &= " and (dtCompetencia = #" & VB6Methods.Format6(snpWork("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL &= " and tpCalculo = 9 and sqHabilitacao = 1)"
                        glbSQL &= " and (cdVerba = 1198 and inRetificacao = 'B')"

                        ' If the query cannot be opened the routine leaves at once, keeping
                        ' whatever shared values were set so far.
                        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                        ' Reset first so an empty result leaves 0 and skips the insert. The first
                        ' row's vlIntegral becomes locValorSlrHoraAnt and its vlMensal goes into
                        ' the global glbParametro.
                        locValorSlrHoraAnt = 0
                        If Not glbSnapShot.EOF Then
                            locValorSlrHoraAnt = glbSnapShot("vlIntegral").Value
                            glbParametro = glbSnapShot("vlMensal").Value
                        End If
                        glbSnapShot.Close()
                        If locValorSlrHoraAnt > 0 Then
                            ' glbParametro, the stored vlMensal, goes in the position where the
                            ' earlier call passes the hourly value. locValorSlrHoraAnt, now
                            ' holding vlIntegral, goes in the value position.
                            IncluiFichaVerba1017(snpWork("cdMatricula").Value,
                                                 snpWork("Sqcontrato").Value,
                                                  snpWork("DtCompetencia").Value, glbParametro,
                                                  locValorSlrHoraAnt, snpWork("DtCompetencia").Value)
                            AtualizaQtHorasVerbasFicha(snpWork("cdMatricula").Value,
                                                       snpWork("Sqcontrato").Value,
                                                       snpWork("DtCompetencia").Value, CDbl(glbParametro))
                        End If
                    End If
                End If
                '- Verificar se e diarista e pega a qtHoras Integral
                locqtHorasIntegral = BuscaValorFicha("B", "HI", snpWork("cdMatricula").Value,
                                                   snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                                   9, 1, PVerba, locTipoFicha)
                ' The HI and HM readings of PVerba replace the hour counts taken from snpWork at
                ' the start.
                locQtHorasMensal = BuscaValorFicha("B", "HM", snpWork("cdMatricula").Value,
                                                     snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                                     9, 1, PVerba, locTipoFicha)
                '- Pega o valor atual da Hora do 1017 (Subsidio)
                locValorSlrHoraAnt = BuscaValorFicha("B", "VM", snpWork("cdMatricula").Value,
                                                     snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                                     9, 1, 1017, locTipoFicha)
                ' The 1017 VM reading is taken again after the possible inserts above. A positive
                ' value sends the current value and quantities to 1017, otherwise to 1198.
                If locValorSlrHoraAnt > 0 Then
                    '- Pega o valor atual da Hora do 1017
                    locValorSlrHoraMes = ValorHoraVerbaBaseMedia(snpWorkCalculo("cdVerbaBase").Value,
                                                                 PVerba)
                    If locValorSlrHoraMes = 0 Then
                        locValorSlrHoraMes = arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal
                    End If
                    locQtIntegralMedia = BuscaValorFicha("B", "QI", snpWork("cdMatricula").Value,
                                                         snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                                         9, 1, 1017, locTipoFicha)
                    locValorSlrMesAnt = BuscaValorFicha("B", "VI", snpWork("cdMatricula").Value,
                                                        snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                                        9, 1, 1017, locTipoFicha)
                Else
                    '- Pega o valor atual da Hora do 1198
                    locValorSlrHoraAnt = BuscaValorFicha("B", "VM", snpWork("cdMatricula").Value,
                                                         snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                                         9, 1, 1198, locTipoFicha)

                    ' In this 1198 branch the VM reading is not checked for being positive. The
                    ' fallback for the current hourly value stops at the 1198 entry's vlMensal.
                    locValorSlrHoraMes = ValorHoraVerbaBaseMedia(snpWorkCalculo("cdVerbaBase").Value,
                                                                     PVerba)

                    If locValorSlrHoraMes = 0 Then
                        locValorSlrHoraMes = arrayVerbaFicha(arrayVerbaApontador(1198).Apontador).vlMensal
                    End If

                    locQtIntegralMedia = BuscaValorFicha("B", "QI", snpWork("cdMatricula").Value,
                                           snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                           9, 1, 1198, locTipoFicha)
                    locValorSlrMesAnt = BuscaValorFicha("B", "VI", snpWork("cdMatricula").Value,
                                                        snpWork("Sqcontrato").Value, snpWork("DtCompetencia").Value,
                                                        9, 1, 1198, locTipoFicha)
                End If
                ' Last resort when the previous hourly value is still 0: use the vlMensal of a
                ' stored 1017 record whose vlMensal or vlMedia is positive.
                If locValorSlrHoraAnt = 0 Then
                    ' A nonzero PProvisao opens a FichaFinanceira snapshot for this employee,
                    ' contract and competence into snpWork1.
                    If PProvisao Then 'Verifica Provisão
                        glbSQL = "Select * from FichaFinanceira "
                        glbSQL &= " where cdMatricula = " & snpWork("cdMatricula").Value
                        glbSQL &= " and sqContrato = " & snpWork("Sqcontrato").Value
                        glbSQL &= " and dtCompetencia = #" & VB6Methods.Format6(snpWork("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL &= " and tpCalculo = 9 and sqHabilitacao = 1"
                        glbSQL &= " and cdVerba = 1017 and (vlMensal > 0 or vlMedia > 0)"
                        glbSQL &= " and inRetificacao = 'B'"

                        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                              glbPlataforma, snpWork1) Then
                        End If

                    Else
                        ' Otherwise snpFichaMedia is built once by subGeraFichaMedia when still
                        ' Nothing, then filtered and reopened as a snapshot in snpWork1. The
                        ' filter has no cdMatricula or sqContrato condition, so it works on
                        ' whatever snpFichaMedia already holds.
                        If snpFichaMedia Is Nothing Then
                            subGeraFichaMedia()
                        End If

                        glbSQL = " dtCompetencia = #" & VB6Methods.Format6(snpWork("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL &= " and tpCalculo = 9 and sqHabilitacao = 1"
                        glbSQL &= " and cdVerba = 1017 and (vlMensal > 0 or vlMedia > 0)"
                        glbSQL &= " and inRetificacao = 'B'"

                        snpFichaMedia.Filter = glbSQL

                        snpWork1 = snpFichaMedia.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                    End If

                    ' Only the first matching row is read, and snpWork1 is closed on both paths.
                    If Not snpWork1.EOF Then
                        locValorSlrHoraAnt = snpWork1("vlMensal").Value
                    End If
                    snpWork1.Close()

                End If

            End If
        End If
    End Sub

End Module
