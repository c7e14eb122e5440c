' Computes the pension-fund charges tied to the thirteenth salary for the current employee,
' working on the shared arrayVerbaFicha entries that arrayVerbaApontador locates by verba code.
' EncargosFundo13S first fills verba 1341 from BuscaEncargosAnterior, picking the mode and date
' range from GlcTipoCalculo and the employee's thirteenth-salary settings. Then, for TpInss values
' T, 2 or E, it reads the employee's active pension funds and, for each one, the fund type row
' that names its base and deduction verbas. Those verbas are switched on for the ficha, and their
' codes are left in the glcVerba globals for later steps. Missing funds and ignored verbas are
' written as lines to file number 1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.TipoRecordset

Imports VBLibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' Reads calculation state from module globals (GlcTipoCalculo, glcDataCalculo and the
    ''' locDtPagto/locDtParcela dates), as well as the current sncFuncionario and snpWorkDecimo
    ''' rows. It changes only arrayVerbaFicha entries and the glcVerba and loccdTipoPlano globals.
    ''' </summary>
    Public Sub EncargosFundo13S()
        Dim locVerbaOrigem As Double
        ' The yyyy/mm/dd strings are compared as text. This gives date order because year, month
        ' and day have fixed widths and run from most to least significant. The method does
        ' nothing for type 9 when the period's end date falls before the reference start date.
        If GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then
            Exit Sub
        End If
        ' Only the quantities of 1341 are reset here. Its values are set or added to in the
        ' branches below, so a += adds to whatever vlIntegral already held.
        arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).QtMensal = 0

        ' This branch runs for types below 9 other than 2. Type 2 and all types of 9 and above go
        ' to the Else branch, which uses mode 9.
        If GlcTipoCalculo < 9 And Not (GlcTipoCalculo = 2 Or GlcTipoCalculo = 10) Then
            '______________________________________________________________________________
            If sncFuncionario("TemDecimo").Value = 0 Then
                ' With no thirteenth salary, mode 6 is taken over the single day glcDataCalculo to
                ' glcDataCalculo. That result becomes the monthly value and is also added to the
                ' integral.
                arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal = _
                    BuscaEncargosAnterior(6, glcDataCalculo, glcDataCalculo, 1176, -1, 1341, False, False, True)
                arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlIntegral += _
                    arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal
            ElseIf snpWorkDecimo("Tp13Salario").Value = "A" Then
                ' For Tp13Salario "A", only the integral is set, using mode 5 from the calculation
                ' date to the thirteenth payment date. vlMensal keeps its earlier value.
                arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlIntegral = _
                    BuscaEncargosAnterior(5, glcDataCalculo, locDtPagto13Slr, 1176, -1, 1341, False, False, True)
            ElseIf snpWorkDecimo("Tp13Salario").Value = "D" Then
                ' For "D", the integral is filled only when the advance payment date is a valid
                ' date. The range then starts on the first day of the advance installment's month,
                ' so an installment in month 11 yields "01/11/" followed by its year.
                If VB6Methods.IsDate6(locDtPagto13SlrAdto) Then
                    arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlIntegral = _
                        BuscaEncargosAnterior(5, "01/" & VB6Methods.Format6(locDtParcela13sAdto, "mm/yyyy", 0, 0), locDtPagto13SlrAdto, 1176, -1, 1341, False, False, True)
                End If
                ' The monthly part (mode 6, up to the thirteenth payment date) is then added on
                ' top of the advance amount held in vlIntegral.
                arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal = _
                    BuscaEncargosAnterior(6, glcDataCalculo, locDtPagto13Slr, 1176, -1, 1341, False, False, True)
                arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlIntegral += _
                    arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal
            Else
                ' Any other Tp13Salario takes the annual dates. The integral uses mode 6 from the
                ' first of the annual installment's month, and mode 7 supplies the monthly part,
                ' which is added on.
                If VB6Methods.IsDate6(locDtPagto13SlrAnual) Then
                    arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlIntegral = _
                        BuscaEncargosAnterior(6, "01/" & VB6Methods.Format6(locDtParcela13sAnual, "mm/yyyy", 0, 0), locDtPagto13SlrAnual, 1176, -1, 1341, False, False, True)
                End If
                arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal = _
                    BuscaEncargosAnterior(7, glcDataCalculo, locDtPagto13Slr, 1176, -1, 1341, False, False, True)
                arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlIntegral += _
                    arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal
            End If

        Else
            ' Type 2 and types of 9 and above take mode 9 up to the payroll payment date. The
            ' integral is replaced, not added to.
            arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlIntegral = _
                BuscaEncargosAnterior(9, glcDataCalculo, locDtPagtoFolha, 1176, -1, 1341, False, False, True)
        End If
        ' Enabling pattern used throughout: an entry not yet enabled for movement is marked to be
        ' written to the ficha ("S"), enabled for movement, disabled for processing and given
        ' habilitation type "B". Here the monthly value is also cleared, so only vlIntegral is
        ' kept.
        If arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).InHabilitadoMovto.Value = "N" Then
            arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).tpHabilitacao.Value = "B"
        End If
        ' The fund lookup below happens only for these three TpInss codes. For any other code the
        ' method ends after 1341 is set.
        If sncFuncionario("TpInss").Value = "T" Or sncFuncionario("TpInss").Value = "2" Or sncFuncionario("TpInss").Value = "E" Then
            ' Verba 1176 (the one passed to every BuscaEncargosAnterior call above) is zeroed
            ' completely when it is first enabled.
            If arrayVerbaFicha(arrayVerbaApontador(1176).Apontador).InHabilitadoMovto.Value = "N" Then
                arrayVerbaFicha(arrayVerbaApontador(1176).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1176).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1176).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1176).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1176).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1176).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1176).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1176).Apontador).tpHabilitacao.Value = "B"
            End If
            '_____________________________________________________________Aqui
            '  Ao Se Processar Uma Folha de Férias Deve-se Procurar o Contrato Pelo Historico de Fundo de Previdencia
            If sncFuncionario("cdVinculoEmpresa").Value <> sncFuncionario("cdVinculoEmpregaticio").Value Then
                ' MovimentoFuncao aliases its fund dates to dtInicio and dtFim. This lets the loop
                ' read the same field names whichever source table was queried.
                glbSQL = "Select cdMatricula,sqContrato,cdFundoPrevidencia,dtinicioFundoPrev as dtInicio," & _
                         " dtFimFundoPrev as dtFim,nrInscricaoFundoPrev from MovimentoFuncao "
                glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value & _
                         "    and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
                glbSQL = glbSQL & "   and (cdFundoPrevidencia > 0)"
                ' The date goes in as a #mm/dd/yyyy# literal. The parentheses keep the "or ... is
                ' null" inside the date test, so the matricula and contract filter still applies
                ' to open-ended rows.
                glbSQL = glbSQL & "   and (dtFimFundoPrev >= #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "    or  dtFimFundoPrev is null)"
                ' Funds are visited in ascending cdFundoPrevidencia order. This matters for the
                ' code > 1 test on linked deduction verbas below.
                glbSQL = glbSQL & " ORDER BY cdFundoPrevidencia"
            Else
                glbSQL = "Select * From HistoricoFundoPrevidencia "
                glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value & _
                         "    and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
                glbSQL = glbSQL & "   and (cdFundoPrevidencia > 0)"
                glbSQL = glbSQL & "   and (dtFim >= #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "    or  dtFim is null)"
                glbSQL = glbSQL & " ORDER BY cdFundoPrevidencia"
            End If
            ' supCreateRecordset signals success with -1 (True), and Not -1 is 0, so only a
            ' successful open enters. On failure the method ends silently.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Firehose_ApenasLeitura, glbPlataforma, snpWork2)) = 0 Then
                If snpWork2.EOF Then
                    ' An employee with no active fund is logged, and the method stops before any
                    ' fund verba is enabled.
                    VB6FileMethods.FilePrintLine6(1, "Funcionário= " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & "Sem Fundo de Previdência ")
                    Exit Sub
                Else
' Loop head: each pass handles the current snpWork2 row, advances it, and jumps back here while
' rows remain.
lpFundoPrevidencia13SAgain:
                    ' With retroactive tables, the historical fund-type table is filtered to the
                    ' month and year of glcDataCalculo. Otherwise the current table is used.
                    If locUtilizaTabelasRetroativas Then
                        glbSQL = "Select * From TipoFundoPrevidencia_Historico "
                    Else
                        glbSQL = "Select * From TipoFundoPrevidencia "
                    End If
                    glbSQL = glbSQL & " Where cdFundoPrevidencia =" & snpWork2("cdFundoPrevidencia").Value
                    If locUtilizaTabelasRetroativas Then
                        glbSQL = glbSQL & "   and nrMes =" & CStr(Month(CDate(glcDataCalculo)))
                        glbSQL = glbSQL & "   and nrAno =" & CStr(Year(CDate(glcDataCalculo)))
                    End If
                    ' If the fund-type query itself fails, the method exits at once and later
                    ' funds are not processed.
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Firehose_ApenasLeitura, glbPlataforma, snpWork3)) = 0 Then
                        ' An unregistered fund is logged, and the loop moves on to the next fund.
                        If snpWork3.EOF Then
                            VB6FileMethods.FilePrintLine6(1, "Funcionário= " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " com Fundo de Previdência " & snpWork2("cdFundoPrevidencia").Value & " não Cadastrado")
                        Else
                            ' loccdTipoPlano is updated only when the plan type is 1. Any other
                            ' type leaves its earlier value.
                            If snpWork3("cdTipoPlano").Value = 1 Then
                                loccdTipoPlano = snpWork3("cdTipoPlano").Value
                            End If
                            'Calcula a Quantidade de Meses Trabalhados
                            If VB6Methods.IsDate6(snpWork2("dtInicio").Value) And arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).qtIntegral = 0 Then
                                ' Months are counted only while verba 1397 still has qtIntegral 0.
                                ' Once one fund has counted at least one month, later funds skip
                                ' this step.
                                locSQL = "SELECT * from Periodo13SAquisicaoMesesTrab "
                                locSQL = locSQL & " where (CdMatricula = " & sncFuncionario("cdMatricula").Value
                                locSQL = locSQL & " and SqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                                ' Only competence rows in the year of the fund's start date are
                                ' counted, up to the calculation month. A calculation in month 5
                                ' counts months 1 through 5 of that year.
                                locSQL = locSQL & " and year(DtCompetencia) = " & Year(CDate(snpWork2("dtInicio").Value))
                                locSQL = locSQL & " and month(DtCompetencia) <= " & Month(CDate(glcDataCalculo))
                                locSQL = locSQL & " order by DtCompetencia"
                                ' Called without a target recordset, so the rows come back in
                                ' glbSnapShot, which is read and then closed here.
                                If (Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Firehose_ApenasLeitura, glbPlataforma)) = 0 Then
                                    Do While Not glbSnapShot.EOF
                                        ' QtMensal counts the months flagged as losing avos, and
                                        ' qtIntegral counts all the months returned.
                                        If glbSnapShot("stPerdeAvosMes").Value = "S" Then
                                            arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).QtMensal += 1
                                        End If
                                        arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).qtIntegral += 1
                                        glbSnapShot.MoveNext()
                                    Loop
                                    glbSnapShot.Close()
                                    If arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).InHabilitadoMovto.Value = "N" Then
                                        ' On first enabling, QtMensal becomes months kept and
                                        ' vlIntegral holds the total count. For example, 5 rows
                                        ' with 1 flagged give qtIntegral 5, QtMensal 4, vlIntegral
                                        ' 5 and vlMensal 0. If 1397 was already enabled, QtMensal
                                        ' stays as the flagged count.
                                        arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).qtIntegral _
                                                                                                     - arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).QtMensal
                                        arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).qtIntegral
                                        arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).vlMensal = 0
                                        arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).inGravaFicha.Value = "S"
                                        arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).InHabilitadoMovto.Value = "S"
                                        arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).inHabilitadoProcesso.Value = "N"
                                        arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).tpHabilitacao.Value = "B"

                                    End If
                                End If
                            End If
                            ' These globals keep the last processed fund's verba codes for use
                            ' after this method returns.
                            glcVerbaBase_Encargo13Slr = snpWork3("cdVerbaBase13Slr").Value
                            glcVerbaBase_EncargoEmp13Slr = snpWork3("cdVerbaBaseEmp13Slr").Value
                            glcVerbaDesc_Encargo13Slr = snpWork3("cdVerbaDesc13Slr").Value
                            glcVerbaDesc_EncargoEmp13Slr = snpWork3("cdverbaDescEmp13Slr").Value
                            ' The employee and employer base verbas named by the fund type are
                            ' enabled with the same pattern as 1341.
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaBase13Slr").Value).Apontador).InHabilitadoMovto.Value = "N" Then
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaBase13Slr").Value).Apontador).inGravaFicha.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaBase13Slr").Value).Apontador).InHabilitadoMovto.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaBase13Slr").Value).Apontador).inHabilitadoProcesso.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaBase13Slr").Value).Apontador).tpHabilitacao.Value = "B"
                            End If
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaBaseEmp13Slr").Value).Apontador).InHabilitadoMovto.Value = "N" Then
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaBaseEmp13Slr").Value).Apontador).inGravaFicha.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaBaseEmp13Slr").Value).Apontador).InHabilitadoMovto.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaBaseEmp13Slr").Value).Apontador).inHabilitadoProcesso.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaBaseEmp13Slr").Value).Apontador).tpHabilitacao.Value = "B"
                            End If
                            ' A deduction verba with an origin verba is handled through that
                            ' origin. For fund codes above 1 it is logged as ignored and nothing
                            ' is enabled. Otherwise the origin verba is enabled instead of the
                            ' deduction verba itself.
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaDesc13Slr").Value).Apontador).cdverbaOrigem > 0 Then 'Tratamento Para Verba Vinculo
                                locVerbaOrigem = arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaDesc13Slr").Value).Apontador).cdverbaOrigem
                                If snpWork3("cdFundoPrevidencia").Value > 1 Then
                                    VB6FileMethods.FilePrintLine6(1, "Funcionário: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Fundo Prev.(" & snpWork3("cdFundoPrevidencia").Value & ") Verba Desc.Folha (" & snpWork3("cdVerbaDesc13Slr").Value & ") => Foi Ingnorada")
                                    VB6FileMethods.FilePrintLine6(1, "          => Pois está Instalada como Destino da Verba Vinculo  (" & locVerbaOrigem & ")")
                                ElseIf arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value = "N" Then
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inGravaFicha.Value = "S"
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value = "S"
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value = "N"
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).tpHabilitacao.Value = "B"
                                End If
                            ElseIf arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaDesc13Slr").Value).Apontador).InHabilitadoMovto.Value = "N" Then
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaDesc13Slr").Value).Apontador).inGravaFicha.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaDesc13Slr").Value).Apontador).InHabilitadoMovto.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaDesc13Slr").Value).Apontador).inHabilitadoProcesso.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdVerbaDesc13Slr").Value).Apontador).tpHabilitacao.Value = "B"
                            End If
                            ' The employer deduction verba is always enabled directly, with no
                            ' origin-verba check.
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdverbaDescEmp13Slr").Value).Apontador).InHabilitadoMovto.Value = "N" Then
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdverbaDescEmp13Slr").Value).Apontador).inGravaFicha.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdverbaDescEmp13Slr").Value).Apontador).InHabilitadoMovto.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdverbaDescEmp13Slr").Value).Apontador).inHabilitadoProcesso.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("cdverbaDescEmp13Slr").Value).Apontador).tpHabilitacao.Value = "B"
                            End If
                            '______________________________________________________________________________________________ as 2 verbas a seguir criadas - 27/04/2022
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork3("CD_VERBA_CONSUP_13S").Value).Apontador).InHabilitadoMovto.Value = "N" Then
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("CD_VERBA_CONSUP_13S").Value).Apontador).inGravaFicha.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("CD_VERBA_CONSUP_13S").Value).Apontador).InHabilitadoMovto.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("CD_VERBA_CONSUP_13S").Value).Apontador).inHabilitadoProcesso.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("CD_VERBA_CONSUP_13S").Value).Apontador).tpHabilitacao.Value = "B"
                            End If
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork3("CD_VERBA_CONSUP_13S_PARAM_2").Value).Apontador).InHabilitadoMovto.Value = "N" Then
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("CD_VERBA_CONSUP_13S_PARAM_2").Value).Apontador).inGravaFicha.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("CD_VERBA_CONSUP_13S_PARAM_2").Value).Apontador).InHabilitadoMovto.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("CD_VERBA_CONSUP_13S_PARAM_2").Value).Apontador).inHabilitadoProcesso.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(snpWork3("CD_VERBA_CONSUP_13S_PARAM_2").Value).Apontador).tpHabilitacao.Value = "B"
                            End If
                        End If
                    Else
                        Exit Sub
                    End If
                    ' snpWork3 is closed on each pass, including after a not-registered log line,
                    ' before the next fund is fetched.
                    snpWork3.Close()
                    snpWork2.MoveNext()
                    If Not snpWork2.EOF Then
                        GoTo lpFundoPrevidencia13SAgain
                    End If
                    ' snpWork2 is closed only after its last row has been handled.
                    snpWork2.Close()
                End If
            End If
        End If

    End Sub

End Module
