' Adds up the INSS amounts paid in the competência month to external entities of worker categories
' 13 to 18. The amounts go into one autonomo row of the shared glbGuiaGPS array and into the
' running totals LocVlINSSAcumulado_GPS, LocVlINSSEmpresaAcumulado_GPS and
' LocVlEntidadesAcumulado_GPS. The query is built in the global glbSQL from the competência,
' branch, lotação prefix, organograma, the entity list in glbSelecaoAutonomo2 and the lotação list
' in the Seleciona argument. It is then read through supCreateRecordset. With the analytic option
' on, each payment is also written to GPSAnalitica, reusing glbSQL for the INSERT. These totals
' are only added to, never reset here, so repeated calls keep accumulating.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VB = Microsoft.VisualBasic
Imports System.Reflection
Imports GP.Dominio
Imports GP.DAO
Imports SULibrary
Imports VBLibrary

Partial Public Module modGPGPS

    'VARIÁVEIS DO MÓDULO

    ''DESCRIÇÃO: ROTINA PRINCIPAL PARA AGRUPAMENTO PARA OS PAGAMENTOS A AUTONOMOS
    ''PARÂMETROS: DATA DA COMPETENCIA
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Function AcumulaGPSAutonomoseFuncionarios(PdtCompetencia As Object, PInstalacaoGeral As Boolean, PcdFilial As Short, PAnalitico As Boolean, PlotacaoQuebra As String, dadosSelecaoFuncionario As Seleciona) As Boolean
        'CURSORS
        Dim RegAuto As DAORecordset

        ' Starts as True; only a failure to open the payment query sets it to False.
        AcumulaGPSAutonomoseFuncionarios = True

        ' Option 1 skips the whole routine, so the function returns True without touching the
        ' guide or the totals.
        If glbSelecaoAutonomo.inOpcaoConsiderar = 1 Then
            'PARA NÃO PEGAR ESSE TIPO: 5-Sócio / Diretor sem FGTS
        Else

            ' DISTINCT applies to the full payment row plus the joined lotação and entity fields,
            ' so it only drops rows that are identical in every selected column.
            glbSQL = "SELECT DISTINCT EntidadeExternaPagamento.*  "
            glbSQL = glbSQL & " , Lotacao.cdLotacao, EntidadeExterna.naEntidade, EntidadeExterna.cdCategoriaTrabalhador,EntidadeExterna.cdAgenteNocivo "
            glbSQL = glbSQL & " FROM EntidadeExterna, EntidadeExternaPagamento, Filial "
            glbSQL = glbSQL & " , Lotacao  "
            glbSQL = glbSQL & " WHERE EntidadeExterna.cdEntidade = EntidadeExternaPagamento.cdEntidade"
            glbSQL = glbSQL & " AND  EntidadeExternaPagamento.cdFilialPagamento = Filial.CdFilial "
            ' Each payment takes its lotação through the payment's cdLocal, which is what the
            ' lotação and organograma filters below test.
            glbSQL = glbSQL & " AND EntidadeExternaPagamento.cdLocal = lotacao.cdLocal  "
            If PlotacaoQuebra <> "" Then
                ' Keeps only lotações whose code starts with PlotacaoQuebra; e.g. "01" gives
                ' Substring(Lotacao.cdLotacao, 1,2)= "01". Embedded double quotes are doubled so
                ' the literal stays closed.
                glbSQL = glbSQL & " AND Substring(Lotacao.cdLotacao, 1," & VB6Methods.Len6(PlotacaoQuebra) & ")= """ & Replace(PlotacaoQuebra, """", """""") & """"
            End If
            ' The organograma code is concatenated without quotes, so it is compared as a number.
            glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
            ' -1 is the Boolean True value stored in this column.
            glbSQL = glbSQL & " AND EntidadeExterna.inConsideraSefip = -1"
            ' Only categories 13 through 18 pass, so the category mapping in the analytic INSERT
            ' always sees one of these.
            glbSQL = glbSQL & " AND (EntidadeExterna.CdCategoriaTrabalhador = 13"
            glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 14"
            glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 15"
            glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 16"
            glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 17"
            glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 18)"
            ' A payment needs either a positive company INSS or a positive withheld contribution;
            ' payments with neither are left out.
            glbSQL = glbSQL & " AND (EntidadeExternaPagamento.VlInssEmpresa > 0 "
            glbSQL = glbSQL & "  OR  EntidadeExternaPagamento.vlDescontoContribuicao > 0) "
            ' Matches on calendar month and year of dtPagamento only, so any day of the
            ' competência month counts.
            glbSQL = glbSQL & " AND (month(dtPagamento) = " & Month(CDate(PdtCompetencia))
            glbSQL = glbSQL & " and year(dtPagamento) = " & Year(CDate(PdtCompetencia)) & ")"

            ' With a general installation all branches are summed; otherwise only payments made by
            ' PcdFilial are included.
            If PInstalacaoGeral = False Then
                glbSQL = glbSQL & " AND EntidadeExternaPagamento.cdFilialPagamento = " & PcdFilial
            End If

            ' i is shared by every loop below. After the guide search it holds the index of the
            ' autonomo row, or one past the end when there is none, and the accumulation loop
            ' relies on that value.
            Dim i As Short

