' Writes one contract's calculated payroll items from arrayVerbaFicha into the financial-record
' tables inside one transaction, which opens before the first write and is committed at the end.
' After some logging checks, the method leaves early when the calculation produced nothing to
' record. Otherwise it walks every item, decides whether and how to record it, and queues EXEC
' sp_InsereFichaFinanceira commands into txSQL through TrataComandosSQL. While walking, it updates
' the per-person multi-contract table directly and sums GPS, FGTS and pension-fund amounts into
' typGPS, typFGTS and ArrayGRPM. Once the queued batch has run, those totals go to the
' accumulation routines, clsHistorico generates history, and types 1 and 2 append the contract to
' GlcArrayColetaResc.
Imports GARMETIX.eSocial.Model
Imports GARMETIX.eSocial.eSocialFila
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Module modCALCULO

    Public Sub GravaFichaFinanceira()
        Dim locDtPagtoCalculo As String = ""
        ' Set to -1 when an item qualifies for the provisional write at proximaVerbaNGrava. Reset
        ' to 0 at the start of every item, and again when the item is written with sqHabilitacao
        ' 0, so the jump back to gravaVerba happens at most once per item.
        Dim inGravouVerba As Short
        ' Set to -1 when an item has already been marked for recording by the code-specific cases.
        ' While it stays 0, the item is only written through its C/D rows or the provisional path.
        Dim inGravouLiquidoExistente As Short
        Dim txSQL As String = ""
        ' Passed as the sqHabilitacao argument of every record. A value of 0 makes the item stop
        ' right after its main row is queued, so it skips the GPS, FGTS, fund and C/D processing.
        Dim inSqHabilitacao As Short
        ' Calculation type actually stored, which is not always GlcTipoCalculo. It is declared at
        ' method level and never reset inside the loop, so it keeps the value chosen for the
        ' previous item. The provisional path relies on it still being 0 only when no item has yet
        ' reached the type selection.
        Dim inTipoCalTmp As Short
        Dim inVerbaComl As Short
        ' Holds the VlPercentual read for code 1024 from the multi-contract table. It is not
        ' cleared between items: when a later lookup finds no row, the value left by an earlier
        ' item is still used.
        Dim VlPercentualPendentes11 As Double
        ' Value sent in the percentual column of the main row. It defaults to the item's vlMedia
        ' and is replaced by vlIntegral in the vacation and maternity cases, where vlIntegral is
        ' then zeroed.
        Dim vlPercentualPendentes As Double
        ' GPS totals for this contract, summed item by item and handed to GPSAcumulaValoresFolha
        ' after the loop. Fields start at zero, so a run that records nothing still passes zeros.
        Dim typGPS As guiaGPS
        ' FGTS totals and percentages gathered in the loop and passed whole to
        ' FGTSAcumulaValoresFolha.
        Dim typFGTS As guiaFGTS
        ' One pension-fund accumulator per row of the first dimension of
        ' modGPGPS.GlbVerbasFundoPrev. The same row index A addresses both arrays.
        Dim ArrayGRPM() As guiaGRPM
        ' Becomes -1 only when GlcOpcaoCalculo is 5 in the early check. While nonzero, every row
        ' written gets status 'C', and the C/D rows keep vlComplemento and vlBaseCalculo.
        Dim inTeraPagtoSaldoNegativo As Short
        ' Non-empty ("F") only for items whose inVerbaFeriasFaltaAfast_FolhaCompl is 2. It turns
        ' the movement flag of that item's C and D rows from 'S' to 'T'.
        Dim txAfas3239 As String = ""
        ' Decides whether the 13th-salary codes are left out of the GPS and FGTS totals. Once set
        ' to True it is never cleared for the rest of the method, so one qualifying item affects
        ' every later item.
        Dim inTraz13Verba3052 As Short
        ' Variable verba code returned by funVerba1161SincronizaAliquota for the calculation date.
        ' It is used wherever the multi-contract updates and the inVerbaComl case list would
        ' otherwise name a fixed code.
        Dim locCdVerba1161 As Integer
        Dim locQtChar As Short
        Dim i As Short
        Dim A As Short

        ' Resolved once before the loop, so every SQL IN list and Case test below uses the same
        ' code for this run.
        locCdVerba1161 = funVerba1161SincronizaAliquota(glcDataCalculo)
        ' Sized so that every row A of GlbVerbasFundoPrev has its own accumulator. The fund loops
        ' and the final FundoPrevAcumulaValoresFolha calls both iterate 1 to this bound.
        ReDim ArrayGRPM(UBound6(modGPGPS.GlbVerbasFundoPrev, 1))

        ' Any positive amount in code 3174 is forced into the record, whatever its other flags
        ' say. The check below only logs it.
        If arrayVerbaFicha(arrayVerbaApontador(3174).Apontador).vlIntegral > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(3174).Apontador).inGravaFicha.Value = "S"
            ' The amount is compared with the contract's VlPiso and VlTeto columns. For example,
            ' with VlPiso 1000 and VlTeto 5000, an amount of 6000 is logged and still recorded.
            If arrayVerbaFicha(arrayVerbaApontador(3174).Apontador).vlIntegral < sncFuncionario("VlPiso").Value Or
                arrayVerbaFicha(arrayVerbaApontador(3174).Apontador).vlIntegral > sncFuncionario("VlTeto").Value Then
                ' Log lines are written to file number 1 as matricula/contract followed by the
                ' message. Every message in this method uses that prefix.
                FilePrintLine6(1, Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) & " vl.3174 (" & arrayVerbaFicha(arrayVerbaApontador(3174).Apontador).vlIntegral & ") Fora do Piso/Teto Vínculo")
            End If
        End If

        ' Only for tpPagamento "M" are codes 1297 and 1295 compared. Both must be positive; when
        ' they differ, the current and previous values are logged with two decimals.
        If sncFuncionario("tpPagamento").Value = "M" Then
            If arrayVerbaFicha(arrayVerbaApontador(1297).Apontador).vlIntegral > 0 And
                arrayVerbaFicha(arrayVerbaApontador(1295).Apontador).vlIntegral > 0 Then
                If arrayVerbaFicha(arrayVerbaApontador(1297).Apontador).vlIntegral <> arrayVerbaFicha(arrayVerbaApontador(1295).Apontador).vlIntegral Then
                    FilePrintLine6(1, Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) &
                               " Alteração Slr.Mensal => Atual (" & Format6(arrayVerbaFicha(arrayVerbaApontador(1297).Apontador).vlIntegral, "0.00", 0, 0) & ") => Anterior (" &
                               Format6(arrayVerbaFicha(arrayVerbaApontador(1295).Apontador).vlIntegral, "0.00", 0, 0) & ")")
                End If
            End If
        End If

        ' A positive mensal value in code 1005 is only logged, never blocked. The message names
        ' rescission when a rescission date is registered, otherwise the type-10 case. Other
        ' calculation types log nothing.
        If arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).vlMensal > 0 Then
            If IsDate6(glcDtRescisao) And glcRegistroResc = True Then
                FilePrintLine6(1, Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) &
                           " Saldo Negativo na Rescisão= " & arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).vlMensal)
            ElseIf GlcTipoCalculo = 10 Then
                FilePrintLine6(1, Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) &
                           " Saldo Negativo na Complementar= " & arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).vlMensal)
            End If
        End If
        ' And binds tighter than Or, so type 10 always enters this block. Type 9 enters only when
        ' the point period ends before the reference start. Both dates are formatted yyyy/mm/dd,
        ' so comparing them as strings orders them chronologically.
        If GlcTipoCalculo = 10 Or GlcTipoCalculo = 9 And Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then
            ' Option 5 marks the whole run as a negative-balance payment, and every row written
            ' will carry status 'C'.
            If GlcOpcaoCalculo = 5 Then
                inTeraPagtoSaldoNegativo = -1
            End If
            ' When codes 1013+1245 and 1155+1156 both sum to zero there is nothing to pay. Option
            ' 5 still proceeds with the flag set, option 6 proceeds as-is, and any other option
            ' leaves before the transaction opens, so nothing is written.
            If arrayVerbaFicha(arrayVerbaApontador(1013).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal = 0 Then
                If arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1156).Apontador).vlMensal = 0 Then
                    If GlcOpcaoCalculo = 5 Then
                        inTeraPagtoSaldoNegativo = -1
                    ElseIf GlcOpcaoCalculo <> 6 Then
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Everything from here to supCommitTrans runs in one transaction. An Exit Sub below leaves
        ' before the commit is reached.
        modSUSQL.supBeginTrans()

        ' Type 9 option 2 writes only a MovimentoVariavel row carrying code 1013's mensal value,
        ' and that only when it is positive. The whole item loop is skipped, so the GPS, FGTS and
        ' fund routines afterwards receive zeroed totals.
        If GlcTipoCalculo = 9 And GlcOpcaoCalculo = 2 Then
            If arrayVerbaFicha(arrayVerbaApontador(1013).Apontador).vlMensal > 0 Then
                glbSQL = "INSERT INTO MovimentoVariavel ("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "SqContrato, "
                glbSQL = glbSQL & "tpCalculo, "
                glbSQL = glbSQL & "sqHabilitacao, "
                glbSQL = glbSQL & "sqIntegracao, "
                glbSQL = glbSQL & "SqMovimento, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "inRetificacao, "
                glbSQL = glbSQL & "dtCompetencia, "
                glbSQL = glbSQL & "vlMovimento) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & ", " & sncFuncionario("Sqcontrato").Value
                glbSQL = glbSQL & ", " & 8
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & 9999
                glbSQL = glbSQL & ", " & 1
                glbSQL = glbSQL & ", " & 3253
                glbSQL = glbSQL & ", 'B'"
                ' The competency date uses # delimiters and the amount passes through
                ' supConverteNumeroFormatoAmericano, as every numeric SQL value in this method
                ' does.
                glbSQL = glbSQL & ", #" & locDtCompetFichaDe & "#"
                glbSQL = glbSQL & ", " & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(1013).Apontador).vlMensal)
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                End If
            End If
        Else
            ' Chooses the payment date stored with each row. Types 1, 2 and 8 to 11 use the
            ' payroll date. Type 3 prefers locDtPagtoFeriasAposInicio when it holds a date. Types
            ' 5 to 7 use the 13th-salary date. Any other type leaves it empty.
            Select Case GlcTipoCalculo
                Case 1, 2, 8, 9, 10, 11
                    locDtPagtoCalculo = locDtPagtoFolha
                Case 3
                    If IsDate6(locDtPagtoFeriasAposInicio) Then
                        locDtPagtoCalculo = locDtPagtoFeriasAposInicio
                    Else
                        locDtPagtoCalculo = locDtPagtoFerias
                    End If
                Case 5, 6, 7
                    locDtPagtoCalculo = locDtPagto13Slr
            End Select
            ' Reset before the scan below, which is the only place in this method that sets it.
            locinGravouVerbaPessoa = False
            'Se houver outro contrato b.folha = diferenca de aliquota autonomo para pessoa
            If locinIncidenciaPessoa = True And sncFuncionario("temOutroContrato").Value > 0 Then
                For Y = 1 To UBound6(arrayVerbaFicha, 1)
                    If InStr(ArrayVerbasII_IF, Format6(arrayVerbaFicha(Y).cdVerba, "0000", 0, 0)) > 0 And
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).inValorPessoa = True And
                        sncFuncionario("temOutroContrato").Value > 0 Then
                        locinGravouVerbaPessoa = True
                        Exit For
                    End If
                Next
            End If
            ' Each pass decides whether item Y is written, with which flags, and which totals it
            ' feeds. Exits from a pass go through the labels rather than through structured
            ' blocks.
            For Y = 1 To UBound6(arrayVerbaFicha, 1)
                ' Per-item flags start cleared. inTipoCalTmp and inSqHabilitacao are deliberately
                ' left with the previous item's values.
                inGravouVerba = 0
                inGravouLiquidoExistente = 0
                txAfas3239 = ""

                'verba incluida por processo 2
                If arrayVerbaFicha(Y).inVerbaFeriasFaltaAfast_FolhaCompl = 2 Then
                    txAfas3239 = "F"
                    arrayVerbaFicha(Y).InHabilitadoMovto.Value = "T"
                End If

                ' An item that the process asked to record but that has no mensal or temporary
                ' value is still recorded.
                If arrayVerbaFicha(Y).inGravaFichaProcesso.Value = "S" And arrayVerbaFicha(Y).vlMensal = 0 And arrayVerbaFicha(Y).vlTemporario = 0 Then
                    arrayVerbaFicha(Y).inGravaFicha.Value = "S"
                End If

                ' An item is suppressed when its formula ends with the 11-character text "CD000400
                ' # ", its category is F, and its formula contains one of the three
                ' VB1269/VB1270/VB1271 fragments. Later steps can still force it back on, for
                ' pension or for non-F categories.
                If Right(arrayVerbaSequencia(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).ApontadorVerbaSequencia).dsFormula, 11) = "CD000400 # " Then
                    If arrayVerbaFicha(Y).TpCategoria.Value = "F" And
                        (InStr(arrayVerbaSequencia(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).ApontadorVerbaSequencia).dsFormula, "& + @$VS01,00000@? & - VB126900 / @$VS100,00000@? *") > 0 Or
                        InStr(arrayVerbaSequencia(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).ApontadorVerbaSequencia).dsFormula, "& + @$VS01,00000@? & - VB127000 / @$VS100,00000@? *") > 0 Or
                        InStr(arrayVerbaSequencia(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).ApontadorVerbaSequencia).dsFormula, "& + @$VS01,00000@? & - VB127100 / @$VS100,00000@? *") > 0) Then
                        arrayVerbaFicha(Y).inGravaFicha.Value = "N"
                    End If
                End If
                ' Items flagged for monthly critique are only logged, with the short description
                ' from table Verba, when their mensal value is positive.
                If arrayVerbaFicha(Y).inCriticasMensais.Value = "S" Then
                    If arrayVerbaFicha(Y).vlMensal > 0 Then
                        FilePrintLine6(1, Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) &
                                   " ==> CRITICA MENSAL: " & BuscaDescricao("Verba", arrayVerbaFicha(Y).cdVerba, "cdVerba", "dsAbreviada", ""))
                    End If
                End If
                ' Category F items continue to the code-specific cases. A fixed item with only a
                ' temporary value has that value copied into vlMensal, but only when it is flagged
                ' to record and EhVerbaSistema accepts its code.
                If arrayVerbaFicha(Y).TpCategoria.Value = "F" Then
                    'grava no mensal somente verba fixa com valor vl temporario neste calculo
                    If arrayVerbaFicha(Y).vlMensal = 0 And arrayVerbaFicha(Y).vlTemporario > 0 Then
                        If arrayVerbaFicha(Y).inGravaFicha.Value = "S" And EhVerbaSistema(arrayVerbaFicha(Y).cdVerba) Then
                            arrayVerbaFicha(Y).vlMensal = arrayVerbaFicha(Y).vlTemporario
                        End If
                    End If
                ElseIf arrayVerbaFicha(Y).inHabilitadoProcesso.Value <> "N" Then
                    If arrayVerbaFicha(Y).vlMensal = 0 And arrayVerbaFicha(Y).vlTemporario > 0 Then
                        'EX-Funcionário
                        If locInSaldoSalario = "S" And locTpAvisoPrevio = "T" And arrayVerbaFicha(Y).inHabilitadoProcesso.Value = "R" And arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).vlMensal = 0 Then
                        Else
                            inGravouVerba = -1
                        End If
                    End If
                    GoTo proximaVerbaNGrava
                End If
                Select Case arrayVerbaFicha(Y).cdVerba
                    ' Code 1013 is always recorded and passed to GravaLiquido with its mensal
                    ' value. Type 9 option 2 never gets here because of the branch at the top, so
                    ' in practice only type 9 option 3 skips the GravaLiquido call.
                    Case 1013
                        arrayVerbaFicha(Y).inGravaFicha.Value = "S"
                        inGravouLiquidoExistente = -1
                        If (GlcTipoCalculo = 9 And (GlcOpcaoCalculo = 2 Or GlcOpcaoCalculo = 3)) Then
                        Else
                            Call GravaLiquido(locDtPagtoCalculo, arrayVerbaFicha(arrayVerbaApontador(1013).Apontador).vlMensal, 0, 0)
                        End If
                    ' These codes are always recorded and count as already written, so they go
                    ' through the normal path, not the provisional one.
                    Case 1017, 1110, 1155, 1156, 1157, 1198, 1241, 1297, 2100, 3242, 3243, 3244
                        arrayVerbaFicha(Y).inGravaFicha.Value = "S"
                        inGravouLiquidoExistente = -1
                    ' Codes 1004 and 1166 with a blank vlComplemento are dropped entirely.
                    ' Otherwise they are recorded, and count as written only when both vlMensal
                    ' and vlIntegralC are zero.
                    Case 1004, 1166
                        If Trim(arrayVerbaFicha(Y).vlComplemento.Value) = "" Then
                            GoTo proximaVerbaNGrava
                        End If
                        arrayVerbaFicha(Y).inGravaFicha.Value = "S"
                        If arrayVerbaFicha(Y).vlMensal = 0 And arrayVerbaFicha(Y).vlIntegralC = 0 Then
                            inGravouLiquidoExistente = -1
                        End If

                    ' In these code groups an item is recorded only when its integral value is
                    ' positive. A zero integral leaves inGravaFicha as it was, and later checks
                    ' decide.
                    Case 1003, 1276, 1277, 1278, 1279, 1281, 1282, 1283, 1284
                        If arrayVerbaFicha(Y).vlIntegral > 0 Then
                            arrayVerbaFicha(Y).inGravaFicha.Value = "S"
                            inGravouLiquidoExistente = -1
                        End If

                    Case 1280, 1287, 1288, 1289, 1290, 1291, 1292, 1293, 1294
                        If arrayVerbaFicha(Y).vlIntegral > 0 Then
                            arrayVerbaFicha(Y).inGravaFicha.Value = "S"
                            inGravouLiquidoExistente = -1
                        End If
                    Case 1302
                        If arrayVerbaFicha(Y).vlIntegral > 0 Then
                            arrayVerbaFicha(Y).inGravaFicha.Value = "S"
                            inGravouLiquidoExistente = -1
                        End If
                    Case Else

                        ' Calendar-driven fixed items follow the same rule: recorded only when
                        ' their integral value is positive.
                        If arrayVerbaFicha(Y).inVerbaCalendario = -1 And arrayVerbaFicha(Y).TpCategoria.Value = "F" Then
                            If arrayVerbaFicha(Y).vlIntegral > 0 Then
                                arrayVerbaFicha(Y).inGravaFicha.Value = "S"
                                inGravouLiquidoExistente = -1
                            End If
                        ElseIf Not (GlcTipoCalculo > 10 Or GlcTipoCalculo = 9 And GlcOpcaoCalculo = 3) Then
                            If arrayVerbaFicha(Y).inVerbaPensao = 1 Then  ' Salario
                                ' Pagto Slr c/ Ferias
                                If locinPgtoSalarioMesFerias = "S" And
                                     locMesTransitaFeriasFolha = Month(glcDataCalculo) And
                                     arrayVerbaFicha(arrayVerbaApontador(1359).Apontador).vlMensal = 0 And
                                     arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal = 0 And
                                     (GlcTipoCalculo = 9 Or GlcTipoCalculo = 1) And
                                     arrayVerbaFicha(arrayVerbaApontador(1013).Apontador).vlMensal = 0 Then
                                    Exit Select
                                End If

                                ' The pension reaches ProcessoVerba when the relevant amount is
                                ' not positive: code 1359 for type 9, code 1245 for other types.
                                ' When that amount is positive, Exit Select below skips the call.
                                If GlcTipoCalculo = 9 Then
                                    If arrayVerbaFicha(arrayVerbaApontador(1359).Apontador).vlMensal <= 0 Then
                                        GoTo ProcessoVerba
                                    End If
                                Else
                                    If arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal <= 0 Then
                                        GoTo ProcessoVerba
                                    End If
                                End If

                            ElseIf arrayVerbaFicha(Y).inVerbaPensao = 2 Then   'Ferias
                                ' For a vacation pension in type 9, a zero code 1091 or vacation
                                ' already in the payroll sends it to GravaLiquido. For other
                                ' types, a non-positive code 1245 does.
                                If GlcTipoCalculo = 9 Then
                                    If arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal <= 0 Then GoTo ProcessoVerba
                                    If locFeriasNaFolha = True Then GoTo ProcessoVerba
                                Else
                                    If arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal <= 0 Then GoTo ProcessoVerba
                                End If

                            ElseIf arrayVerbaFicha(Y).inVerbaPensao = 3 Then ' 13o.Slr
                                ' For a 13th pension, type 9 checks code 1151 and other types
                                ' check code 1245. Any other inVerbaPensao value reaches Exit
                                ' Select and never calls GravaLiquido.
                                If GlcTipoCalculo = 9 Then
                                    If arrayVerbaFicha(arrayVerbaApontador(1151).Apontador).vlMensal <= 0 Then GoTo ProcessoVerba
                                Else
                                    If arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal <= 0 Then
                                        GoTo ProcessoVerba
                                    End If
                                End If
                            End If
                            Exit Select
