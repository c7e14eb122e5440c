' Computes the fund-of-vacations charge and configures related payroll verbas, then walks the
' employee's active pension funds to enable the vacation base, discount and origin verbas they
' point to. Every verba is reached as arrayVerbaFicha(arrayVerbaApontador(code).Apontador), so
' fixed codes and codes read from fund rows share one lookup path. The routine works on
' module-shared state: sncFuncionario for the current employee, glc* calculation parameters,
' glbSQL with the recordsets snpWork2, snpWork3 and glbSnapShot, and loc* variables it writes for
' later use. Diagnostics are written to file number 1.
Imports VBLibrary
Imports SULibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' PLeituraTabela is only forwarded to BuscaEncargosAnterior. Nothing runs for calculation type
    ''' 9 when the point period ends before the reference period starts; both dates are formatted as
    ''' zero-padded year-first strings, which sort as text in the same order as the dates
    ''' themselves.
    ''' </summary>
    Public Sub EncargosFundoFerias(PLeituraTabela As Boolean)

        '--Encargos de Fundo de Férias-->>
        If Not (GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0)) Then
            ' For type 10 the routine is skipped entirely when the retroactive-charges setting is
            ' semEncargos.
            If Not (GlcTipoCalculo = 10 And glcCalculoRetroativoEncargos = enuCalculoRetroativoEncargos.semEncargos) Then
                ' Every verba block here follows the same guard: it works only while
                ' InHabilitadoMovto is "N" and ends by setting it to "S", so a verba already
                ' enabled keeps its values and is not recomputed by this routine.
                If arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).InHabilitadoMovto.Value = "N" Then
                    'Fundo de férias

                    'Limpeza da Verba para liberar a digitacao
                    arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).QtMensal = 0

                    '**Apropriando ao mês imediatamente anterior**, que é de onde
                    '  são geradas as férias
                    arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, 1177, 0 - 1, 1342, False, PLeituraTabela, True)

                    '-------------------------sempre recalcula a verba
                    EncargosFundoFeriascomProcesso20()

                    ' The flags are set only after EncargosFundoFeriascomProcesso20 returns, so
                    ' that call runs while verba 1342 still shows InHabilitadoMovto "N" and holds
                    ' the value just fetched from BuscaEncargosAnterior.
                    arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).tpHabilitacao.Value = "B"
                End If

                ' Only TpInss "T", "2" or "E" go on to the 1177 reset and the pension-fund setup;
                ' any other type leaves after the 1342 step.
                If sncFuncionario("TpInss").Value = "T" Or sncFuncionario("TpInss").Value = "2" Or sncFuncionario("TpInss").Value = "E" Then
                    'Tratamento abaixo compora em 121
                    If arrayVerbaFicha(arrayVerbaApontador(1177).Apontador).InHabilitadoMovto.Value = "N" Then
                        ' Verba 1177 is zeroed rather than computed, and this happens after it was
                        ' already passed as a source code to BuscaEncargosAnterior above.
                        arrayVerbaFicha(arrayVerbaApontador(1177).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1177).Apontador).QtMensal = 0

                        arrayVerbaFicha(arrayVerbaApontador(1177).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1177).Apontador).vlMensal = 0

                        arrayVerbaFicha(arrayVerbaApontador(1177).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1177).Apontador).InHabilitadoMovto.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1177).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1177).Apontador).tpHabilitacao.Value = "B"
                    End If
                    '--Encargos de Fundo de Férias<<--

                    '=========================================================================
                    '--Configura a Verba Base_Ferias-->>
                    If sncFuncionario("cdVinculoEmpresa").Value <> sncFuncionario("cdVinculoEmpregaticio").Value Then
                        ' When the company link differs from the employment link, fund membership
                        ' comes from MovimentoFuncao; its start and end columns are aliased to
                        ' dtInicio and dtFim so the loop reads both sources by the same field
                        ' names.
                        glbSQL = "Select cdMatricula,sqContrato,cdFundoPrevidencia,dtinicioFundoPrev as dtInicio,"
                        glbSQL = glbSQL & " dtFimFundoPrev as dtFim,nrInscricaoFundoPrev from MovimentoFuncao "
                        glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
                        glbSQL = glbSQL & "    and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
                        glbSQL = glbSQL & "   and (cdFundoPrevidencia > 0)"

                        ' Keeps funds still active on the calculation date, ending on or after it
                        ' or with no end. The #mm/dd/yyyy# literal is the Jet date syntax, hence
                        ' month first here, unlike the yyyy/mm/dd comparison above.
                        glbSQL = glbSQL & "   and (dtFimFundoPrev >= #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & "    or  dtFimFundoPrev is null)"
                        ' The fund order matters below, because the 1397 count is done by the
                        ' first fund that finds it still zero.
                        glbSQL = glbSQL & " ORDER BY cdFundoPrevidencia"
                    Else
                        ' The employee's own fund history already has dtInicio and dtFim, filtered
                        ' by the same active-on-date rule.
                        glbSQL = "Select * From HistoricoFundoPrevidencia "
                        glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
                        glbSQL = glbSQL & "    and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
                        glbSQL = glbSQL & "   and (cdFundoPrevidencia > 0)"

                        glbSQL = glbSQL & "   and (dtFim >= #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & "    or  dtFim is null)"
                        glbSQL = glbSQL & " ORDER BY cdFundoPrevidencia"
                    End If

                    ' snpWork2 holds the active funds; snpWork3 is opened once per fund inside the
                    ' loop and closed before MoveNext. If this query cannot be opened the whole
                    ' fund setup is skipped.
                    If supCreateRecordset(glbSQL, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          dbOpenForwardOnly, _
                                          glbPlataforma, _
                                          snpWork2) = True Then
                        ' With no active fund, the employee is logged and the routine ends without
                        ' configuring any fund verbas.
                        If snpWork2.EOF Then
                            VB6FileMethods.FilePrintLine6(1, "Funcionário= " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & "Sem Fundo de Previdência ")
                            Exit Sub
                        End If

                        Do While Not snpWork2.EOF

                            ' With locUtilizaTabelasRetroativas the fund type is read from the
                            ' history table for the calculation month and year, for example month
                            ' 3 of year Y reads nrMes = 3 and nrAno = Y; otherwise it is read from
                            ' the current table by code alone.
                            If locUtilizaTabelasRetroativas Then
                                glbSQL = "Select * From TipoFundoPrevidencia_Historico "
                            Else
                                glbSQL = "Select * From TipoFundoPrevidencia "
                            End If

                            glbSQL = glbSQL & " Where cdFundoPrevidencia =" & snpWork2("cdFundoPrevidencia").Value
                            If locUtilizaTabelasRetroativas Then
                                glbSQL = glbSQL & "   and nrMes =" & Month(glcDataCalculo)
                                glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
                            End If

                            ' If the fund type query cannot be opened the routine exits at once,
                            ' leaving any remaining funds unprocessed.
                            If supCreateRecordset(glbSQL, _
                                                  0, _
                                                  glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  dbOpenForwardOnly, _
                                                  glbPlataforma, _
                                                  snpWork3) = True Then
                                ' A fund code with no type row is logged, and the loop still moves
                                ' on to the next fund.
                                If snpWork3.EOF Then
                                    VB6FileMethods.FilePrintLine6(1, "Funcionário= " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " com Fundo de Previdência " & snpWork2("cdFundoPrevidencia").Value & " não Cadastrado")
                                Else

                                    ' loccdTipoPlano is only ever assigned 1 here; when no fund
                                    ' has plan type 1 it keeps whatever value it held before the
                                    ' call.
                                    If snpWork3("cdTipoPlano").Value = 1 Then
                                        loccdTipoPlano = snpWork3("cdTipoPlano").Value
                                    End If

                                    ' The month count for verba 1397 runs only while its
                                    ' qtIntegral is still 0, so with several funds it is normally
                                    ' done by the first one with a valid start date; a fund whose
                                    ' query finds no rows leaves it at 0 and a later fund tries
                                    ' again.
                                    If VB6Methods.IsDate6(snpWork2("dtInicio").Value) And (arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).qtIntegral = 0) Then
                                        'fundo de férias
                                        'Verifica no cadastro do histórico de previdência quando
                                        'foi o pagamento das contribuições
                                        modFOLHA.locSQL = "SELECT * from Periodo13SAquisicaoMesesTrab "
                                        modFOLHA.locSQL = modFOLHA.locSQL & " where (CdMatricula = " & sncFuncionario("cdMatricula").Value
                                        modFOLHA.locSQL = modFOLHA.locSQL & " and SqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                                        ' Rows are limited to the calendar year of the fund start
                                        ' date, and glcDataCalculo supplies only the upper month
                                        ' bound.
                                        modFOLHA.locSQL = modFOLHA.locSQL & " and year(DtCompetencia) = " & Year(snpWork2("dtInicio").Value)
                                        modFOLHA.locSQL = modFOLHA.locSQL & " and month(DtCompetencia) <= " & Month(glcDataCalculo)
                                        modFOLHA.locSQL = modFOLHA.locSQL & " order by DtCompetencia"

                                        ' This call passes no recordset argument; its rows are
                                        ' read through glbSnapShot below.
                                        If supCreateRecordset(modFOLHA.locSQL, _
                                                              0, _
                                                              glbDataBaseEmpresa, _
                                                              glbDatabaseEmpresaODBC, _
                                                              dbOpenForwardOnly, _
                                                              glbPlataforma) = True Then
                                            ' Each row adds 1 to qtIntegral, and rows with
                                            ' stPerdeAvosMes "S" also add 1 to QtMensal, which
                                            ' therefore holds lost months until it is turned
                                            ' around below.
                                            Do While Not glbSnapShot.EOF
                                                If glbSnapShot("stPerdeAvosMes").Value = "S" Then
                                                    arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).QtMensal += 1
                                                End If
                                                arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).qtIntegral += 1

                                                glbSnapShot.MoveNext()
                                            Loop
                                            glbSnapShot.Close()

                                            ' The counts are added before this check, so when 1397
                                            ' is already enabled the increments still land in its
                                            ' quantities while its values and flags are left
                                            ' alone.
                                            If arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).InHabilitadoMovto.Value = "N" Then
                                                ' Worked example: 5 rows with 2 marked "S" leave
                                                ' qtIntegral 5 and QtMensal 2 after the loop; here
                                                ' QtMensal becomes 5 - 2 = 3 months kept, vlIntegral
                                                ' becomes 5 and vlMensal 0.
                                                arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).qtIntegral - arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).QtMensal
                                                arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).qtIntegral           'saldo
                                                arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).vlMensal = 0           'desconto do período

                                                arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).inGravaFicha.Value = "S"
                                                arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).InHabilitadoMovto.Value = "S"
                                                arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).inHabilitadoProcesso.Value = "N"
                                                arrayVerbaFicha(arrayVerbaApontador(1397).Apontador).tpHabilitacao.Value = "B"
                                            End If

                                            'grava na ficha a verba configurada em TipoFundoPrevidencia
                                        End If
                                    End If



                                    ' cdVerbaBaseFerias and cdVerbaDescFerias from the fund type
                                    ' row are verba codes, converted with CInt and mapped through
                                    ' arrayVerbaApontador like the fixed codes above.
                                    If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseFerias").Value)).Apontador).InHabilitadoMovto.Value = "N" Then
                                        arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseFerias").Value)).Apontador).inGravaFicha.Value = "S"
                                        arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseFerias").Value)).Apontador).InHabilitadoMovto.Value = "S"
                                        arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseFerias").Value)).Apontador).inHabilitadoProcesso.Value = "N"
                                        arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseFerias").Value)).Apontador).tpHabilitacao.Value = "B"
                                        ' LoccdVerbaBaseFerias is set only when this fund actually
                                        ' enabled the base verba; if that verba was already
                                        ' enabled, for example by an earlier fund sharing it, the
                                        ' variable keeps its prior value.
                                        LoccdVerbaBaseFerias = snpWork3("cdVerbaBaseFerias").Value
                                    End If

                                    'Verificando se a Verba de Desconto da Folha, possui Verba Origem
                                    'A verba de origem, não pode ser Ignorada no Tratamento do
                                    'Fundo de Previdencia, deve-se ATENTAR a ORDEM de Instalação, da Histórica
                                    'Portanto, Ao ser Instalada, a Verba de Origem não pode ser ignorada
                                    If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFerias").Value)).Apontador).cdverbaOrigem > 0 Then
                                        ' locVerbaOrigem stays set after the loop; with several
                                        ' funds it holds the last origin found.
                                        locVerbaOrigem = arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFerias").Value)).Apontador).cdverbaOrigem

                                        ' Fund codes above 1 leave the origin verba untouched and
                                        ' only log that the discount verba was ignored; codes of 1
                                        ' or lower enable the origin verba instead of the discount
                                        ' verba.
                                        If snpWork3("cdFundoPrevidencia").Value > 1 Then
                                            'Somente ignora a Verba de Origem de Fundo de Previdencia
                                            'quando o Fundo de Previdencia em Caso válido, for Maior que 2
                                            VB6FileMethods.FilePrintLine6(1, "Funcionário: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Fundo Prev.(" & snpWork3("cdFundoPrevidencia").Value & ") Verba Desc.Folha (" & snpWork3("cdVerbaDescFerias").Value & ") => Foi Ingnorada")
                                            VB6FileMethods.FilePrintLine6(1, "          => Pois está Instalada como Destino da Verba Vinculo  (" & locVerbaOrigem & ")")
                                        Else
                                            'Ajustes Feitos para Configurar Corretamente a Verba de Origem
                                            If arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value = "N" Then
                                                arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inGravaFicha.Value = "S"
                                                arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value = "S"
                                                arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value = "N"
                                                arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).tpHabilitacao.Value = "B"
                                            End If
                                        End If
                                    Else
                                        ' Without an origin verba, the discount verba itself is
                                        ' enabled with the same four flags.
                                        If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFerias").Value)).Apontador).InHabilitadoMovto.Value = "N" Then
                                            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFerias").Value)).Apontador).inGravaFicha.Value = "S"
                                            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFerias").Value)).Apontador).InHabilitadoMovto.Value = "S"
                                            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFerias").Value)).Apontador).inHabilitadoProcesso.Value = "N"
                                            arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFerias").Value)).Apontador).tpHabilitacao.Value = "B"
                                        End If
                                    End If
                                End If
                            Else
                                Exit Sub
                            End If
                            ' snpWork3 is closed for every fund whose query opened, including the
                            ' not-registered case, before the fund cursor advances.
                            snpWork3.Close()
                            snpWork2.MoveNext()

                        Loop
                        snpWork2.Close()
                    End If

                    '--Configura a Verba Base_Ferias<<--
                End If
            End If
        End If

    End Sub


End Module