20:         For i = 1 To VB6ArrayMethods.UBound6(modGPLIB.glbSelecaoAutonomo2, 1)
30:             If Val(modGPLIB.glbSelecaoAutonomo2(i)) = 0 And i > 1 Then
40:                 Exit For
41:             ElseIf modGPLIB.glbSelecaoAutonomo2(i) = "0" Then
50:                 glbSQL = glbSQL & " AND (EntidadeExterna.cdEntidade > 0 "
60:                 Exit For
70:             Else
80:                 If i = 1 Then
90:                     glbSQL = glbSQL & " AND EntidadeExterna.cdEntidade in ("
100:                End If
110:                glbSQL = glbSQL & Val(modGPLIB.glbSelecaoAutonomo2(i)) & ","
120:            End If
130:        Next i

140:        If VB6ArrayMethods.UBound6(modGPLIB.glbSelecaoAutonomo2, 1) > 0 Then
150:            glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1) & ")"
160:        End If

170:        For i = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
180:            If i = 1 Then
190:                glbSQL = glbSQL & " AND ("
200:            Else
210:                glbSQL = glbSQL & " OR "
220:            End If
230:            If dadosSelecaoFuncionario.inSelecionaExceto = -1 Then glbSQL = glbSQL & " NOT "
240:            glbSQL = glbSQL & "Lotacao.cdLotacao LIKE """ & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(i)), """", """""") & "*"""
250:        Next i

260:        If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1) > 0 Then
270:            glbSQL = glbSQL & ")"
280:        End If

            ' Opens the payment query as a dynaset into RegAuto; on failure the function returns
            ' False and skips all accumulation.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, RegAuto) Then
300:            AcumulaGPSAutonomoseFuncionarios = False
310:            GoTo Final
320:        End If

330:        If Not RegAuto.EOF Then
340:            For i = 1 To VB6ArrayMethods.UBound6(glbGuiaGPS, 1)
350:                If glbGuiaGPS(i).cdEntidade = 0 And glbGuiaGPS(i).tpCategoriaTrabalhador = eTipoTrabalhador.tpAutonomo Then
360:                    Exit For
370:                End If
380:            Next i

390:            Do While Not RegAuto.EOF
400:                LocVlINSSAcumulado_GPS = LocVlINSSAcumulado_GPS + TruncaDecimal(RegAuto("vlDescontoContribuicao").Value, 2)
410:                LocVlINSSEmpresaAcumulado_GPS = LocVlINSSEmpresaAcumulado_GPS + TruncaDecimal(RegAuto("VlInssEmpresa").Value, 2)
420:                LocVlEntidadesAcumulado_GPS = LocVlEntidadesAcumulado_GPS + TruncaDecimal(RegAuto("vlOutrasEntidades").Value, 2)


                    ' If no autonomo row was found, the array grows by one, and the new last slot
                    ' becomes the row with cdEntidade 0 and the autonomo type. Later records then
                    ' reuse that same i.
                    If i > VB6ArrayMethods.UBound6(glbGuiaGPS, 1) Then
440:                    ReDim Preserve glbGuiaGPS(VB6ArrayMethods.UBound6(glbGuiaGPS, 1) + 1)

450:                    i = VB6ArrayMethods.UBound6(glbGuiaGPS, 1)

460:                    glbGuiaGPS(i).cdEntidade = 0
470:                    glbGuiaGPS(i).tpCategoriaTrabalhador = eTipoTrabalhador.tpAutonomo
480:                End If