ProcessoVerba:
                            ' The amount sent is vlMensal plus vlIntegralD minus vlIntegralC. For
                            ' example, 500 + 50 − 20 passes 530 to GravaLiquido with the pension
                            ' type and beneficiary. Nothing is sent unless the pointed entry's
                            ' mensal value is positive.
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).vlMensal > 0 Then
                                GravaLiquido(locDtPagtoCalculo, (arrayVerbaFicha(Y).vlMensal + arrayVerbaFicha(Y).vlIntegralD - arrayVerbaFicha(Y).vlIntegralC), arrayVerbaFicha(Y).tpPensao, arrayVerbaFicha(Y).cdBeneficiario)
                            End If
                        End If

                End Select

                ' Items with a pension type, and any item whose category is not F, are always
                ' recorded. This overrides the formula suppression above.
                If arrayVerbaFicha(Y).tpPensao > 0 Then arrayVerbaFicha(Y).inGravaFicha.Value = "S"

                If arrayVerbaFicha(Y).TpCategoria.Value <> "F" Then arrayVerbaFicha(Y).inGravaFicha.Value = "S"

                ' Items still not marked for recording skip to proximaVerbaNGrava, where only the
                ' provisional write can record them.
                If arrayVerbaFicha(Y).inGravaFicha.Value <> "S" Then
                    GoTo proximaVerbaNGrava
                End If

                ' The routine receives the whole array, the index and the mensal value of code
                ' 1485. When it returns False, the item is abandoned with Continue For, which
                ' skips the provisional path too.
                If Not RecuperaVerbaFichaFinanceiraComplementarEncargos(arrayVerbaFicha(Y).cdVerba, GlcTipoCalculo, GlcOpcaoCalculo, arrayVerbaFicha, Y, arrayVerbaFicha(arrayVerbaApontador(1485).Apontador).vlMensal) Then
                    Continue For
                End If

                ' A type-9 run whose point period ends before the reference start is stored as
                ' type 10 with the retroactive sequence. Otherwise simulated runs store type 11,
                ' other runs store their own type, and type 9 always uses sequence 1.
                If GlcTipoCalculo = 9 And Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then
                    inTipoCalTmp = 10
                    inSqHabilitacao = glcSqRetroativa
                Else
                    'Tipo de calculo para historico e eSocial
                    If locPSimulado <> 0 Then
                        inTipoCalTmp = 11
                    Else
                        inTipoCalTmp = GlcTipoCalculo
                    End If
                    If GlcTipoCalculo = 9 Then
                        inSqHabilitacao = 1
                    Else
                        inSqHabilitacao = glcSqHabilitacao
                    End If
                End If

                vlPercentualPendentes = arrayVerbaFicha(Y).vlMedia
                ' Items with inValorPessoa 2 or a positive mensal value keep vlMedia as the
                ' percentual and go straight on to be written.
                If arrayVerbaFicha(Y).inValorPessoa = 2 Or arrayVerbaFicha(Y).vlMensal > 0 Then
                    'houve verba pessoa para obter o integral diferença de salario
                Else
                    ' For option-2 items when the employee has vacation, the integral moves into
                    ' the percentual column and vlIntegral is zeroed. For example, an integral of
                    ' 300 is written as percentual 300 with integral 0.
                    If arrayVerbaFicha(Y).inOpcoesVerba(2) = True And sncFuncionario("TemFerias").Value <> 0 Then
                        vlPercentualPendentes = arrayVerbaFicha(Y).vlIntegral
                        If vlPercentualPendentes = 0 Then
                            ' With a zero integral, only the C/D rows are written (via
                            ' proximaVerba) in two cases: option 9 has a positive vlIntegralC, or
                            ' type 9 has a positive vlIntegralC, movement flag "I" and a
                            ' rescission in the calculation month. Otherwise the item is skipped.
                            If (arrayVerbaFicha(Y).inOpcoesVerba(9) And arrayVerbaFicha(Y).vlIntegralC > 0) Or
                                             (GlcTipoCalculo = 9 And arrayVerbaFicha(Y).vlIntegralC > 0 And arrayVerbaFicha(Y).InHabilitadoMovto.Value = "I" And
                                               Format6(sncFuncionario("dtRescisao").Value, "yyyy/mm", 0, 0) = Format6(glcDataCalculo, "yyyy/mm", 0, 0)) Then
                                GoTo proximaVerba
                            End If
                            GoTo proximaVerbaNGrava
                        Else
                            arrayVerbaFicha(Y).vlIntegral = 0
                        End If
                    ElseIf arrayVerbaFicha(Y).inOpcoesVerba(12) = True And locTemAfastMaternidadeMes Then
                        vlPercentualPendentes = arrayVerbaFicha(Y).vlIntegral
                        If vlPercentualPendentes = 0 Then
                            GoTo proximaVerbaNGrava
                        Else
                            arrayVerbaFicha(Y).vlIntegral = 0
                        End If
                    ElseIf inGravouLiquidoExistente = 0 Then
                        GoTo proximaVerba
                    ElseIf arrayVerbaFicha(Y).vlTemporario > 0 Then
                        inGravouVerba = -1
                    End If
                End If

