' Selects rows of Periodo13SParcelas joined to their Periodo13SAquisicao period for the employee
' in sncFuncionario, filtered by GlcTipoCalculo and the point period, and walks them one by one.
' Each row sets module-level state (locTpCalculo13s, the pay-in-payroll flags, the parcel and
' payment dates). The row's values are then copied into verb entries of arrayVerbaFicha, or its
' charges are rebuilt, or the 13S payroll and period routines are called. The query runs in two
' passes: first for rows whose Tp13Salario is not 'F', then for at most one 'F' row. State set in
' the first pass is still present in the second. Setting glcIgnoraCalculo to True and exiting is
' how the method tells its caller to skip the employee.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GP.Deficiencia
Imports Torravo.GP.Tabelas

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Toast

Imports GP.Documentos
Imports GP.Tabelas
Imports Microsoft.Office.Interop
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Module modCALCULO


    ''' <summary>
    ''' Works only on the current rows of sncFuncionario, snpInstalacaoGeral and the verb arrays;
    ''' dadosSelecaoFuncionario is only passed on to ProcessaCalculo for types 5, 6 and 7. The
    ''' method exits early in three ways: a failed recordset, a rescission date outside the period
    ''' for types 1 and 2, or a missing payroll programming for a parcel.
    ''' </summary>
    Public Sub MovtoTemDecimo(dadosSelecaoFuncionario As Seleciona)

        ' The yyyy/mm text sorts in the same order as the dates do, because the year has four
        ' digits and the month is zero-padded. So "<" means the calculation month is earlier than
        ' the month held in locGlcDataCalculo.
        If Format6(glcDataCalculo, "yyyy/mm") < Format6(locGlcDataCalculo, "yyyy/mm") OrElse sncFuncionario("TemDecimo").Value <> 0 Then 'ini - corrigido erro quando mudai o calculo de setembro para fevereiro.
            ' Nothing is done unless no overdue-vacation rescission processing is flagged, the
            ' installation enables 13S, and the employee has In13Sal = "S".
            If GlfProcessaFeriasVencidasResc = 0 AndAlso snpInstalacaoGeral("inInstalacaoDecimo").Value = "S" AndAlso sncFuncionario("In13Sal").Value = "S" Then    '11/02/2005
                ' Stays empty when the stored rescission date is not a valid date; it is read only
                ' by the 'R' parcel clause for types 1 and 2.
                Dim DtRescisao As String = ""
                ' Pass flag: zero during the first pass, set to True (-1 as a Short) before the
                ' second, 'F'-only pass.
                Dim Tem13SFGTS As Short
                ' Avos sent to HabilitaMedia; it stays zero except for types 1 and 2.
                Dim locAvosParcela As Double
                If IsDate6(sncFuncionario("dtRescisao").Value) Then
                    DtRescisao = sncFuncionario("dtRescisao").Value
                End If
                glbSQL = "SELECT "
                ' With vacation-with-rescission or types 1 and 2, every matching row is read;
                ' otherwise Top 1 keeps only the first row in the order set at the end of the
                ' query.
                If locFeriasComRescisao Or GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then
                Else
                    glbSQL = "SELECT Top 1 "
                End If
                glbSQL &= " Periodo13SAquisicao.NrAnoPeriodo,"
                glbSQL &= "Periodo13SAquisicao.NrAvosPeriodo," ''05022010
                glbSQL &= "Periodo13SAquisicao.NrAvosTrabalhados,"
                glbSQL &= "Periodo13SAquisicao.NrAvosPerdidos,"
                glbSQL &= "Periodo13SAquisicao.NrAvosAbonados,"
                glbSQL &= "Periodo13SAquisicao.NrAvosComplemento," ''15022010
                glbSQL &= "Periodo13SAquisicao.DtInicioPeriodo,"
                glbSQL &= "Periodo13SAquisicao.DtFimPeriodo,"
                glbSQL &= " Periodo13SParcelas.Tp13Salario,"
                glbSQL &= "Periodo13SParcelas.dtParcela,"
                glbSQL &= "Periodo13SParcelas.NrMesProjetado,"
                glbSQL &= "Periodo13SParcelas.NrAvosTrab,"
                glbSQL &= "Periodo13SParcelas.NrAvosProjetado,"
                glbSQL &= "Periodo13SParcelas.NrAvosParcela,"
                glbSQL &= "Periodo13SParcelas.InPagtoParcela,"
                glbSQL &= "Periodo13SParcelas.PcParcela,"
                glbSQL &= "Periodo13SParcelas.VlParcela,"
                glbSQL &= "Periodo13SParcelas.CdTipoMedia,"
                glbSQL &= "Periodo13SParcelas.InDesconta13sAnterior,"
                glbSQL &= "Periodo13SParcelas.InPagaFolhaMes,"
                glbSQL &= "Periodo13SParcelas.InPagaAdtoAnterior,"
                glbSQL &= "Periodo13SParcelas.DtPagamento,"
                glbSQL &= "Periodo13SParcelas.VlAnterior,"
                glbSQL &= "Periodo13SParcelas.PcAnterior,"
                glbSQL &= "Periodo13SParcelas.VlMediaAnterior,"
                glbSQL &= "Periodo13SParcelas.PcMediaAnterior,"
                glbSQL &= "Periodo13SParcelas.InParcela,"
                glbSQL &= "Periodo13SParcelas.InPagaMediaParcela,"
                glbSQL &= "Periodo13SParcelas.InPagaAvosPerdidos,"
                glbSQL &= "Periodo13SParcelas.VlBase13S,"
                glbSQL &= "Periodo13SParcelas.VlBaseMedia13S,"
                glbSQL &= "Periodo13SParcelas.VlCalculado,"
                glbSQL &= "Periodo13SParcelas.VlMediaCalculado,"
                glbSQL &= "Periodo13SParcelas.PcVlCalculado,"
                glbSQL &= "Periodo13SParcelas.PcVlMediaCalculado,"
                glbSQL &= "Periodo13SParcelas.InColetivo "
                glbSQL &= "  FROM Periodo13SParcelas, Periodo13SAquisicao"
                glbSQL &= " Where (Periodo13SParcelas.cdMatricula =" & sncFuncionario("cdMatricula").Value
                glbSQL &= " and Periodo13SParcelas.sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
                ' The first pass leaves out Tp13Salario 'F'; those rows are read in the second
                ' pass.
                glbSQL &= " and Periodo13SParcelas.Tp13Salario <> 'F'"
                ' Runs at most twice: once with Tem13SFGTS zero, once with it set.
                Do
                    If Tem13SFGTS Then
                        ' The second pass rebuilds the query from scratch, always with Top 1 and
                        ' only Tp13Salario 'F', whatever the calculation type.
                        glbSQL = "SELECT Top 1 "
                        glbSQL &= " Periodo13SAquisicao.NrAnoPeriodo,"
                        glbSQL &= "Periodo13SAquisicao.NrAvosPeriodo," ''05022010
                        glbSQL &= "Periodo13SAquisicao.NrAvosTrabalhados,"
                        glbSQL &= "Periodo13SAquisicao.NrAvosPerdidos,"
                        glbSQL &= "Periodo13SAquisicao.NrAvosAbonados,"
                        glbSQL &= "Periodo13SAquisicao.NrAvosComplemento," ''15022010
                        glbSQL &= "Periodo13SAquisicao.DtInicioPeriodo,"
                        glbSQL &= "Periodo13SAquisicao.DtFimPeriodo,"
                        glbSQL &= " Periodo13SParcelas.Tp13Salario,"
                        glbSQL &= "Periodo13SParcelas.dtParcela,"
                        glbSQL &= "Periodo13SParcelas.NrMesProjetado,"
                        glbSQL &= "Periodo13SParcelas.NrAvosTrab,"
                        glbSQL &= "Periodo13SParcelas.NrAvosProjetado,"
                        glbSQL &= "Periodo13SParcelas.NrAvosParcela,"
                        glbSQL &= "Periodo13SParcelas.InPagtoParcela,"
                        glbSQL &= "Periodo13SParcelas.PcParcela,"
                        glbSQL &= "Periodo13SParcelas.VlParcela,"
                        glbSQL &= "Periodo13SParcelas.CdTipoMedia,"
                        glbSQL &= "Periodo13SParcelas.InDesconta13sAnterior,"
                        glbSQL &= "Periodo13SParcelas.InPagaFolhaMes,"
                        glbSQL &= "Periodo13SParcelas.InPagaAdtoAnterior,"
                        glbSQL &= "Periodo13SParcelas.DtPagamento,"
                        glbSQL &= "Periodo13SParcelas.VlAnterior,"
                        glbSQL &= "Periodo13SParcelas.PcAnterior,"
                        glbSQL &= "Periodo13SParcelas.VlMediaAnterior,"
                        glbSQL &= "Periodo13SParcelas.PcMediaAnterior,"
                        glbSQL &= "Periodo13SParcelas.InParcela,"
                        glbSQL &= "Periodo13SParcelas.InPagaMediaParcela,"
                        glbSQL &= "Periodo13SParcelas.InPagaAvosPerdidos,"
                        glbSQL &= "Periodo13SParcelas.VlBase13S,"
                        glbSQL &= "Periodo13SParcelas.VlBaseMedia13S,"
                        glbSQL &= "Periodo13SParcelas.VlCalculado,"
                        glbSQL &= "Periodo13SParcelas.VlMediaCalculado,"
                        glbSQL &= "Periodo13SParcelas.PcVlCalculado,"
                        glbSQL &= "Periodo13SParcelas.PcVlMediaCalculado,"
                        glbSQL &= "Periodo13SParcelas.InColetivo "
                        glbSQL &= "  FROM Periodo13SParcelas, Periodo13SAquisicao"
                        glbSQL &= " Where (Periodo13SParcelas.cdMatricula =" & sncFuncionario("cdMatricula").Value
                        glbSQL &= " and Periodo13SParcelas.sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
                        glbSQL &= " and Periodo13SParcelas.Tp13Salario = 'F'"
                    End If

                    ' Types 1 and 2 go on only if the calculation month is earlier than
                    ' locGlcDataCalculo's month, or the rescission date falls inside
                    ' glcPeriodoPontoDe to glcPeriodoPontoAte, compared as yyyy/mm/dd text.
                    If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then
                        If Format6(glcDataCalculo, "yyyy/mm") < Format6(locGlcDataCalculo, "yyyy/mm") _
                           OrElse (Format6(glcDtCalcRescisao, "yyyy/mm/dd") >= Format6(glcPeriodoPontoDe, "yyyy/mm/dd") _
                                 And Format6(glcDtCalcRescisao, "yyyy/mm/dd") <= Format6(glcPeriodoPontoAte, "yyyy/mm/dd")) Then
                        Else
                            ' No query is run; the caller sees glcIgnoraCalculo set and skips this
                            ' employee.
                            glcIgnoraCalculo = True
                            Exit Sub
                        End If
                        ' Takes non-'R' parcels dated in the rescission month and year that have a
                        ' calculated value or a calculated average above zero.
                        glbSQL &= " and ((Periodo13SParcelas.inParcela <> 'R' "
                        glbSQL &= "  and (year(Periodo13SParcelas.dtParcela) = " & Year(sncFuncionario("dtRescisao").Value) ''2007
                        glbSQL &= "  and  month(Periodo13SParcelas.dtParcela) = " & Month(sncFuncionario("dtRescisao").Value) & ")"  ''2007
                        glbSQL &= "  and (vlCalculado > 0 or vlMediaCalculado > 0))"
                        ' Also takes the 'R' parcel dated exactly on the rescission date. The date
                        ' is written as a hash-delimited literal in month/day/year order.
                        glbSQL &= " or (Periodo13SParcelas.inParcela='R' and Periodo13SParcelas.dtParcela = #" & Format6(DtRescisao, "mm/dd/yyyy") & "#))"
                    ElseIf GlcTipoCalculo = 3 Or GlcTipoCalculo = 5 Or GlcTipoCalculo = 6 Or GlcTipoCalculo = 7 Then
                        ' Type 3 takes 'F' parcels. Types 5, 6 and 7 take 'D' parcels of
                        ' Tp13Salario 'A', 'D', and 'D' or 'F' respectively.
                        If GlcTipoCalculo = 3 Then
                            glbSQL &= " and (Periodo13SParcelas.inParcela='F')"
                        ElseIf GlcTipoCalculo = 5 Then
                            glbSQL &= " and (Periodo13SParcelas.InParcela='D')"  ''03022010
                            glbSQL &= " and (Periodo13SParcelas.Tp13Salario='A')"
                        ElseIf GlcTipoCalculo = 6 Then
                            glbSQL &= " and (Periodo13SParcelas.InParcela='D')"  ''03022010
                            glbSQL &= " and (Periodo13SParcelas.Tp13Salario='D')"
                        ElseIf GlcTipoCalculo = 7 Then
                            glbSQL &= " and (Periodo13SParcelas.InParcela='D')"  ''03022010
                            glbSQL &= " and (Periodo13SParcelas.Tp13Salario='D' or Periodo13SParcelas.Tp13Salario='F')"
                        End If
                        ' For types 3, 5, 6 and 7 the parcel date must also lie within the point
                        ' period, bounds included.
                        glbSQL &= " and (Periodo13SParcelas.dtParcela " ''INI - 02022010
                        glbSQL &= "        Between #" & Format6(glcPeriodoPontoDe, "mm/dd/yyyy") & "#"
                        glbSQL &= "            and #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "#)" ''FIM - 02022010
                    ElseIf sncFuncionario("TemFerias").Value > 0 Then
                        glbSQL &= " and ((Periodo13SParcelas.InParcela='D'"
                        glbSQL &= "   and Periodo13SParcelas.dtParcela " ''INI - 02022010
                        glbSQL &= "        Between #" & Format6(glcPeriodoPontoDe, "mm/dd/yyyy") & "#"
                        glbSQL &= "            and #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "#)" ''FIM - 02022010
                        glbSQL &= "   or (Periodo13SParcelas.InParcela='F' "
                        glbSQL &= "   and (Periodo13SParcelas.dtParcela " ''INI - 02022010
                        glbSQL &= "        Between #" & Format6(glcPeriodoPontoDe, "mm/dd/yyyy") & "#"
                        glbSQL &= "            and #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "#)" ''FIM - 02022010
                        glbSQL &= "    or (Periodo13SParcelas.DtPagamento " ''12022010 - INI
                        glbSQL &= "        Between #" & Format6(glcPeriodoPontoDe, "mm/dd/yyyy") & "#"
                        glbSQL &= "            and #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "#)))" ''12022010 - FIM
                    Else
                        ' For any other type, only 'D' parcels dated within the point period are
                        ' taken.
                        glbSQL &= " and (Periodo13SParcelas.InParcela='D' "
                        glbSQL &= "  and Periodo13SParcelas.dtParcela " ''INI - 02022010
                        glbSQL &= "        Between #" & Format6(glcPeriodoPontoDe, "mm/dd/yyyy") & "#"
                        glbSQL &= "            and #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "#)" ''FIM - 02022010
                    End If
                    ' Both tables are listed in FROM without a join; these clauses pair each
                    ' parcel with the acquisition row of the same matricula, contract and year.
                    glbSQL &= " and ((Periodo13SAquisicao.cdMatricula = Periodo13SParcelas.cdMatricula"
                    glbSQL &= "   and Periodo13SAquisicao.sqContrato = Periodo13SParcelas.sqContrato)"
                    glbSQL &= "   and Periodo13SAquisicao.nrAnoPeriodo = Periodo13SParcelas.nrAnoPeriodo)"
                    ' Descending Tp13Salario puts 'F' before 'D' before 'A', and InParcela then
                    ' sorts ascending. With Top 1 this order decides which single row is used.
                    glbSQL &= " order by Periodo13SParcelas.Tp13Salario Desc, Periodo13SParcelas.InParcela"

                    ' On failure the method exits without setting glcIgnoraCalculo.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDynaset, glbPlataforma, snpWorkDecimo) Then
                        Exit Sub
                    End If
                    While Not snpWorkDecimo.EOF
                        ' Only for 'F' parcels with types above 8 and a valid payment date. In
                        ' another month the row is skipped when verb 1038's monthly value is zero;
                        ' in the calculation month it is skipped when that value is above zero.
                        If (snpWorkDecimo("inParcela").Value = "F" And GlcTipoCalculo > 8) Then
                            If IsDate6(snpWorkDecimo("DtPagamento").Value) Then
                                If Format6(snpWorkDecimo("DtPagamento").Value, "yyyy/mm") <> Format6(glcDataCalculo, "yyyy/mm") Then
                                    ' For example, with DtPagamento in the month before
                                    ' glcDataCalculo and vlMensal of 1038 at 0, the row is
                                    ' skipped.
                                    If arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlMensal = 0 Then
                                        GoTo ProximoDecimo
                                    End If
                                Else
                                    If arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlMensal > 0 Then
                                        GoTo ProximoDecimo
                                    End If
                                End If
                            End If
                        End If
                        ' These module-level values are read by the charge and 13S routines called
                        ' further down.
                        locInPagtoFolha = snpWorkDecimo("InPagaFolhaMes").Value
                        locInParcela13s = snpWorkDecimo("inParcela").Value
                        locSqHabilitacao13s = 1
                        ' Tp13Salario maps to locTpCalculo13s: 'A' gives 5, 'D' gives 6, and
                        ' anything else gives 7. Each kind keeps its own pay-in-payroll flag.
                        If snpWorkDecimo("Tp13Salario").Value = "A" Then
                            locTpCalculo13s = 5
                            ' For type 3 the advance flag is forced to "N"; otherwise any
                            ' InPagaFolhaMes value other than "S" becomes "N".
                            If GlcTipoCalculo = 3 Then ''22042011
                                locInPagtoFolha13sAdto = "N"
                            Else
                                locInPagtoFolha13sAdto = If(snpWorkDecimo("InPagaFolhaMes").Value <> "S", "N", "S")
                            End If
                        ElseIf snpWorkDecimo("Tp13Salario").Value = "D" Then
                            locTpCalculo13s = 6
                            ' Types 1 and 2 force the annual and final flags to "N" instead of
                            ' copying InPagaFolhaMes.
                            If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then ''22042011
                                locInPagtoFolha13sAnual = "N"
                            Else
                                locInPagtoFolha13sAnual = If(snpWorkDecimo("InPagaFolhaMes").Value <> "S", "N", "S")
                            End If
                        Else
                            locTpCalculo13s = 7
                            If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then ''22042011
                                locInPagtoFolha13sFinal = "N"
                            Else
                                locInPagtoFolha13sFinal = If(snpWorkDecimo("InPagaFolhaMes").Value <> "S", "N", "S")  ''corrigi para 14 salário 26022009.
                            End If
                        End If
                        ' Picks the payment date. An 'F' row always uses glcDataCalculo and also
                        ' reloads the annual competence for the calculation year.
                        If snpWorkDecimo("Tp13Salario").Value = "F" Then
                            locDtPagto13Slr = glcDataCalculo
                            locDtParcela13sAnual = BuscaCompetenciaDecimoTerceiroAnual(sncFuncionario("cdMatricula").Value,
                                sncFuncionario("Sqcontrato").Value,
                                Format6(glcDataCalculo, "yyyy")) ''03022011
                        ElseIf Not (GlcTipoCalculo = 1 Or GlcTipoCalculo = 3) And snpWorkDecimo("InPagaFolhaMes").Value = "S" Then
                            If snpInstalacaoGeral("tpRegimeIR").Value = "C" Then
                                locDtPagto13Slr = DateAdd6("m", 1, glcDataCalculo)
                            Else
                                locDtPagto13Slr = glcDataCalculo
                            End If
                        ElseIf snpWorkDecimo("InPagaFolhaMes").Value = "S" Then  ''07052009
                            locDtPagto13Slr = glcDataCalculo
                        Else
                            ' Not paid in payroll: the row's own DtPagamento is used.
                            locDtPagto13Slr = snpWorkDecimo("DtPagamento").Value
                        End If
                        ' Keeps the advance and annual parcel and payment dates. The 1341
                        ' calculations below read them when a later row of another kind is
                        ' handled.
                        If snpWorkDecimo("Tp13Salario").Value = "A" Then
                            locDtParcela13sAdto = snpWorkDecimo("dtParcela").Value
                            locDtPagto13SlrAdto = locDtPagto13Slr
                        ElseIf snpWorkDecimo("Tp13Salario").Value = "D" Then
                            locDtParcela13sAnual = snpWorkDecimo("dtParcela").Value
                            locDtPagto13SlrAnual = locDtPagto13Slr
                        End If
                        ' Type 10 does no verb, charge or 13S work for the row; it only moves to
                        ' the next row.
                        If GlcTipoCalculo = 10 Then
                        ElseIf (((GlcTipoCalculo = 1 Or GlcTipoCalculo = 2) And snpWorkDecimo("inParcela").Value <> "R") Or GlcTipoCalculo > 8) AndAlso (snpWorkDecimo("inParcela").Value = "D" And snpWorkDecimo("Tp13Salario").Value <> "F" And snpInstalacaoGeral("inNaoTransita13Folha").Value) Then ''09072009
                            If snpWorkDecimo("Tp13Salario").Value = "D" Then ''30092010
                                ' ValorFicha fills verb 1151 from code 1005 at the parcel date.
                                ' Its integral is moved into vlIntegralD of 1006, and 1006 is
                                ' marked for writing and movement with no monthly value.
                                ValorFicha("VI", 6, 0, "C", snpWorkDecimo("dtParcela").Value, 1005, 1151, 0)
                                arrayVerbaFicha(arrayVerbaApontador(1006).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(1151).Apontador).vlIntegral
                                arrayVerbaFicha(arrayVerbaApontador(1006).Apontador).vlMensal = 0
                                arrayVerbaFicha(arrayVerbaApontador(1006).Apontador).inGravaFicha.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(1006).Apontador).InHabilitadoMovto.Value = "S"
                                ' 1151 is cleared after each copy, so the next ValorFicha read
                                ' does not start from the previous amount.
                                arrayVerbaFicha(arrayVerbaApontador(1151).Apontador).vlIntegral = 0
                                ValorFicha("VI", 6, 0, "C", snpWorkDecimo("dtParcela").Value, 1007, 1151, 0)
                                arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(1151).Apontador).vlIntegral
                                arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).vlMensal = 0
                                arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).inGravaFicha.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).InHabilitadoMovto.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(1151).Apontador).vlIntegral = 0
                            ElseIf snpWorkDecimo("Tp13Salario").Value = "A" Then
                                ' An 'A' row copies only the 1007 to 1008 pair, read with
                                ' calculation type 5 instead of 6.
                                ValorFicha("VI", 5, 0, "C", snpWorkDecimo("dtParcela").Value, 1007, 1151, 0)
                                arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(1151).Apontador).vlIntegral
                                arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).vlMensal = 0
                                arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).inGravaFicha.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).InHabilitadoMovto.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(1151).Apontador).vlIntegral = 0
                            End If
                        Else
                            ' Charge path: IRRF for 13S runs first, and only when the employee has
                            ' inIR = "S".
                            If sncFuncionario("inIR").Value = "S" Then
                                Call EncargosIRRF13S() ''-> Não está ficando valor zerado o IR já calculado com 13s pagos, como são valores duplicados o valor do IR que tem grossup é menor.
                                '21052010
                            End If
                            ' When TpInss is "N", verb 1341 is rebuilt from earlier charges
                            ' instead of running the INSS and fund routines.
                            If sncFuncionario("TpInss").Value = "N" Then
                                If sncFuncionario("inIR").Value = "S" Then
                                    ''11012011 - INI
                                    arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).qtIntegral = 0
                                    arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).QtMensal = 0
                                    If snpWorkDecimo("Tp13Salario").Value = "A" Then
                                        ' 'A' row: the integral is just the type 5 charges up to
                                        ' this payment date.
                                        arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlIntegral = BuscaEncargosAnterior(5, glcDataCalculo, locDtPagto13Slr, 1176, -1, 1341, False, False, True) ''11012011
                                    ElseIf snpWorkDecimo("Tp13Salario").Value = "D" Then ''17032011
                                        ' 'D' row: the advance part is added only when an advance
                                        ' payment date is held, so a missing advance leaves the
                                        ' integral as it was.
                                        If IsDate6(locDtPagto13SlrAdto) Then ''19032011
                                            arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlIntegral = BuscaEncargosAnterior(5, "01/" & Format6(locDtParcela13sAdto, "mm/yyyy"), _
                                                            locDtPagto13SlrAdto, 1176, -1, 1341, False, False, True)
                                        End If
                                        arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal = BuscaEncargosAnterior(6, glcDataCalculo, locDtPagto13Slr, 1176, -1, 1341, False, False, True) ''11012011
                                        ' When a multi-contract employee of type 9 finds no type 6
                                        ' charge, GlcTipoCalculo is set to 6 for the retry
                                        ' (seventh argument True) and then set back to 9.
                                        ' BuscaEncargosAnterior may read the global.
                                        If sncFuncionario("TemMultiContrato").Value = 1 And GlcTipoCalculo = 9 And arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal = 0 Then
                                            GlcTipoCalculo = 6
                                            arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal = BuscaEncargosAnterior(6, glcDataCalculo, locDtPagto13Slr, 1176, -1, 1341, True, False, True)
                                            GlcTipoCalculo = 9
                                        End If
                                        ' The integral is the earlier-parcel part plus this
                                        ' parcel's part; for example 100 from the advance and 40
                                        ' from this parcel give 140.
                                        arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal
                                    Else ''Final
                                        ' 'F' row: the same build, using the annual parcel as the
                                        ' earlier part and type 7 for this parcel.
                                        If IsDate6(locDtPagto13SlrAnual) Then
                                            arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlIntegral = BuscaEncargosAnterior(6, "01/" & Format6(locDtParcela13sAnual, "mm/yyyy"), _
                                                            locDtPagto13SlrAnual, 1176, -1, 1341, False, False, True)
                                        End If
                                        arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal = BuscaEncargosAnterior(7, glcDataCalculo, locDtPagto13Slr, 1176, -1, 1341, False, False, True) ''11012011
                                        arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal
                                        ''13062011
                                    End If
                                    ' If 1341 was not enabled for movement, it is kept only as an
                                    ' integral (monthly zeroed), written, and marked with process
                                    ' "N" and habilitation "B".
                                    If arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).InHabilitadoMovto.Value = "N" Then
                                        arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).vlMensal = 0
                                        arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).inGravaFicha.Value = "S"
                                        arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).InHabilitadoMovto.Value = "S"
                                        arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).inHabilitadoProcesso.Value = "N"
                                        arrayVerbaFicha(arrayVerbaApontador(1341).Apontador).tpHabilitacao.Value = "B"
                                    End If
                                    ' For 'D' rows with IR, verb 1128 takes its earlier charges,
                                    ' looked up with the current GlcTipoCalculo, as integral only.
                                    ' It is marked "I" for movement rather than "S".
                                    If snpWorkDecimo("Tp13Salario").Value = "D" And sncFuncionario("inIR").Value = "S" Then ''29062010
                                        arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).qtIntegral = 0
                                        arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).QtMensal = 0
                                        arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagto13Slr, 1128, 0, 1128, False, False, True) ''06022011
                                        arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlMensal = 0
                                        arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).inGravaFicha.Value = "S"
                                        arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).InHabilitadoMovto.Value = "I"
                                        arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).inHabilitadoProcesso.Value = "N"
                                        arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).tpHabilitacao.Value = "B"
                                    End If
                                    ''11012011 - FIM
                                End If
                            Else
                                ' Employees with any other TpInss go through the regular INSS and
                                ' fund 13S routines.
                                Call EncargosINSS13S()
                                Call EncargosFundo13S()
                            End If
                            ' FGTS for 13S runs for every tpFGTS other than "N", whichever INSS
                            ' path was taken.
                            If sncFuncionario("tpFGTS").Value <> "N" Then
                                Call EncargosFGTS13S()
                            End If
                            ' Gate per row kind. 'A' needs type 1, 2, 3, 5 or above 8; 'D' needs
                            ' 1, 2, 3, 6 or above 8. 'F' needs 1, 2, 3, 7 or above 8 and also
                            ' either an 'R' parcel under types 1 and 2 or InPagaDif13S = "S". For
                            ' example, type 6 lets a 'D' row through and stops an 'A' row.
                            If ((snpWorkDecimo("Tp13Salario").Value <> "A") OrElse (GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Or GlcTipoCalculo = 3 Or GlcTipoCalculo = 5 Or GlcTipoCalculo > 8)) AndAlso
                                ((snpWorkDecimo("Tp13Salario").Value <> "D") OrElse (GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Or GlcTipoCalculo = 3 Or GlcTipoCalculo = 6 Or GlcTipoCalculo > 8)) AndAlso
                                ((snpWorkDecimo("Tp13Salario").Value <> "F") OrElse ((GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Or GlcTipoCalculo = 3 Or GlcTipoCalculo = 7 Or GlcTipoCalculo > 8) AndAlso (((GlcTipoCalculo = 1 Or GlcTipoCalculo = 2) And snpWorkDecimo("inParcela").Value = "R") _
                                OrElse snpInstalacaoGeral("InPagaDif13S").Value = "S"))) Then ''21072009
                                ' Records whether the row was sent to the payroll 13S routine.
                                locTransitouDecimoFolha = False
                                ' This payroll path covers non-'R' parcels under types 1 and 2,
                                ' and any parcel with a type above 8.
                                If ((GlcTipoCalculo = 1 Or GlcTipoCalculo = 2) And snpWorkDecimo("inParcela").Value <> "R") Or GlcTipoCalculo > 8 Then
                                    ' Rows of Tp13Salario 'F' (locTpCalculo13s 7) go to the
                                    ' payroll routine without any check.
                                    If locTpCalculo13s = 7 Then
                                        Call DecimoTerceiroNaFolha()
                                        locTransitouDecimoFolha = True
                                    Else
                                        ' An 'F' parcel of kind 'A' or 'D' is looked up as
                                        ' calculation type 3 with habilitation sequence 0, not as
                                        ' 5 or 6 with sequence 1.
                                        If snpWorkDecimo("inParcela").Value = "F" Then ''15042009
                                            locTpCalculo13s = 3 ''15042009 - IntegralFinal
                                            locSqHabilitacao13s = 0
                                        End If
                                        ' The parcel goes to payroll only when a positive verb
                                        ' 1017 value exists in the record for that matricula,
                                        ' contract, parcel date and calculation type.
                                        If modFOLHA.BuscaValorFicha("B", "VI", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, snpWorkDecimo("dtParcela").Value, locTpCalculo13s, locSqHabilitacao13s, 1017, "W") > 0 Then
                                            Call DecimoTerceiroNaFolha()
                                            locTransitouDecimoFolha = True
                                        ElseIf Not IsNull(sncFuncionario("DtReintegracao").Value) And snpWorkDecimo("inParcela").Value = "R" Then
                                        Else
                                            ' Writes "matricula/contract" and the
                                            ' missing-programming message to file number 1, then
                                            ' stops the whole method with glcIgnoraCalculo set.
                                            VBLibrary.VB6FileMethods.FilePrintLine6(1, New Object() {Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) & " Falta Cálculo Programação de 13º Salário"})
                                            glcIgnoraCalculo = True
                                            Exit Sub
                                        End If
                                    End If
                                ElseIf Not ((GlcTipoCalculo = 1 Or GlcTipoCalculo = 2) And locTransitouDecimoFolha = True) Then ''24042009
                                    ' Period path: the parcel's avos are used only for types 1 and
                                    ' 2; other types pass zero to HabilitaMedia.
                                    locAvosParcela = 0
                                    If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then
                                        locAvosParcela = snpWorkDecimo("nrAvosParcela").Value
                                    End If
                                    ' Averages are enabled over the acquisition period dates when
                                    ' the parcel has an average type or the employee is paid by
                                    ' hour or task ("H" or "T"). The installation's average type
                                    ' is used, not the parcel's.
                                    If snpWorkDecimo("cdTipoMedia").Value > 0 Or sncFuncionario("tpPagamento").Value = "H" Or sncFuncionario("tpPagamento").Value = "T" Then
                                        HabilitaMedia(snpInstalacaoGeral("cdTipoMedia").Value, snpWorkDecimo("dtInicioPeriodo").Value, snpWorkDecimo("dtFimPeriodo").Value, 0, locAvosParcela)
                                    End If
                                    ' The period calculation runs before the first-month routine,
                                    ' each using the state set above for this row.
                                    Call DecimoTerceiroPeriodo()
                                    Call DecimoTerceiroPrimeiroMes()
                                    ' For types 5, 6 and 7, a 'D' parcel also runs the full
                                    ' ProcessaCalculo, with z set to the current type just before.
                                    If GlcTipoCalculo = 5 Or GlcTipoCalculo = 6 Or GlcTipoCalculo = 7 Then
                                        If snpWorkDecimo("inParcela").Value = "D" Then
                                            z = GlcTipoCalculo
                                            Call ProcessaCalculo(dadosSelecaoFuncionario, False, False, Nothing)
                                        End If
                                    End If
                                End If
                            End If
                        End If
' Target of the skip jumps for 'F' parcels; the row is advanced without any processing.
ProximoDecimo:
                        snpWorkDecimo.MoveNext()
                    End While
                    ' After the second ('F') pass the loop ends; after the first, the flag is set
                    ' and the query is rebuilt for 'F' rows.
                    If Tem13SFGTS Then Exit Do
                    Tem13SFGTS = True
                    ' The first recordset is closed before supCreateRecordset opens the 'F' query
                    ' into the same snpWorkDecimo.
                    snpWorkDecimo.Close()
                Loop
                ' Closes the recordset left open by the second pass.
                snpWorkDecimo.Close()
            End If
        End If   'fim 07/01/2015

    End Sub

End Module