490:                glbGuiaGPS(i).vlEmpresa = CDec(glbGuiaGPS(i).vlEmpresa + RegAuto("VlInssEmpresa").Value)
500:                glbGuiaGPS(i).vlEntidade = CDec(glbGuiaGPS(i).vlEntidade + RegAuto("vlOutrasEntidades").Value)
510:                glbGuiaGPS(i).vlSegurado = CDec(glbGuiaGPS(i).vlSegurado + RegAuto("vlDescontoContribuicao").Value)

520:                If PAnalitico = True Then
                        ''**** GRAVAR VALORES DA ENTIDADE
                        glbSQL = "INSERT INTO GPSAnalitica ("
540:                    glbSQL = glbSQL & "cdFilial, "
550:                    glbSQL = glbSQL & "cdLotacao, "
560:                    glbSQL = glbSQL & "cdMatricula, "
570:                    glbSQL = glbSQL & "sqContrato, "
580:                    glbSQL = glbSQL & "nmFuncionario, "
590:                    glbSQL = glbSQL & "dtAdmissao,"
600:                    glbSQL = glbSQL & "cdAgenteNocivo,"
610:                    glbSQL = glbSQL & "cdCategoriaTrabalhador, "
620:                    glbSQL = glbSQL & "tpCategoriaTrabalhador, "
630:                    glbSQL = glbSQL & "cdEntidade, "
640:                    glbSQL = glbSQL & "vlBase, "
650:                    glbSQL = glbSQL & "vlBase13, "
660:                    glbSQL = glbSQL & "vlSegurado) "
670:                    glbSQL = glbSQL & " VALUES ("
680:                    glbSQL = glbSQL & PcdFilial & ", "
690:                    glbSQL = glbSQL & "" & """" & Replace(RegAuto("cdLotacao").Value & "", """", """""") & """" & ", "
700:                    glbSQL = glbSQL & RegAuto("cdEntidade").Value & ", "
710:                    glbSQL = glbSQL & "0, "
720:                    glbSQL = glbSQL & "" & """" & Replace(RegAuto("naEntidade").Value & "", """", """""") & """" & ", "
730:                    glbSQL = glbSQL & "null,"
740:                    glbSQL = glbSQL & RegAuto("cdAgenteNocivo").Value & ","
750:                    glbSQL = glbSQL & RegAuto("cdCategoriaTrabalhador").Value & ", "

760:                    Select Case RegAuto("cdCategoriaTrabalhador").Value
                            ' Categories in this list write tpCategoriaTrabalhador 2 and all
                            ' others write 1. Because the query admits only 13 to 18, every row
                            ' written here gets 2. cdMatricula receives the entity code, and the
                            ' cdEntidade column gets the guide row's value, which is 0.
                            Case 5, 11, 13, 14, 15, 16, 17, 18, 22, 23, 24, 25
780:                            glbSQL = glbSQL & "2, "
790:                        Case Else '6; 7; 8; 9; 10; 12; 19
800:                            glbSQL = glbSQL & "1, "
810:                    End Select
820:                    glbSQL = glbSQL & glbGuiaGPS(i).cdEntidade & ", "

830:                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TruncaDecimal(RegAuto("vlBrutoINSS").Value, 2)) & ", "
840:                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0.0) & ", "
850:                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TruncaDecimal(RegAuto("vlDescontoContribuicao").Value, 2)) & ") "

                        ' A failed INSERT restores the mouse pointer and jumps to the end. The
                        ' recordset is then not closed, the guide row is not truncated, and the
                        ' return value stays True.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
880:                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
890:                        GoTo FecharRecordset
900:                    End If
910:                End If
920:                RegAuto.MoveNext()
930:            Loop
940:            RegAuto.Close()


                'Trunca valores da GPS
                If i > 0 Then
941:                glbGuiaGPS(i).vlEmpresa = TruncaDecimal(glbGuiaGPS(i).vlEmpresa, 2)
942:                glbGuiaGPS(i).vlEntidade = TruncaDecimal(glbGuiaGPS(i).vlEntidade, 2)
943:                glbGuiaGPS(i).vlSegurado = TruncaDecimal(glbGuiaGPS(i).vlSegurado, 2)
944:            End If

950:        End If
' Both labels sit just before the closing End If, so either jump simply ends the function with the
' return value already set.
Final:
FecharRecordset:
        End If

    End Function

End Module