' Reached normally, and also from proximaVerbaNGrava with vlMensal replaced by the temporary value
' and inSqHabilitacao set to 0. In that case the item is written once more through the code below
' and then stops at the sqHabilitacao check.
gravaVerba:
                'grava a verba multipessoa
                If InStr(ArrayVerbasII_IF, Format6(arrayVerbaFicha(Y).cdVerba, "0000", 0, 0)) > 0 And
                   (sncFuncionario("TemMultiContrato").Value > 0 Or locFerias2p) And
                   (IsNumeric6(arrayVerbaFicha(Y).vlComplemento.Value) Or
                    (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).inValorPessoa = True And sncFuncionario("temOutroContrato").Value > 0)) Then
                    ' Without person incidence and with cdCI 0, the stored percentual of code 1024
                    ' for the same person, competency and type is read. Codes 1110, 1160, 1309 and
                    ' 1310 take it as their complement when it is positive.
                    If Not locinIncidenciaPessoa Then
                        If sncFuncionario("cdCI").Value = 0 Then
                            glbSQL = " Select * from " & LocnmTabelaMultiContrato
                            glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                            glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                            glbSQL = glbSQL & "   and tpcalculo =" & inTipoCalTmp
                            glbSQL = glbSQL & "   and cdVerba = 1024"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrSomenteLeitura, glbPlataforma) Then
                            End If
                            If Not glbSnapShot.EOF Then
                                VlPercentualPendentes11 = glbSnapShot("VlPercentual").Value
                            End If
                            glbSnapShot.Close()
                            If arrayVerbaFicha(Y).cdVerba = 1110 Or arrayVerbaFicha(Y).cdVerba = 1160 Or arrayVerbaFicha(Y).cdVerba = 1309 Or arrayVerbaFicha(Y).cdVerba = 1310 Then
                                If VlPercentualPendentes11 > 0 Then
                                    arrayVerbaFicha(Y).vlComplemento.Value = VlPercentualPendentes11
                                End If
                            End If
                        End If
                    End If
                    ' inVerbaComl is -1 for person-level values, or, with cdCI 0, for the listed
                    ' codes including the variable one. Only these items insert or raise rows
                    ' below.
                    inVerbaComl = 0
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).inValorPessoa = True Then
                        inVerbaComl = -1
                    ElseIf sncFuncionario("cdCI").Value = 0 Then
                        Select Case arrayVerbaFicha(Y).cdVerba
                            '1024 é aviso indeniz na rescisao
                            Case 1127, 1024, 1110, 1208, 1160, locCdVerba1161, 1309, 1310
                                inVerbaComl = -1
                        End Select
                    End If
                    ' Looks up this code's existing row for the person, competency and stored
                    ' type. The branches below insert when it is absent and raise it when present.
                    glbSQL = " Select * from " & LocnmTabelaMultiContrato
                    glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                    glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                    glbSQL = glbSQL & "   and tpcalculo =" & inTipoCalTmp
                    glbSQL = glbSQL & "   and cdVerba =" & arrayVerbaFicha(Y).cdVerba
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrSomenteLeitura, glbPlataforma) Then
                    End If
                    If glbSnapShot.EOF Then
                        ' Nothing is inserted for type 3 with TemFerias2Per 1, and nothing when
                        ' inVerbaComl is 0.
                        If (inTipoCalTmp = 3 And TemFerias2Per = 1) Then
                        ElseIf inVerbaComl <> 0 Then
                            glbSQL = "Insert into " & LocnmTabelaMultiContrato
                            glbSQL = glbSQL & " (cdPessoa,"
                            glbSQL = glbSQL & "dtCompetencia,"
                            glbSQL = glbSQL & "tpCalculo,"
                            glbSQL = glbSQL & "cdVerba,"
                            glbSQL = glbSQL & "VlPercentual,"
                            glbSQL = glbSQL & "inPrimeira,"
                            glbSQL = glbSQL & "inUnico,"
                            glbSQL = glbSQL & "MemoriaDeCalculo"
                            glbSQL = glbSQL & ") Values ("
                            glbSQL = glbSQL & sncFuncionario("cdPessoa").Value
                            glbSQL = glbSQL & ",'" & locDtCompetFichaDe & "'"
                            glbSQL = glbSQL & "," & inTipoCalTmp
                            glbSQL = glbSQL & "," & arrayVerbaFicha(Y).cdVerba
                            ' The stored VlPercentual is the integral value for person-level items
                            ' and vlAliquotaCompleta for the others.
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).inValorPessoa = True Then
                                glbSQL = glbSQL & "," & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlIntegral)
                            Else
                                glbSQL = glbSQL & "," & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlAliquotaCompleta)
                            End If
                            ' inPrimeira is 1 only for a non-person item whose complement equals
                            ' LocMaiorPercentualINSS. inUnico is always inserted as 1, and the
                            ' updates below set it to 0.
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).inValorPessoa = True Then
                                glbSQL = glbSQL & ",0"
                            Else
                                If LocMaiorPercentualINSS = arrayVerbaFicha(Y).vlComplemento.Value Then
                                    glbSQL = glbSQL & ",1"
                                Else
                                    glbSQL = glbSQL & ",0"
                                End If
                            End If
                            glbSQL = glbSQL & ",1"

                            ' The calculation memory is embedded with quotes doubled by
                            ' supDuplicaAspas, so a quote inside the text does not end the SQL
                            ' string.
                            glbSQL = glbSQL & ",'" & modSULIB.supDuplicaAspas(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).MemoriaDeCalculo) & "'"
                            glbSQL = glbSQL & ")"
                            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                            End If
                        End If
                    ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).inValorPessoa = True Then
                        If arrayVerbaFicha(Y).vlIntegral > CDbl(glbSnapShot("VlPercentual").Value) Then
                            glbSQL = " Update " & LocnmTabelaMultiContrato
                            glbSQL = glbSQL & " set VlPercentual =" & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlIntegral)
                            glbSQL = glbSQL & ", inUnico = 0"
                            glbSQL = glbSQL & ",MemoriaDeCalculo='" & modSULIB.supDuplicaAspas(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).MemoriaDeCalculo) & "'"
                            glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                            glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                            glbSQL = glbSQL & "   and tpcalculo =" & inTipoCalTmp
                            glbSQL = glbSQL & "   and cdVerba =" & arrayVerbaFicha(Y).cdVerba
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                            End If
                        End If

                    ElseIf (CDbl(arrayVerbaFicha(Y).vlComplemento.Value) > CDbl(glbSnapShot("VlPercentual").Value)) And inVerbaComl Then

                        ' Code 1208 in a type-3 run with TemFerias2Per 1 keeps the stored row
                        ' unchanged.
                        If arrayVerbaFicha(Y).cdVerba = 1208 And inTipoCalTmp = 3 And TemFerias2Per = 1 Then
                            'ok nao altera
                        Else
                            glbSQL = " Update " & LocnmTabelaMultiContrato
                            glbSQL = glbSQL & " set VlPercentual =" & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlAliquotaCompleta)
                            glbSQL = glbSQL & ", inUnico = 0"
                            glbSQL = glbSQL & ",MemoriaDeCalculo='" & modSULIB.supDuplicaAspas(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).MemoriaDeCalculo) & "'"
                            glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                            glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                            glbSQL = glbSQL & "   and tpcalculo =" & inTipoCalTmp
                            glbSQL = glbSQL & "   and cdVerba =" & arrayVerbaFicha(Y).cdVerba
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                            End If
                        End If

                        ' Raising 1024, 1208 or 1160 also overwrites the related rows 1110, 1160,
                        ' 1127 and the variable code with the same rate and memory. The same
                        ' exception for 1208 in two-period vacations applies.
                        If (arrayVerbaFicha(Y).cdVerba = 1024 Or arrayVerbaFicha(Y).cdVerba = 1208 Or arrayVerbaFicha(Y).cdVerba = 1160) And inVerbaComl Then
                            If arrayVerbaFicha(Y).cdVerba = 1208 And inTipoCalTmp = 3 And TemFerias2Per = 1 Then
                                'ok nao altera
                            Else
                                glbSQL = " Update " & LocnmTabelaMultiContrato
                                glbSQL = glbSQL & " set VlPercentual =" & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlAliquotaCompleta)
                                glbSQL = glbSQL & ", inUnico = 0"
                                glbSQL = glbSQL & ",MemoriaDeCalculo='" & modSULIB.supDuplicaAspas(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).MemoriaDeCalculo) & "'"
                                glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                                glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                                glbSQL = glbSQL & "   and tpcalculo =" & inTipoCalTmp
                                glbSQL = glbSQL & "   and cdVerba in(1110,1160," & locCdVerba1161 & ",1127)"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                                End If
                            End If
                        ElseIf arrayVerbaFicha(Y).cdVerba = 1110 And inVerbaComl Then
                            glbSQL = " Update " & LocnmTabelaMultiContrato
                            glbSQL = glbSQL & " set VlPercentual =" & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlAliquotaCompleta)
                            glbSQL = glbSQL & ", inUnico = 0"
                            glbSQL = glbSQL & ",MemoriaDeCalculo='" & modSULIB.supDuplicaAspas(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).MemoriaDeCalculo) & "'"
                            glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                            glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                            glbSQL = glbSQL & "   and tpcalculo =" & inTipoCalTmp
                            glbSQL = glbSQL & "   and cdVerba in(1160," & locCdVerba1161 & ",1127,1110)"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                            End If
                        ElseIf arrayVerbaFicha(Y).cdVerba = 1127 And inVerbaComl Then
                            glbSQL = " Update " & LocnmTabelaMultiContrato
                            glbSQL = glbSQL & " set VlPercentual =" & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlAliquotaCompleta)
                            glbSQL = glbSQL & ", inUnico = 0"
                            glbSQL = glbSQL & ",MemoriaDeCalculo='" & modSULIB.supDuplicaAspas(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).MemoriaDeCalculo) & "'"
                            glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                            glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                            glbSQL = glbSQL & "   and tpcalculo =" & inTipoCalTmp
                            glbSQL = glbSQL & "   and cdVerba in(" & locCdVerba1161 & ",1199,1127)"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                            End If
                        End If
                    End If
                ElseIf arrayVerbaFicha(Y).inValorPessoa = True And locinIncidenciaPessoa = True And arrayVerbaFicha(Y).vlMensal > 0 Then
                    glbSQL = " Select * from " & LocnmTabelaMultiContrato
                    glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                    glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                    glbSQL = glbSQL & "   and tpcalculo =" & inTipoCalTmp
                    glbSQL = glbSQL & "   and cdVerba =" & arrayVerbaFicha(Y).cdVerba
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrSomenteLeitura, glbPlataforma) Then
                    End If
                    ' The insert here also needs inVerbaComl nonzero and is skipped for type 3
                    ' with two vacation periods. Its date uses # delimiters, while the insert
                    ' above uses quotes.
                    If glbSnapShot.EOF Then
                        If inVerbaComl Then
                            If Not (inTipoCalTmp = 3 And TemFerias2Per = 1) Then
                                glbSQL = "Insert into " & LocnmTabelaMultiContrato
                                glbSQL = glbSQL & " (cdPessoa,"
                                glbSQL = glbSQL & "dtCompetencia,"
                                glbSQL = glbSQL & "tpCalculo,"
                                glbSQL = glbSQL & "cdVerba,"
                                glbSQL = glbSQL & "VlPercentual,"
                                glbSQL = glbSQL & "inPrimeira,"
                                glbSQL = glbSQL & "inUnico,"
                                glbSQL = glbSQL & "MemoriaDeCalculo"
                                glbSQL = glbSQL & ") Values ("
                                glbSQL = glbSQL & sncFuncionario("cdPessoa").Value
                                glbSQL = glbSQL & ",#" & locDtCompetFichaDe & "#"
                                glbSQL = glbSQL & "," & inTipoCalTmp
                                glbSQL = glbSQL & "," & arrayVerbaFicha(Y).cdVerba
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).inValorPessoa = True Then
                                    glbSQL = glbSQL & "," & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlIntegral)
                                Else
                                    glbSQL = glbSQL & "," & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlAliquotaCompleta)
                                End If
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).inValorPessoa = True Then
                                    glbSQL = glbSQL & ",0"
                                Else
                                    If LocMaiorPercentualINSS = arrayVerbaFicha(Y).vlComplemento.Value Then
                                        glbSQL = glbSQL & ",1"
                                    Else
                                        glbSQL = glbSQL & ",0"
                                    End If
                                End If
                                glbSQL = glbSQL & ",1"

                                glbSQL = glbSQL & ",'" & modSULIB.supDuplicaAspas(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).MemoriaDeCalculo) & "'"
                                glbSQL = glbSQL & ")"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                                End If
                            End If
                        End If
                    Else
                        ' When the row exists, a larger person-level integral replaces the stored
                        ' value. Otherwise a larger complement writes vlAliquotaCompleta and
                        ' propagates to the same related-code groups as above, this time without
                        ' the 1208 exception.
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).inValorPessoa = True Then
                            If arrayVerbaFicha(Y).vlIntegral > CDbl(glbSnapShot("VlPercentual").Value) Then
                                glbSQL = " Update " & LocnmTabelaMultiContrato
                                glbSQL = glbSQL & " Set VlPercentual =" & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlIntegral)
                                glbSQL = glbSQL & ", inUnico = 0"
                                glbSQL = glbSQL & ",MemoriaDeCalculo='" & modSULIB.supDuplicaAspas(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).MemoriaDeCalculo) & "'"
                                glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                                glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                                glbSQL = glbSQL & "   and tpcalculo =" & inTipoCalTmp
                                glbSQL = glbSQL & "   and cdVerba =" & arrayVerbaFicha(Y).cdVerba
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                                End If
                            End If
                        ElseIf (CDbl(arrayVerbaFicha(Y).vlComplemento.Value) > CDbl(glbSnapShot("VlPercentual").Value)) And inVerbaComl Then
                            glbSQL = " Update " & LocnmTabelaMultiContrato
                            glbSQL = glbSQL & " set VlPercentual =" & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlAliquotaCompleta)
                            glbSQL = glbSQL & ", inUnico = 0"
                            glbSQL = glbSQL & ",MemoriaDeCalculo='" & modSULIB.supDuplicaAspas(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).MemoriaDeCalculo) & "'"
                            glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                            glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                            glbSQL = glbSQL & "   and tpcalculo =" & inTipoCalTmp
                            glbSQL = glbSQL & "   and cdVerba =" & arrayVerbaFicha(Y).cdVerba
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                            End If

                            If (arrayVerbaFicha(Y).cdVerba = 1024 Or arrayVerbaFicha(Y).cdVerba = 1208 Or arrayVerbaFicha(Y).cdVerba = 1160) And inVerbaComl Then
                                glbSQL = " Update " & LocnmTabelaMultiContrato
                                glbSQL = glbSQL & " set VlPercentual =" & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlAliquotaCompleta)
                                glbSQL = glbSQL & ", inUnico = 0"
                                glbSQL = glbSQL & ",MemoriaDeCalculo='" & modSULIB.supDuplicaAspas(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).MemoriaDeCalculo) & "'"
                                glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                                glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                                glbSQL = glbSQL & "   and tpcalculo =" & inTipoCalTmp
                                glbSQL = glbSQL & "   and cdVerba in(1110,1160," & locCdVerba1161 & ",1127)"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                                End If
                            ElseIf arrayVerbaFicha(Y).cdVerba = 1110 And inVerbaComl Then
                                glbSQL = " Update " & LocnmTabelaMultiContrato
                                glbSQL = glbSQL & " set VlPercentual =" & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlAliquotaCompleta)
                                glbSQL = glbSQL & ", inUnico = 0"
                                glbSQL = glbSQL & ",MemoriaDeCalculo='" & modSULIB.supDuplicaAspas(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).MemoriaDeCalculo) & "'"
                                glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                                glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                                glbSQL = glbSQL & "   and tpcalculo =" & inTipoCalTmp
                                glbSQL = glbSQL & "   and cdVerba in(1160," & locCdVerba1161 & ",1127,1110)"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                                End If
                            ElseIf arrayVerbaFicha(Y).cdVerba = 1127 And inVerbaComl Then
                                glbSQL = " Update " & LocnmTabelaMultiContrato
                                glbSQL = glbSQL & " set VlPercentual =" & modSUSQL.supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlAliquotaCompleta)
                                glbSQL = glbSQL & ", inUnico = 0"
                                glbSQL = glbSQL & ",MemoriaDeCalculo='" & modSULIB.supDuplicaAspas(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).MemoriaDeCalculo) & "'"
                                glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                                glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                                glbSQL = glbSQL & "   and tpcalculo =" & inTipoCalTmp
                                glbSQL = glbSQL & "   and cdVerba in(" & locCdVerba1161 & ",1199,1127)"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                                End If
                            End If
                        End If
                    End If
                End If
                'MULTIREGISTROS UNIFICAÇÃO
                'WRITE MULTIREGITROS A PARTIR DO ARRAY
                If sncFuncionario("temOutroContrato").Value = 1 Then
                    If arrayVerbaFicha(Y).inValorPessoa <> False Then
                        If arrayVerbaFicha(Y).vlIntegralC > 0 Then
                            Call modIncidenciaPessoa.subGravaVerbaPessoa(LocInMultiContrato, sncFuncionario("cdPessoa").Value, sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value,
                                                 glcDtRescisao, glcDataCalculo, "C", inTipoCalTmp, arrayVerbaFicha(Y).inValorPessoa, arrayVerbaFicha(Y).cdVerba,
                                                         arrayVerbaFicha(Y).vlIntegral, arrayVerbaFicha(Y).vlMensal)
                        ElseIf arrayVerbaFicha(Y).vlIntegralD > 0 Then
                            Call modIncidenciaPessoa.subGravaVerbaPessoa(LocInMultiContrato, sncFuncionario("cdPessoa").Value, sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value,
                                              glcDtRescisao, glcDataCalculo, "D", inTipoCalTmp, arrayVerbaFicha(Y).inValorPessoa, arrayVerbaFicha(Y).cdVerba,
                                              arrayVerbaFicha(Y).vlIntegral, arrayVerbaFicha(Y).vlMensal)
                        Else
                            Call modIncidenciaPessoa.subGravaVerbaPessoa(LocInMultiContrato, sncFuncionario("cdPessoa").Value, sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value,
                                               glcDtRescisao, glcDataCalculo, "B", inTipoCalTmp, arrayVerbaFicha(Y).inValorPessoa, arrayVerbaFicha(Y).cdVerba,
                                               arrayVerbaFicha(Y).vlIntegral, arrayVerbaFicha(Y).vlMensal)
                        End If
                    End If
                End If


                ' Items with inValorPessoa 2 and no mensal value, and code 1110 with no mensal
                ' value, get no main row. The first still writes its C/D rows; the second is
                ' dropped entirely.
                If arrayVerbaFicha(Y).inValorPessoa = 2 And arrayVerbaFicha(Y).vlMensal = 0 Then
                    GoTo proximaVerba
                End If
                If arrayVerbaFicha(Y).cdVerba = 1110 And arrayVerbaFicha(Y).vlMensal = 0 Then
                    Continue For
                End If

                ' Builds the main 'B' row. The arguments, in order: matricula, contract,
                ' competency, stored type, sequence, code, 'B', movement flag, payment date,
                ' complement, base, integral, mensal, auxiliary, integral and mensal quantities,
                ' status, integral and mensal hours, percentual, memory.
                glbSQL = "EXEC sp_InsereFichaFinanceira "
                glbSQL = glbSQL & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & ", " & sncFuncionario("Sqcontrato").Value
                glbSQL = glbSQL & ", '" & locDtCompetFichaDe & "'"
                glbSQL = glbSQL & ", " & inTipoCalTmp
                glbSQL = glbSQL & ", " & inSqHabilitacao
                glbSQL = glbSQL & ", " & arrayVerbaFicha(Y).cdVerba
                glbSQL = glbSQL & ", 'B'"
                glbSQL = glbSQL & ", '" & arrayVerbaFicha(Y).InHabilitadoMovto.Value & "'"
                ' Codes listed in locdtVerbasPagtoPPR take their payment date from the first 10
                ' characters of that same string. All other codes use the date chosen before the
                ' loop.
                If InStr(locdtVerbasPagtoPPR, Format6(arrayVerbaFicha(Y).cdVerba, "0000", 0, 0)) > 0 Then
                    glbSQL = glbSQL & ", '" & Format6(Mid(locdtVerbasPagtoPPR, 1, 10), "mm/dd/yyyy", 0, 0) & "'"
                Else
                    glbSQL = glbSQL & ", '" & Format6(locDtPagtoCalculo, "mm/dd/yyyy", 0, 0) & "'"
                End If
                glbSQL = glbSQL & ", '" & arrayVerbaFicha(Y).vlComplemento.Value & "'"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlBaseCalculo)

                ' Discount-category salary pensions pass integral and mensal through
                ' modComum.TruncaDecimal with 2 before formatting. Other items are sent unchanged.
                If arrayVerbaFicha(Y).TpCategoria.Value = "D" And arrayVerbaFicha(Y).inVerbaPensao = 1 Then
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(modComum.TruncaDecimal(arrayVerbaFicha(Y).vlIntegral, 2))
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(modComum.TruncaDecimal(arrayVerbaFicha(Y).vlMensal, 2))
                Else
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlIntegral)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlMensal)
                End If

                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlAuxiliar)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).qtIntegral)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).QtMensal)

                ' Status is 'R' when option 11 is -1. It is 'C' when the run is a negative-balance
                ' payment or option 11 is 1. Otherwise it is 'S'.
                If arrayVerbaFicha(Y).inOpcoesVerba(11) = -1 Then
                    glbSQL = glbSQL & ", 'R'"
                Else
                    If inTeraPagtoSaldoNegativo Or arrayVerbaFicha(Y).inOpcoesVerba(11) = 1 Then
                        glbSQL = glbSQL & ", 'C'"
                    Else
                        glbSQL = glbSQL & ", 'S'"
                    End If
                End If
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).qtHorasIntegral)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).qtHorasMensal)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlPercentualPendentes)

                ' An empty or missing memory is sent as SQL NULL rather than as an empty string.
                If Not String.IsNullOrEmpty(arrayVerbaFicha(Y).MemoriaDeCalculo) Then
                    glbSQL = glbSQL & ", '" & modSULIB.supDuplicaAspas(arrayVerbaFicha(Y).MemoriaDeCalculo) & "'"
                Else
                    glbSQL = glbSQL & ", NULL"
                End If

                ' The command in glbSQL is handed over together with txSQL, the buffer that is
                ' executed after the loop. It is therefore queued before the sqHabilitacao test
                ' below.
                Call TrataComandosSQL(txSQL, locQtChar)

                ' With sequence 0, the main row has already been queued, but the item skips GPS,
                ' FGTS, fund totals and its C/D rows. inGravouVerba is cleared so that
                ' proximaVerbaNGrava does not send it back to gravaVerba.
                If inSqHabilitacao = 0 Then ' Não grava no GP para fora de periodo
                    inGravouVerba = 0
                    GoTo proximaVerbaNGrava
                End If

                ' GPS totals: with a registered rescission, only types 1 and 2 accumulate. The
                ' type 9 and type 6 branches run only when no rescission is registered, because
                ' this If takes that case even for other types.
                If IsDate6(glcDtRescisao) And glcRegistroResc = True Then
                    If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then

                        typGPS.cdEntidade = 0
                        ' Without a valid dtPagto13 the flag stays as it was. When the rescission
                        ' and dtPagto13 fall in different months, the flag is set. In the same
                        ' month, it is set only when the payment date is on or after dtPagto13;
                        ' otherwise the 13th codes are added.
                        If IsDate6(sncFuncionario("dtPagto13").Value) Then
                            If Month(glcDtRescisao) = Month(sncFuncionario("dtPagto13").Value) Then
                                If CDate6(locDtPagtoCalculo) >= CDate6(sncFuncionario("dtPagto13").Value) Then
                                    inTraz13Verba3052 = True
                                End If
                            Else
                                inTraz13Verba3052 = True
                            End If
                        End If

                        ' Codes are summed into base, employer, RAT, entity and insured totals.
                        ' Codes 1485, 3287 and 3288 are subtracted from the base. The 13th-group
                        ' codes count only while inTraz13Verba3052 is False.
                        Select Case arrayVerbaFicha(Y).cdVerba
                            Case 1484, 3123, 3190, 3205, 3275, 3286
                                typGPS.vlBase = typGPS.vlBase + arrayVerbaFicha(Y).vlMensal
                            Case 1075
                                typGPS.vlEmpresa = typGPS.vlEmpresa + arrayVerbaFicha(Y).vlMensal
                            Case 1347 ' RAT
                                typGPS.vlRAT = typGPS.vlRAT + arrayVerbaFicha(Y).vlMensal

                            Case 1258, 1259
                                typGPS.vlEntidade = typGPS.vlEntidade + arrayVerbaFicha(Y).vlMensal

                            Case 1110
                                typGPS.vlSegurado = typGPS.vlSegurado + arrayVerbaFicha(Y).vlMensal

                            Case 1485, 3287
                                'redução pode haver
                                typGPS.vlBase = typGPS.vlBase - arrayVerbaFicha(Y).vlMensal

                            ' Code 3124 is added to the base only when code 1354 or 1355 also has
                            ' a positive mensal value in this calculation.
                            Case 3124
                                If Not inTraz13Verba3052 Then
                                    'nao soma 3052 se nao teve verbas 3045 e 3046 no mesmo calculo
                                    If arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).vlMensal > 0 Or arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).vlMensal > 0 Then
                                        typGPS.vlBase = typGPS.vlBase + arrayVerbaFicha(Y).vlMensal
                                    End If
                                End If
                            Case 1354
                                If Not inTraz13Verba3052 Then
                                    typGPS.vlEmpresa = typGPS.vlEmpresa + arrayVerbaFicha(Y).vlMensal
                                End If

                            Case 1355 ' RAT
                                If Not inTraz13Verba3052 Then
                                    typGPS.vlRAT = typGPS.vlRAT + arrayVerbaFicha(Y).vlMensal
                                End If

                            Case 1356, 1357
                                If Not inTraz13Verba3052 Then
                                    typGPS.vlEntidade = typGPS.vlEntidade + arrayVerbaFicha(Y).vlMensal
                                End If

                            Case 1111
                                If Not inTraz13Verba3052 Then
                                    typGPS.vlSegurado = typGPS.vlSegurado + arrayVerbaFicha(Y).vlMensal
                                End If

                            Case 3288
                                If Not inTraz13Verba3052 Then
                                    'redução pode haver
                                    typGPS.vlBase = typGPS.vlBase - arrayVerbaFicha(Y).vlMensal
                                End If

                        End Select
                    End If
                ElseIf GlcTipoCalculo = 9 Then ' Adiantamento
                    ' Type 9 adds only the non-13th codes, with entity flag 0. Type 6 adds only
                    ' the 13th codes and sets the entity flag to -1.
                    typGPS.cdEntidade = 0

                    Select Case arrayVerbaFicha(Y).cdVerba
                        Case 1484, 3123, 3190, 3205, 3275, 3286
                            typGPS.vlBase = typGPS.vlBase + arrayVerbaFicha(Y).vlMensal
                        Case 1075
                            typGPS.vlEmpresa = typGPS.vlEmpresa + arrayVerbaFicha(Y).vlMensal
                        Case 1347
                            typGPS.vlRAT = typGPS.vlRAT + arrayVerbaFicha(Y).vlMensal

                        Case 1258, 1259
                            typGPS.vlEntidade = typGPS.vlEntidade + arrayVerbaFicha(Y).vlMensal

                        Case 1110
                            typGPS.vlSegurado = typGPS.vlSegurado + arrayVerbaFicha(Y).vlMensal

                        Case 1485, 3287
                            'redução
                            typGPS.vlBase = typGPS.vlBase - arrayVerbaFicha(Y).vlMensal
                    End Select

                ElseIf GlcTipoCalculo = 6 Then
                    typGPS.cdEntidade = -1
                    Select Case arrayVerbaFicha(Y).cdVerba
                        Case 3124
                            typGPS.vlBase = typGPS.vlBase + arrayVerbaFicha(Y).vlMensal
                        Case 1354
                            typGPS.vlEmpresa = typGPS.vlEmpresa + arrayVerbaFicha(Y).vlMensal
                        Case 1355
                            typGPS.vlRAT = typGPS.vlRAT + arrayVerbaFicha(Y).vlMensal
                        Case 1356, 1357
                            typGPS.vlEntidade = typGPS.vlEntidade + arrayVerbaFicha(Y).vlMensal
                        Case 1111
                            typGPS.vlSegurado = typGPS.vlSegurado + arrayVerbaFicha(Y).vlMensal

                        Case 3288 'redução
                            typGPS.vlBase = typGPS.vlBase - arrayVerbaFicha(Y).vlMensal

                    End Select
                End If

                ' FGTS totals follow the same rescission rule: types 1 and 2 with a registered
                ' rescission, otherwise type 9 or 6. The 13th check is repeated here, and it can
                ' only set the flag, never clear it.
                If IsDate6(glcDtRescisao) And glcRegistroResc = True Then
                    If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then
                        typGPS.cdEntidade = 0

                        'verificar pagamento dos 13 Slr na folha
                        If IsDate6(sncFuncionario("dtPagto13").Value) Then
                            If Month(glcDtRescisao) = Month(sncFuncionario("dtPagto13").Value) Then
                                If CDate6(locDtPagtoCalculo) >= CDate6(sncFuncionario("dtPagto13").Value) Then
                                    inTraz13Verba3052 = True
                                End If
                            Else
                                inTraz13Verba3052 = True
                            End If
                        End If


                        Select Case arrayVerbaFicha(Y).cdVerba
                            Case 3180
                                typFGTS.vlBaseFGTSFolha = typFGTS.vlBaseFGTSFolha + arrayVerbaFicha(Y).vlMensal
                            Case 3164
                                ' The indemnified folha base is assigned the folha base plus this
                                ' item's mensal value, not added to itself.
                                typFGTS.vlBaseFGTSFolhaIndeniz = typFGTS.vlBaseFGTSFolha + arrayVerbaFicha(Y).vlMensal
                            Case 1117, 1129
                                typFGTS.vlFGTSFolha = typFGTS.vlFGTSFolha + arrayVerbaFicha(Y).vlMensal
                                ' The percentage fields keep the last item's vlComplemento for
                                ' each group, so with several items only the last one processed
                                ' remains.
                                typFGTS.pcFGTS = arrayVerbaFicha(Y).vlComplemento.Value
                            Case 1382, 1384
                                typFGTS.vlFGTSFolha8 = typFGTS.vlFGTSFolha8 + arrayVerbaFicha(Y).vlMensal
                                typFGTS.pcFGTS8 = arrayVerbaFicha(Y).vlComplemento.Value
                            Case 1175, 1240
                                typFGTS.vlFGTSFolhaIndeniz = typFGTS.vlFGTSFolhaIndeniz + arrayVerbaFicha(Y).vlMensal
                                typFGTS.pcFGTS = arrayVerbaFicha(Y).vlComplemento.Value
                            Case 1386, 1388
                                typFGTS.vlFGTSFolha8Indeniz = typFGTS.vlFGTSFolha8Indeniz + arrayVerbaFicha(Y).vlMensal
                                typFGTS.pcFGTS8 = arrayVerbaFicha(Y).vlComplemento.Value
                            Case 3181
                                If Not inTraz13Verba3052 Then
                                    'base fgts 13Slr
                                    typFGTS.vlBaseFGTS13Slr = typFGTS.vlBaseFGTS13Slr + arrayVerbaFicha(Y).vlMensal
                                End If

                            Case 3236
                                If Not inTraz13Verba3052 Then
                                    typFGTS.vlBaseFGTS13SlrIndeniz = typFGTS.vlBaseFGTS13SlrIndeniz + arrayVerbaFicha(Y).vlMensal
                                End If

                            Case 1118, 1130
                                If Not inTraz13Verba3052 Then
                                    typFGTS.vlFGTS13Slr = typFGTS.vlFGTS13Slr + arrayVerbaFicha(Y).vlMensal
                                    If arrayVerbaFicha(Y).cdVerba = 1130 Then
                                        ' For code 1130 the 13th FGTS percentage comes from code
                                        ' 1303's mensal value instead of the item's complement.
                                        typFGTS.pcFGTS = arrayVerbaFicha(arrayVerbaApontador(1303).Apontador).vlMensal
                                    Else
                                        typFGTS.pcFGTS = arrayVerbaFicha(Y).vlComplemento.Value
                                    End If
                                End If

                            Case 1383, 1385
                                If Not inTraz13Verba3052 Then
                                    typFGTS.vlFGTS13Slr8 = typFGTS.vlFGTS13Slr8 + arrayVerbaFicha(Y).vlMensal
                                    typFGTS.pcFGTS8 = arrayVerbaFicha(Y).vlComplemento.Value
                                End If
                            Case 1237, 1238
                                If Not inTraz13Verba3052 Then
                                    typFGTS.vlFGTS13SlrIndeniz = typFGTS.vlFGTS13SlrIndeniz + arrayVerbaFicha(Y).vlMensal
                                    typFGTS.pcFGTS = arrayVerbaFicha(Y).vlComplemento.Value
                                End If

                            Case 1387, 1389
                                If Not inTraz13Verba3052 Then
                                    typFGTS.vlFGTS13Slr8Indeniz = typFGTS.vlFGTS13Slr8Indeniz + arrayVerbaFicha(Y).vlMensal
                                    typFGTS.pcFGTS8 = arrayVerbaFicha(Y).vlComplemento.Value
                                End If

                        End Select
                    End If
                ElseIf GlcTipoCalculo = 9 Then ' Adiantamento

                    ' Type 9 adds only the folha base and the regular and 8 percent FGTS amounts.
                    ' Type 6 adds only the 13th-salary items, still subject to inTraz13Verba3052.
                    Select Case arrayVerbaFicha(Y).cdVerba
                        Case 3180
                            typFGTS.vlBaseFGTSFolha = typFGTS.vlBaseFGTSFolha + arrayVerbaFicha(Y).vlMensal
                        Case 1117, 1129
                            typFGTS.vlFGTSFolha = typFGTS.vlFGTSFolha + arrayVerbaFicha(Y).vlMensal
                            typFGTS.pcFGTS = arrayVerbaFicha(Y).vlComplemento.Value
                        Case 1382, 1384
                            typFGTS.vlFGTSFolha8 = typFGTS.vlFGTSFolha8 + arrayVerbaFicha(Y).vlMensal
                            typFGTS.pcFGTS8 = arrayVerbaFicha(Y).vlComplemento.Value
                    End Select

                ElseIf GlcTipoCalculo = 6 Then
                    Select Case arrayVerbaFicha(Y).cdVerba
                        Case 3181
                            If Not inTraz13Verba3052 Then
                                'base fgts 13Slr
                                typFGTS.vlBaseFGTS13Slr = typFGTS.vlBaseFGTS13Slr + arrayVerbaFicha(Y).vlMensal
                            End If

                        Case 1118, 1130
                            If Not inTraz13Verba3052 Then
                                typFGTS.vlFGTS13Slr = typFGTS.vlFGTS13Slr + arrayVerbaFicha(Y).vlMensal
                                If arrayVerbaFicha(Y).cdVerba = 1130 Then
                                    typFGTS.pcFGTS = arrayVerbaFicha(arrayVerbaApontador(1303).Apontador).vlMensal
                                Else
                                    typFGTS.pcFGTS = arrayVerbaFicha(Y).vlComplemento.Value
                                End If
                            End If
                        Case 1383, 1385
                            If Not inTraz13Verba3052 Then
                                typFGTS.vlFGTS13Slr8 = typFGTS.vlFGTS13Slr8 + arrayVerbaFicha(Y).vlMensal
                                typFGTS.pcFGTS8 = arrayVerbaFicha(Y).vlComplemento.Value
                            End If

                    End Select
                End If

                ' FUNDO DE PREVIDENCIA
                If GlcTipoCalculo = 9 Or GlcTipoCalculo = 1 Then
                    ' For types 9 and 1, every cell of GlbVerbasFundoPrev whose code matches the
                    ' item is searched. The second dimension is marked by the code's own comment
                    ' as dependants, and a match feeds ArrayGRPM for row A. The same item can
                    ' therefore add to several rows.
                    For i = 1 To UBound6(modGPGPS.GlbVerbasFundoPrev, 2) ' DEPENDENTES
                        For A = 1 To UBound6(modGPGPS.GlbVerbasFundoPrev, 1)
                            If GlbVerbasFundoPrev(A, i).cdVerba = arrayVerbaFicha(Y).cdVerba Then
                                ' cdTipo 1 adds the mensal value to the salary, vacation or 13th
                                ' base. cdTipo 2 adds it to the employer amounts and copies the
                                ' fund code, lotação mask and break flag. cdTipo 2 also takes the
                                ' percentage when the complement is numeric.
                                Select Case GlbVerbasFundoPrev(A, i).cdTipo
                                    Case 1 ' FUNDO PRINCIPAL
                                        If GlbVerbasFundoPrev(A, i).cdTipoVerba = 1 Then ' Salario
                                            ArrayGRPM(A).vlBaseFolhaFundo = ArrayGRPM(A).vlBaseFolhaFundo + arrayVerbaFicha(Y).vlMensal
                                        End If
                                        If GlbVerbasFundoPrev(A, i).cdTipoVerba = 2 Then ' Ferias
                                            ArrayGRPM(A).vlBaseFeriasFundo = ArrayGRPM(A).vlBaseFeriasFundo + arrayVerbaFicha(Y).vlMensal
                                        End If
                                        If GlbVerbasFundoPrev(A, i).cdTipoVerba = 3 Then ' 13Slr
                                            ArrayGRPM(A).vlBase13SlrFundo = ArrayGRPM(A).vlBase13SlrFundo + arrayVerbaFicha(Y).vlMensal
                                        End If
                                    Case 2 ' FUNDO COMPLEMENTAR
                                        If GlbVerbasFundoPrev(A, i).cdTipoVerba = 1 Then ' Salario

                                            ArrayGRPM(A).vlEmpresaFolhaFundo = ArrayGRPM(A).vlEmpresaFolhaFundo + arrayVerbaFicha(Y).vlMensal
                                            ArrayGRPM(A).cdFundoPrevidencia = GlbVerbasFundoPrev(A, i).cdFundoPrevidencia
                                            ArrayGRPM(A).dsMascaraLotacao = GlbVerbasFundoPrev(A, i).dsMascaraLotacao
                                            ArrayGRPM(A).inQuebraLotacao = GlbVerbasFundoPrev(A, i).inQuebraLotacao
                                            If IsNumeric6(arrayVerbaFicha(Y).vlComplemento.Value) Then
                                                ArrayGRPM(A).pcFundo = arrayVerbaFicha(Y).vlComplemento.Value
                                            End If
                                        End If
                                        If GlbVerbasFundoPrev(A, i).cdTipoVerba = 2 Then ' Ferias

                                            ArrayGRPM(A).vlEmpresaFeriasFundo = ArrayGRPM(A).vlEmpresaFeriasFundo + arrayVerbaFicha(Y).vlMensal
                                            ArrayGRPM(A).cdFundoPrevidencia = GlbVerbasFundoPrev(A, i).cdFundoPrevidencia
                                            ArrayGRPM(A).dsMascaraLotacao = GlbVerbasFundoPrev(A, i).dsMascaraLotacao
                                            ArrayGRPM(A).inQuebraLotacao = GlbVerbasFundoPrev(A, i).inQuebraLotacao
                                            If IsNumeric6(arrayVerbaFicha(Y).vlComplemento.Value) Then
                                                ArrayGRPM(A).pcFundo = arrayVerbaFicha(Y).vlComplemento.Value
                                            End If
                                        End If
                                        If GlbVerbasFundoPrev(A, i).cdTipoVerba = 3 Then ' 13Slr
                                            ArrayGRPM(A).vlEmpresa13SlrFundo = ArrayGRPM(A).vlEmpresa13SlrFundo + arrayVerbaFicha(Y).vlMensal
                                            ArrayGRPM(A).cdFundoPrevidencia = GlbVerbasFundoPrev(A, i).cdFundoPrevidencia
                                            ArrayGRPM(A).dsMascaraLotacao = GlbVerbasFundoPrev(A, i).dsMascaraLotacao
                                            ArrayGRPM(A).inQuebraLotacao = GlbVerbasFundoPrev(A, i).inQuebraLotacao
                                            If IsNumeric6(arrayVerbaFicha(Y).vlComplemento.Value) Then
                                                ArrayGRPM(A).pcFundo = arrayVerbaFicha(Y).vlComplemento.Value
                                            End If
                                        End If
                                    ' cdTipo 5 splits by CdTipoSuplementar 1 or 2. It adds
                                    ' vlBaseCalculo to the base and vlMensal to the employer
                                    ' value, and keeps the previous percentage unless the
                                    ' complement is numeric. Only cdTipoVerba 1 and 3 are handled
                                    ' here.
                                    Case 5 ' FUNDO SUPLEMENTAR
                                        If GlbVerbasFundoPrev(A, i).cdTipoVerba = 1 Then ' Salario
                                            If GlbVerbasFundoPrev(A, i).CdTipoSuplementar = 1 Then
                                                ArrayGRPM(A).VlBaseEmpresaFolFerPSUP01 = ArrayGRPM(A).VlBaseEmpresaFolFerPSUP01 + arrayVerbaFicha(Y).vlBaseCalculo
                                                ArrayGRPM(A).VlEmpresaFolFerPSUP01 = ArrayGRPM(A).VlEmpresaFolFerPSUP01 + arrayVerbaFicha(Y).vlMensal
                                                ArrayGRPM(A).PcFundoPSUP01 = If(
                                                            IsNumeric6(arrayVerbaFicha(Y).vlComplemento.Value),
                                                            arrayVerbaFicha(Y).vlComplemento.Value,
                                                            ArrayGRPM(A).PcFundoPSUP01)

                                            ElseIf GlbVerbasFundoPrev(A, i).CdTipoSuplementar = 2 Then
                                                ArrayGRPM(A).VlBaseEmpresaFolFerPSUP02 = ArrayGRPM(A).VlBaseEmpresaFolFerPSUP02 + arrayVerbaFicha(Y).vlBaseCalculo
                                                ArrayGRPM(A).VlEmpresaFolFerPSUP02 = ArrayGRPM(A).VlEmpresaFolFerPSUP02 + arrayVerbaFicha(Y).vlMensal
                                                ArrayGRPM(A).PcFundoPSUP02 = If(
                                                            IsNumeric6(arrayVerbaFicha(Y).vlComplemento.Value),
                                                            arrayVerbaFicha(Y).vlComplemento.Value,
                                                            ArrayGRPM(A).PcFundoPSUP02)

                                            End If
                                            ArrayGRPM(A).cdFundoPrevidencia = GlbVerbasFundoPrev(A, i).cdFundoPrevidencia
                                            ArrayGRPM(A).dsMascaraLotacao = GlbVerbasFundoPrev(A, i).dsMascaraLotacao
                                            ArrayGRPM(A).inQuebraLotacao = GlbVerbasFundoPrev(A, i).inQuebraLotacao
                                        End If
                                        If GlbVerbasFundoPrev(A, i).cdTipoVerba = 3 Then ' 13 Slr
                                            If GlbVerbasFundoPrev(A, i).CdTipoSuplementar = 1 Then
                                                ArrayGRPM(A).VlBaseEmpresa13sPSUP01 = ArrayGRPM(A).VlBaseEmpresa13sPSUP01 + arrayVerbaFicha(Y).vlBaseCalculo
                                                ArrayGRPM(A).VlEmpresa13sPSUP01 = ArrayGRPM(A).VlEmpresa13sPSUP01 + arrayVerbaFicha(Y).vlMensal
                                                ArrayGRPM(A).PcFundoPSUP01 = If(
                                                        IsNumeric6(arrayVerbaFicha(Y).vlComplemento.Value),
                                                        arrayVerbaFicha(Y).vlComplemento.Value,
                                                        ArrayGRPM(A).PcFundoPSUP01)

                                            ElseIf GlbVerbasFundoPrev(A, i).CdTipoSuplementar = 2 Then
                                                ArrayGRPM(A).VlBaseEmpresa13sPSUP02 = ArrayGRPM(A).VlBaseEmpresa13sPSUP02 + arrayVerbaFicha(Y).vlBaseCalculo
                                                ArrayGRPM(A).VlEmpresa13sPSUP02 = ArrayGRPM(A).VlEmpresa13sPSUP02 + arrayVerbaFicha(Y).vlMensal
                                                ArrayGRPM(A).PcFundoPSUP02 = If(
                                                        IsNumeric6(arrayVerbaFicha(Y).vlComplemento.Value),
                                                        arrayVerbaFicha(Y).vlComplemento.Value,
                                                        ArrayGRPM(A).PcFundoPSUP02)

                                            End If
                                            ArrayGRPM(A).cdFundoPrevidencia = GlbVerbasFundoPrev(A, i).cdFundoPrevidencia
                                            ArrayGRPM(A).dsMascaraLotacao = GlbVerbasFundoPrev(A, i).dsMascaraLotacao
                                            ArrayGRPM(A).inQuebraLotacao = GlbVerbasFundoPrev(A, i).inQuebraLotacao
                                        End If
                                End Select
                            End If
                        Next
                    Next

                ElseIf GlcTipoCalculo = 6 Then
                    ' Type 6 repeats the fund matching but considers only cdTipoVerba 3, the
                    ' 13th-salary entries.
                    For i = 1 To UBound6(modGPGPS.GlbVerbasFundoPrev, 2) ' DEPENDENTES
                        For A = 1 To UBound6(modGPGPS.GlbVerbasFundoPrev, 1)
                            If GlbVerbasFundoPrev(A, i).cdVerba = arrayVerbaFicha(Y).cdVerba Then
                                Select Case GlbVerbasFundoPrev(A, i).cdTipo
                                    Case 1 ' FUNDO PRINCIPAL
                                        If GlbVerbasFundoPrev(A, i).cdTipoVerba = 3 Then ' 13Slr

                                            ArrayGRPM(A).vlBase13SlrFundo = ArrayGRPM(A).vlBase13SlrFundo + arrayVerbaFicha(Y).vlMensal

                                        End If
                                    Case 2 ' FUNDO COMPLEMENTAR
                                        If GlbVerbasFundoPrev(A, i).cdTipoVerba = 3 Then ' 13Slr
                                            ArrayGRPM(A).vlEmpresa13SlrFundo = ArrayGRPM(A).vlEmpresa13SlrFundo + arrayVerbaFicha(Y).vlMensal
                                            ArrayGRPM(A).cdFundoPrevidencia = GlbVerbasFundoPrev(A, i).cdFundoPrevidencia
                                            ArrayGRPM(A).dsMascaraLotacao = GlbVerbasFundoPrev(A, i).dsMascaraLotacao
                                            ArrayGRPM(A).inQuebraLotacao = GlbVerbasFundoPrev(A, i).inQuebraLotacao
                                            If IsNumeric6(arrayVerbaFicha(Y).vlComplemento.Value) Then
                                                ArrayGRPM(A).pcFundo = arrayVerbaFicha(Y).vlComplemento.Value
                                            End If

                                        End If
                                    Case 5 ' FUNDO SUPLEMENTAR
                                        If GlbVerbasFundoPrev(A, i).cdTipoVerba = 3 Then ' 13 Slr

                                            If GlbVerbasFundoPrev(A, i).CdTipoSuplementar = 1 Then
                                                ArrayGRPM(A).VlBaseEmpresa13sPSUP01 = ArrayGRPM(A).VlBaseEmpresa13sPSUP01 + arrayVerbaFicha(Y).vlBaseCalculo
                                                ArrayGRPM(A).VlEmpresa13sPSUP01 = ArrayGRPM(A).VlEmpresa13sPSUP01 + arrayVerbaFicha(Y).vlMensal
                                                ArrayGRPM(A).PcFundoPSUP01 = If(
                                                    IsNumeric6(arrayVerbaFicha(Y).vlComplemento.Value),
                                                    arrayVerbaFicha(Y).vlComplemento.Value,
                                                    ArrayGRPM(A).PcFundoPSUP01)

                                            ElseIf GlbVerbasFundoPrev(A, i).CdTipoSuplementar = 2 Then
                                                ArrayGRPM(A).VlBaseEmpresa13sPSUP02 = ArrayGRPM(A).VlBaseEmpresa13sPSUP02 + arrayVerbaFicha(Y).vlBaseCalculo
                                                ArrayGRPM(A).VlEmpresa13sPSUP02 = ArrayGRPM(A).VlEmpresa13sPSUP02 + arrayVerbaFicha(Y).vlMensal
                                                ArrayGRPM(A).PcFundoPSUP02 = If(
                                                    IsNumeric6(arrayVerbaFicha(Y).vlComplemento.Value),
                                                    arrayVerbaFicha(Y).vlComplemento.Value,
                                                    ArrayGRPM(A).PcFundoPSUP02)

                                            End If
                                            ArrayGRPM(A).cdFundoPrevidencia = GlbVerbasFundoPrev(A, i).cdFundoPrevidencia
                                            ArrayGRPM(A).dsMascaraLotacao = GlbVerbasFundoPrev(A, i).dsMascaraLotacao
                                            ArrayGRPM(A).inQuebraLotacao = GlbVerbasFundoPrev(A, i).inQuebraLotacao
                                        End If
                                End Select
                            End If
                        Next
                    Next
                End If

                'VERBAS DO COMPLEMENTAR
proximaVerba:
                ' A positive vlIntegralC produces an extra row with kind 'C' and the same key
                ' columns. Its movement flag is 'T' for process-2 items, else 'S'.
                If arrayVerbaFicha(Y).vlIntegralC > 0 Then

                    glbSQL = "EXEC sp_InsereFichaFinanceira "
                    glbSQL = glbSQL & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & ", " & sncFuncionario("Sqcontrato").Value
                    glbSQL = glbSQL & ", '" & locDtCompetFichaDe & "'"
                    glbSQL = glbSQL & ", " & inTipoCalTmp
                    glbSQL = glbSQL & ", " & inSqHabilitacao
                    glbSQL = glbSQL & ", " & arrayVerbaFicha(Y).cdVerba
                    glbSQL = glbSQL & ", 'C'"
                    If txAfas3239 <> "" Then
                        glbSQL = glbSQL & ", 'T'"
                    Else
                        glbSQL = glbSQL & ", 'S'"
                    End If
                    If InStr(locdtVerbasPagtoPPR, Format6(arrayVerbaFicha(Y).cdVerba, "0000", 0, 0)) > 0 Then
                        glbSQL = glbSQL & ", '" & Format6(Mid(locdtVerbasPagtoPPR, 1, 10), "mm/dd/yyyy", 0, 0) & "'"
                    Else
                        glbSQL = glbSQL & ", '" & Format6(locDtPagtoCalculo, "mm/dd/yyyy", 0, 0) & "'"
                    End If
                    ' Complement and base are kept for codes 1004/1166 (or items originating from
                    ' them), for negative-balance or option-11 rows, and for the listed FGTS
                    ' codes. Other items send vlComplementoFolhaComplC when positive, else a
                    ' blank, with base 0.
                    If (arrayVerbaFicha(Y).cdVerba = 1004 Or arrayVerbaFicha(Y).cdVerba = 1166 _
                            Or (arrayVerbaFicha(Y).cdverbaOrigem = 1004 Or arrayVerbaFicha(Y).cdverbaOrigem = 1166)) _
                        Or (inTeraPagtoSaldoNegativo Or arrayVerbaFicha(Y).inOpcoesVerba(11) = 1) Then
                        'garantia Nrocontrato
                        glbSQL = glbSQL & ", '" & arrayVerbaFicha(Y).vlComplemento.Value & "'"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlBaseCalculo)
                    Else
                        Select Case arrayVerbaFicha(Y).cdVerba
                            Case 1117, 1118, 1129, 1130, 1147, 1148, 1175, 1237, 1238, 1240, 1285, 1382, 1383, 1384, 1385, 1386, 1387, 1388, 1389
                                glbSQL = glbSQL & ", '" & arrayVerbaFicha(Y).vlComplemento.Value & "'"
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlBaseCalculo)
                            Case Else
                                If arrayVerbaFicha(Y).vlComplementoFolhaComplC > 0 Then
                                    glbSQL = glbSQL & ", '" & arrayVerbaFicha(Y).vlComplementoFolhaComplC & "'"
                                Else
                                    glbSQL = glbSQL & ", ' '"
                                End If
                                glbSQL = glbSQL & ", " & 0
                        End Select
                    End If
                    ' Both the integral and mensal columns carry vlIntegralC, and both quantity
                    ' and hour pairs repeat the integral figures. The auxiliary and percentual
                    ' columns are 0 and the memory is NULL.
                    If arrayVerbaFicha(Y).TpCategoria.Value = "D" And arrayVerbaFicha(Y).inVerbaPensao = 1 Then
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(modComum.TruncaDecimal(arrayVerbaFicha(Y).vlIntegralC, 2))
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(modComum.TruncaDecimal(arrayVerbaFicha(Y).vlIntegralC, 2))
                    Else
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlIntegralC)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlIntegralC)
                    End If

                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).qtIntegral)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).qtIntegral)

                    If inTeraPagtoSaldoNegativo Or arrayVerbaFicha(Y).inOpcoesVerba(11) = 1 Then
                        glbSQL = glbSQL & ", 'C'"
                    Else
                        glbSQL = glbSQL & ", 'S'"
                    End If
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).qtHorasIntegral)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).qtHorasIntegral)
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", " & "NULL"

                    Call TrataComandosSQL(txSQL, locQtChar)

                End If

                ' The 'D' row mirrors the 'C' row using vlIntegralD. Only negative-balance or
                ' option-11 rows keep complement and base. Otherwise vlComplementoFolhaComplD is
                ' sent when positive, else a blank, and the base is 0.
                If arrayVerbaFicha(Y).vlIntegralD > 0 Then

                    glbSQL = "EXEC sp_InsereFichaFinanceira "
                    glbSQL = glbSQL & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & ", " & sncFuncionario("Sqcontrato").Value
                    glbSQL = glbSQL & ", '" & locDtCompetFichaDe & "'"
                    glbSQL = glbSQL & ", " & inTipoCalTmp
                    glbSQL = glbSQL & ", " & inSqHabilitacao
                    glbSQL = glbSQL & ", " & arrayVerbaFicha(Y).cdVerba
                    glbSQL = glbSQL & ", 'D'"
                    If txAfas3239 <> "" Then
                        glbSQL = glbSQL & ", 'T'"
                    Else
                        glbSQL = glbSQL & ", 'S'"
                    End If
                    If InStr(locdtVerbasPagtoPPR, Format6(arrayVerbaFicha(Y).cdVerba, "0000", 0, 0)) > 0 Then
                        glbSQL = glbSQL & ", '" & Format6(Mid(locdtVerbasPagtoPPR, 1, 10), "mm/dd/yyyy", 0, 0) & "'"
                    Else
                        glbSQL = glbSQL & ", '" & Format6(locDtPagtoCalculo, "mm/dd/yyyy", 0, 0) & "'"
                    End If
                    If inTeraPagtoSaldoNegativo Or arrayVerbaFicha(Y).inOpcoesVerba(11) = 1 Then
                        'garantia Nrocontrato
                        glbSQL = glbSQL & ", '" & arrayVerbaFicha(Y).vlComplemento.Value & "'"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlBaseCalculo)
                    Else
                        If arrayVerbaFicha(Y).vlComplementoFolhaComplD > 0 Then
                            glbSQL = glbSQL & ", '" & arrayVerbaFicha(Y).vlComplementoFolhaComplD & "'"
                        Else
                            glbSQL = glbSQL & ", ' '"
                        End If
                        glbSQL = glbSQL & ", " & 0
                    End If
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlIntegralD)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).vlIntegralD)
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).qtIntegral)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).qtIntegral)
                    If inTeraPagtoSaldoNegativo Or arrayVerbaFicha(Y).inOpcoesVerba(11) = 1 Then
                        glbSQL = glbSQL & ", 'C'"
                    Else
                        glbSQL = glbSQL & ", 'S'"
                    End If
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).qtHorasIntegral)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(Y).qtHorasIntegral)
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", " & "NULL"

                    Call TrataComandosSQL(txSQL, locQtChar)

                End If

proximaVerbaNGrava:
                'grava se a verba de provisão não gerou folha e tem valor temporário
                If inGravouLiquidoExistente = 0 And inGravouVerba = -1 And GlcTipoCalculo <> 8 Then
                    ' inTipoCalTmp is still 0 only if no earlier item reached the type selection,
                    ' so it is derived here by the same rules.
                    If inTipoCalTmp = 0 Then
                        If GlcTipoCalculo = 9 And Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then
                            inTipoCalTmp = 10
                        ElseIf locPSimulado <> 0 Then
                            inTipoCalTmp = 11
                        Else
                            inTipoCalTmp = GlcTipoCalculo
                        End If
                    End If

                    inSqHabilitacao = 0
                    ' The temporary value becomes the mensal value before the jump, so gravaVerba,
                    ' the multi-contract code and the queued main row all use it.
                    arrayVerbaFicha(Y).vlMensal = arrayVerbaFicha(Y).vlTemporario

                    ' Outside type 3 the jump is unconditional. In type 3 it happens only when
                    ' FichaFinanceira has no row yet for this contract, competency, type, sequence
                    ' 0 and code, so a vacation value already recorded is not written again.
                    If GlcTipoCalculo <> 3 Then
                        GoTo gravaVerba
                    End If
                    'verifica se gravou o vl.mensal das ferias na ficha
                    glbSQL = "Select vlMensal From FichaFinanceira"
                    glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and dtCompetencia = #" & locDtCompetFichaDe & "#"
                    glbSQL = glbSQL & "   and tpCalculo = " & inTipoCalTmp
                    glbSQL = glbSQL & "   and sqHabilitacao = " & inSqHabilitacao
                    glbSQL = glbSQL & "   and cdVerba = " & arrayVerbaFicha(Y).cdVerba
                    ' A failed lookup leaves the method here, so the queued batch, the totals and
                    ' the commit below are not reached.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrSomenteLeitura, glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        GoTo gravaVerba
                    End If
                    glbSnapShot.Close()
                End If

            Next Y
        End If

        ' All main, C and D rows queued in txSQL are executed in one call after the loop.
        If txSQL <> "" Then
            If Not supCreateRecordset(txSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
            End If
        End If

        'MULTIREGISTO UNIFICAÇÃO
        Dim acao As String = ""

        ' Skipped during a GPS rateio recalculation. Otherwise the GPS routine returns SQL text,
        ' and the FGTS text is appended to it with a trailing semicolon.
        If Not LocInRecalculoRateioGPS Then
            acao = modGPGPS.GPSAcumulaValoresFolha(sncFuncionario, GlcTipoCalculo, typGPS.cdEntidade, typGPS.vlBase, typGPS.vlEmpresa, typGPS.vlRAT, typGPS.vlEntidade, typGPS.vlSegurado)
            ' For type 6, the fund rateio is cleared with True and FGTS is accumulated with -1.
            ' Each fund row is then accumulated once, with True.
            If GlcTipoCalculo = 6 Then ' ADIANTAMENTO
                locSQL = FundoPrevDeletaRateio(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, GlcTipoCalculo, True)
                If Not supCreateRecordset(locSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                    Exit Sub
                End If
                glbParametro = FGTSAcumulaValoresFolha(sncFuncionario, GlcTipoCalculo, -1, typFGTS)
                If glbParametro <> "" Then
                    acao = acao & glbParametro & ";"
                End If

                'FUNDO DE PENSAO

                For A = 1 To UBound6(ArrayGRPM, 1)
                    FundoPrevAcumulaValoresFolha(sncFuncionario, GlcTipoCalculo, True, ArrayGRPM(A))
                Next A
            Else
                'deve deletar toas as verbas adiantadas pois a coleta nao respeita as datas 31/01/2018
                locSQL = FundoPrevDeletaRateio(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, GlcTipoCalculo, False)
                If Not supCreateRecordset(locSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                    Exit Sub
                End If

                glbParametro = FGTSAcumulaValoresFolha(sncFuncionario, GlcTipoCalculo, False, typFGTS)
                If glbParametro <> "" Then
                    acao = acao & glbParametro & ";"
                End If

                'FUNDO DE PENSAO
                For A = 1 To UBound6(ArrayGRPM, 1)

                    FundoPrevAcumulaValoresFolha(sncFuncionario, GlcTipoCalculo, False, ArrayGRPM(A))
                    FundoPrevAcumulaValoresFolha(sncFuncionario, GlcTipoCalculo, True, ArrayGRPM(A))
                Next A
            End If

            ' A trailing semicolon is cut so the combined text can run as one command. For
            ' example, "X;" becomes "X". Text that is empty or only blanks is not executed.
            If Trim(acao) <> "" Then
                If Right(acao, 1) = ";" Then
                    acao = Left(acao, Len6(acao) - 1)
                End If
            End If

            If Trim(acao) <> "" Then
                If Not supCreateRecordset(acao, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbrInclusaoAlteracao, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If

        Dim daca As New clsHistorico
        Dim parametroso As String = ""

        Dim objparametro As Object = Nothing


        ' Type 2 calls the history service with "30|12" and no parameters. The start date is "01/"
        ' plus the first two characters of locDtCompetFichaDe, which are taken as the month, plus
        ' its year.
        If GlcTipoCalculo = 2 Then ' HIST
            daca.matricula = sncFuncionario("cdMatricula").Value
            daca.Seq_Contrato = sncFuncionario("Sqcontrato").Value
            daca.DataInicioHistorico = "01/" & Mid(locDtCompetFichaDe, 1, 2) & "/" & Year(locDtCompetFichaDe)

            daca.Servico(30 & "|" & 12, Nothing)
            daca = Nothing

        Else

            ' Other types pass a VB6Dictionary with CompareMode 1, holding the history type, the
            ' generate action and tpRegistro 0. The service string then adds the key name
            ' "propriedades".
            objparametro = New VBLibrary.VB6Dictionary
            parametroso = "propriedades"
            objparametro.CompareMode = 1
            objparametro("nrServico") = enuTipoHistorico.H_Calculo
            objparametro("Acao") = enuH_ServicoClasseHistorico.Servico_Gera
            objparametro("tpRegistro") = 0

            daca.matricula = sncFuncionario("cdMatricula").Value
            daca.Seq_Contrato = sncFuncionario("Sqcontrato").Value
            daca.DataInicioHistorico = "01/" & Mid(locDtCompetFichaDe, 1, 2) & "/" & Year(locDtCompetFichaDe)

            daca.Servico(30 & "|" & 4 & "|" & parametroso, objparametro)


            ' A type-3 run whose competency start string compares greater than glbDtRef, for a
            ' contract with TemMovcontrato 1, also requests service 24.
            If GlcTipoCalculo = 3 And "01/" & Mid(locDtCompetFichaDe, 1, 2) & "/" & Year(locDtCompetFichaDe) > glbDtRef And sncFuncionario("TemMovcontrato").Value = 1 Then
                daca.matricula = sncFuncionario("cdMatricula").Value
                daca.Seq_Contrato = sncFuncionario("Sqcontrato").Value
                daca.DataInicioHistorico = "01/" & Mid(locDtCompetFichaDe, 1, 2) & "/" & Year(locDtCompetFichaDe)

                'servico 30 , tipo 24
                daca.Servico(30 & "| " & 24 & "|", Nothing)
            End If
            daca = Nothing
        End If


        ' Reached only when no Exit Sub fired, so all rows written since supBeginTrans are
        ' committed together.
        modSUSQL.supCommitTrans()

        ' For types 1 and 2, the array grows by one, and the new last element records matricula,
        ' contract, rescission date and type.
        If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then
            ReDim Preserve GlcArrayColetaResc(UBound6(GlcArrayColetaResc, 1) + 1)
            GlcArrayColetaResc(UBound6(GlcArrayColetaResc, 1)).cdMatricula = sncFuncionario("cdMatricula").Value
            GlcArrayColetaResc(UBound6(GlcArrayColetaResc, 1)).Sqcontrato = sncFuncionario("Sqcontrato").Value
            GlcArrayColetaResc(UBound6(GlcArrayColetaResc, 1)).dtRescisao = glcDtRescisao
            GlcArrayColetaResc(UBound6(GlcArrayColetaResc, 1)).tpCalculo = GlcTipoCalculo
        End If

    End Sub

End Module
