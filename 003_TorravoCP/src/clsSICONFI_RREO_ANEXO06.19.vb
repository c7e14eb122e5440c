' Accumulates money totals from two shared record sets into class-level fields that the annex's
' report lines read, and exports the report's data as an ADO recordset. Expense rows in
' glfValoresDespesas are filtered by level codes into eleven expense and RP totals. Accounting
' rows in glfValoresContabeis are filtered by level codes and an exact depth into a previous and a
' current balance. Each totalizer resets its fields unless told to keep them, so a caller builds a
' sum with one resetting call followed by keeping calls; the interest and monetary variation line
' does this before passing the current balance to subInsereLinhaMetas. Every scan rewinds its
' cursor and leaves it at EOF.
Option Explicit On
Option Strict On

Imports Torravo.CP.modConstantesGerais
Imports SULibrary
Imports VBLibrary.VB6Methods


Partial Public Class clsSICONFI_RREO_ANEXO06


    ''' <summary>
    ''' Walks every expense row and adds its amounts into the shared glf totals when its level codes
    ''' match the requested prefix, or subtracts them when parSubtrair is set. parAteNivel picks how
    ''' many of parNivel1..parNivel5 must match. At level 4, passing parNivel3 = -1 ignores Nivel3,
    ''' so one call can total a Nivel4 code across all Nivel3 branches. With parManterTotais the
    ''' totals carry on from earlier calls, which lets a caller sum or net several branches into one
    ''' figure.
    ''' </summary>
    Private Sub subCalcularDespesasAteNivel(parAteNivel As Short, parNivel1 As Short, parNivel2 As Short, parNivel3 As Short, parNivel4 As Short, parNivel5 As Short,
                                            parManterTotais As Boolean, parSubtrair As Boolean)
        ' Resets all eleven accumulators, the three RP totals included, so a call without
        ' parManterTotais yields only this call's matches.
        If Not parManterTotais Then
            glfVlPrevista = 0
            glfvlLiquidadoPeriodo = 0
            glfvlLiquidadoAnterior = 0
            glfvlPagoPeriodo = 0
            glfvlEmpenhadoPeriodo = 0
            glfvlEmpenhadoAnterior = 0
            glfVlNaoProcAtu = 0
            glfVlNaoProcAnt = 0
            glfvlRPProcessadoPago = 0
            glfvlRPNaoProcLiquidado = 0
            glfvlRPNaoProcPago = 0
        End If

        ' The cursor is rewound on each call, so the scan covers the whole record set wherever an
        ' earlier call left it.
        glfValoresDespesas.MoveFirst()

        Do Until glfValoresDespesas.EOF

            ' Cleared for each row; only the Select below can set it, so a row that no case
            ' accepts contributes nothing.
            Dim acumular As Boolean = False

            ' Rows with Nivel3 = 91 are left out of every expense total, whatever level is
            ' requested.
            If glfValoresDespesas.FieldByName("Nivel3").AsInteger <> 91 Then
                Select Case parAteNivel
                    Case 1
                        If glfValoresDespesas.FieldByName("Nivel1").AsInteger = parNivel1 Then
                            acumular = True
                        End If
                    Case 2
                        If glfValoresDespesas.FieldByName("Nivel1").AsInteger = parNivel1 And
                            glfValoresDespesas.FieldByName("Nivel2").AsInteger = parNivel2 Then
                            ' The 9.9 branch is narrowed to rows with cdPrograma = 999; any other
                            ' Nivel1/Nivel2 pair accepts every matching row.
                            If parNivel1 = 9 And parNivel2 = 9 Then
                                acumular = (glfValoresDespesas.FieldByName("cdPrograma").AsInteger = 999)
                            Else
                                acumular = True
                            End If
                        End If
                    ' Because of the Nivel3 = 91 exclusion above, a level-3 request with parNivel3
                    ' = 91 always yields zero.
                    Case 3
                        If glfValoresDespesas.FieldByName("Nivel1").AsInteger = parNivel1 And
                            glfValoresDespesas.FieldByName("Nivel2").AsInteger = parNivel2 And
                            glfValoresDespesas.FieldByName("Nivel3").AsInteger = parNivel3 Then
                            acumular = True
                        End If
                    ' The case value is computed per call. CInt(True) is -1 and CInt(False) is 0,
                    ' so 4 And -1 gives 4 and 4 And 0 gives 0. With parNivel3 = 2 this case is 4
                    ' and the next is 0. With parNivel3 = -1 this case is 0 and the next is 4. So
                    ' exactly one of the two level-4 branches answers parAteNivel = 4.
                    Case CShort(4 And CInt(parNivel3 <> -1))
                        If glfValoresDespesas.FieldByName("Nivel1").AsInteger = parNivel1 And
                            glfValoresDespesas.FieldByName("Nivel2").AsInteger = parNivel2 And
                           glfValoresDespesas.FieldByName("Nivel3").AsInteger = parNivel3 And
                           glfValoresDespesas.FieldByName("Nivel4").AsInteger = parNivel4 Then
                            acumular = True
                        End If
                    ' Level-4 match that skips Nivel3. For example, parNivel1 = 3, parNivel2 = 1,
                    ' parNivel3 = -1 and parNivel4 = 90 sum every row with those three codes,
                    ' whatever its Nivel3, except the 91 rows dropped above.
                    Case CShort(4 And CInt(parNivel3 = -1)) 'parNivel3 = -1
                        If glfValoresDespesas.FieldByName("Nivel1").AsInteger = parNivel1 And
                            glfValoresDespesas.FieldByName("Nivel2").AsInteger = parNivel2 And
                           glfValoresDespesas.FieldByName("Nivel4").AsInteger = parNivel4 Then
                            acumular = True
                        End If
                    ' Deepest expense match: all five level codes must agree.
                    Case 5
                        If glfValoresDespesas.FieldByName("Nivel1").AsInteger = parNivel1 And
                           glfValoresDespesas.FieldByName("Nivel2").AsInteger = parNivel2 And
                           glfValoresDespesas.FieldByName("Nivel3").AsInteger = parNivel3 And
                           glfValoresDespesas.FieldByName("Nivel4").AsInteger = parNivel4 And
                           glfValoresDespesas.FieldByName("Nivel5").AsInteger = parNivel5 Then
                            acumular = True
                        End If
                End Select

                If acumular Then
                    ' Subtraction uses the same fields and pairings as the addition branch, so a
                    ' keeping call with parSubtrair removes exactly what an identical adding call
                    ' would add.
                    If parSubtrair Then
                        glfVlPrevista -= glfValoresDespesas.FieldByName("vlOrcado").AsCurrency

                        glfvlEmpenhadoPeriodo -= glfValoresDespesas.FieldByName("vlEmpenhadoPeriodo").AsCurrency
                        glfvlEmpenhadoAnterior -= glfValoresDespesas.FieldByName("vlEmpenhadoAnt").AsCurrency
                        glfvlLiquidadoPeriodo -= glfValoresDespesas.FieldByName("vlLiquidadoPeriodo").AsCurrency
                        glfvlLiquidadoAnterior -= glfValoresDespesas.FieldByName("vlLiquidadoAnt").AsCurrency
                        glfvlPagoPeriodo -= glfValoresDespesas.FieldByName("vlPagoPeriodo").AsCurrency
                        glfVlNaoProcAtu -= glfValoresDespesas.FieldByName("vlNaoProcessadoAtu").AsCurrency
                        glfVlNaoProcAnt -= glfValoresDespesas.FieldByName("vlNaoProcessadoAnt").AsCurrency

                        ' Processed RP paid counts both paid and retained amounts; for example,
                        ' PagoProc 100 and RetidoProc 20 move the total by 120. The non-processed
                        ' paid total below pairs its fields the same way.
                        glfvlRPProcessadoPago -= glfValoresDespesas.FieldByName("PagoProc").AsCurrency + glfValoresDespesas.FieldByName("RetidoProc").AsCurrency
                        glfvlRPNaoProcLiquidado -= glfValoresDespesas.FieldByName("vlLiquidado").AsCurrency
                        glfvlRPNaoProcPago -= glfValoresDespesas.FieldByName("PagoNaoproc").AsCurrency + glfValoresDespesas.FieldByName("RetidoNaoProc").AsCurrency
                    Else
                        glfVlPrevista += glfValoresDespesas.FieldByName("vlOrcado").AsCurrency

                        glfvlEmpenhadoPeriodo += glfValoresDespesas.FieldByName("vlEmpenhadoPeriodo").AsCurrency
                        glfvlEmpenhadoAnterior += glfValoresDespesas.FieldByName("vlEmpenhadoAnt").AsCurrency
                        glfvlLiquidadoPeriodo += glfValoresDespesas.FieldByName("vlLiquidadoPeriodo").AsCurrency
                        glfvlLiquidadoAnterior += glfValoresDespesas.FieldByName("vlLiquidadoAnt").AsCurrency
                        glfvlPagoPeriodo += glfValoresDespesas.FieldByName("vlPagoPeriodo").AsCurrency
                        glfVlNaoProcAtu += glfValoresDespesas.FieldByName("vlNaoProcessadoAtu").AsCurrency
                        glfVlNaoProcAnt += glfValoresDespesas.FieldByName("vlNaoProcessadoAnt").AsCurrency

                        glfvlRPProcessadoPago += glfValoresDespesas.FieldByName("PagoProc").AsCurrency + glfValoresDespesas.FieldByName("RetidoProc").AsCurrency
                        ' The non-processed RP liquidated total takes the plain vlLiquidado field,
                        ' not a period or previous-year column.
                        glfvlRPNaoProcLiquidado += glfValoresDespesas.FieldByName("vlLiquidado").AsCurrency
                        glfvlRPNaoProcPago += glfValoresDespesas.FieldByName("PagoNaoproc").AsCurrency + glfValoresDespesas.FieldByName("RetidoNaoProc").AsCurrency

                    End If
                End If
            End If

            ' The cursor advances for every row, matched or not, so the loop ends at EOF after a
            ' single pass.
            glfValoresDespesas.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Recomputes only glfVlPrevista, as the budgeted amount of expense rows with Nivel1 = 7,
    ''' Nivel2 = 9 and cdPrograma = 997. The other expense totals are left untouched, so this can
    ''' follow subCalcularDespesasAteNivel without clearing its figures.
    ''' </summary>
    Private Sub subTotalizarDespesasFixadaRPPS()
        glfVlPrevista = 0
        ' Rewinds so that an EOF position left by a previous scan does not end this one at once.
        glfValoresDespesas.MoveFirst()
        Do Until glfValoresDespesas.EOF
            ' A row with Nivel3 = 91 is stepped over here, and the loop exits if that step reaches
            ' the end, so the field reads below never run past the last row. The row stepped to is
            ' tested below in the same pass without a Nivel3 check of its own.
            If glfValoresDespesas.FieldByName("Nivel3").AsInteger = 91 Then
                glfValoresDespesas.MoveNext()
                If glfValoresDespesas.EOF Then
                    Exit Do
                End If
            End If

            If glfValoresDespesas.FieldByName("Nivel1").AsInteger = 7 And
                glfValoresDespesas.FieldByName("Nivel2").AsInteger = 9 And
                glfValoresDespesas.FieldByName("cdPrograma").AsInteger = 997 Then
                ' Only vlOrcado is summed; the executed amounts of these rows are not read here.
                glfVlPrevista += glfValoresDespesas.FieldByName("vlOrcado").AsCurrency
            End If
            glfValoresDespesas.MoveNext()
        Loop
    End Sub


    ''' <summary>
    ''' Five-level accounting total. It forwards to subTotalizaContabilAteNivel with depth 5 and
    ''' zeros for the sixth and seventh codes, which case 5 never reads.
    ''' </summary>
    Private Sub subTotalizaContabilNivelCinco(parNivel1 As Short,
                                         parNivel2 As Short,
                                         parNivel3 As Short,
                                         parNivel4 As Short,
                                         parNivel5 As Short,
                                         Optional parManterTotais As Boolean = False,
                                         Optional parIgnoraRPPS As Boolean = False)
        subTotalizaContabilAteNivel(5,
                                    parNivel1,
                                    parNivel2,
                                    parNivel3,
                                    parNivel4,
                                    parNivel5,
                                    0,
                                    0,
                                    parManterTotais,
                                    parIgnoraRPPS)
    End Sub

    ''' <summary>
    ''' Four-level accounting total. It passes 0 as parNivel5, and case 4 of
    ''' subTotalizaContabilAteNivel also compares Nivel5, so only depth-4 rows whose Nivel5 is 0 are
    ''' summed.
    ''' </summary>
    Private Sub subTotalizaContabilNivelQuatro(parNivel1 As Short,
                                          parNivel2 As Short,
                                          parNivel3 As Short,
                                          parNivel4 As Short,
                                          Optional parManterTotais As Boolean = False,
                                          Optional parIgnoraRPPS As Boolean = False)
        subTotalizaContabilAteNivel(4,
                                    parNivel1,
                                    parNivel2,
                                    parNivel3,
                                    parNivel4,
                                    0,
                                    0,
                                    0,
                                    parManterTotais,
                                    parIgnoraRPPS)
    End Sub

    ''' <summary>
    ''' Six-level accounting total; the seventh code is passed as 0, and case 6 does not read it.
    ''' </summary>
    Private Sub subTotalizaContabilNivelSeis(parNivel1 As Short,
                                             parNivel2 As Short,
                                             parNivel3 As Short,
                                             parNivel4 As Short,
                                             parNivel5 As Short,
                                             parNivel6 As Short,
                                             Optional parManterTotais As Boolean = False,
                                             Optional parIgnoraRPPS As Boolean = False)
        subTotalizaContabilAteNivel(6,
                                    parNivel1,
                                    parNivel2,
                                    parNivel3,
                                    parNivel4,
                                    parNivel5,
                                    parNivel6,
                                    0,
                                    parManterTotais,
                                    parIgnoraRPPS)
    End Sub

    ''' <summary>
    ''' Seven-level accounting total with every code supplied. For example, (4, 4, 3, 9, 1, 1, 70)
    ''' matches only depth-7 rows carrying exactly that code path.
    ''' </summary>
    Private Sub subTotalizaContabilNivelSete(parNivel1 As Short,
                                   parNivel2 As Short,
                                   parNivel3 As Short,
                                   parNivel4 As Short,
                                   parNivel5 As Short,
                                   parNivel6 As Short,
                                   parNivel7 As Short,
                                   Optional parManterTotais As Boolean = False,
                                   Optional parIgnoraRPPS As Boolean = False)
        subTotalizaContabilAteNivel(7,
                                    parNivel1,
                                    parNivel2,
                                    parNivel3,
                                    parNivel4,
                                    parNivel5,
                                    parNivel6,
                                    parNivel7,
                                    parManterTotais,
                                    parIgnoraRPPS)

    End Sub

    ''' <summary>
    ''' Sums VLSALDOANTERIOR and VLSALDOATUAL of accounting rows whose nrNivel equals parAteNivel
    ''' and whose level codes match. Because nrNivel must equal the depth, a parent row and its
    ''' child rows are never both counted in one call. Depths 1 to 7 are handled; any other value
    ''' adds nothing, leaving the totals as reset or kept.
    ''' </summary>
    Private Sub subTotalizaContabilAteNivel(parAteNivel As Short,
                                           parNivel1 As Short,
                                           parNivel2 As Short,
                                           parNivel3 As Short,
                                           parNivel4 As Short,
                                           parNivel5 As Short,
                                           parNivel6 As Short,
                                           parNivel7 As Short,
                                           Optional parManterTotais As Boolean = False,
                                           Optional parIgnoraRPPS As Boolean = False)

        ' Only the two balance totals are reset; the expense totals of subCalcularDespesasAteNivel
        ' are not touched.
        If Not parManterTotais Then
            glfVlSaldoAnterior = 0
            glfVlSaldoAtual = 0
        End If

        glfValoresContabeis.MoveFirst()

        Do Until glfValoresContabeis.EOF

            Dim acumular As Boolean = False

            ' The unit code is read for every row, but it only matters when parIgnoraRPPS asks to
            ' exclude RPPS units.
            Dim vCodUG As Integer = glfValoresContabeis.FieldByName("cdUnidadeGestora").AsInteger

            ' Wrapping both the list and the code in commas makes InStr match whole entries only.
            ' With glfUGRPPS = "3,12", unit 2 searches ",2," in ",3,12," and finds nothing, so the
            ' row is kept. Unit 12 is found, so its row is skipped.
            If Not parIgnoraRPPS OrElse
            InStr("," & glfUGRPPS & ",", "," & CStr(vCodUG) & ",") <= 0 Then

                Select Case parAteNivel
                    Case 1
                        If glfValoresContabeis.FieldByName("nrNivel").AsInteger = 1 And
                        glfValoresContabeis.FieldByName("Nivel1").AsInteger = parNivel1 Then
                            acumular = True
                        End If
                    Case 2
                        If glfValoresContabeis.FieldByName("nrNivel").AsInteger = 2 And
                    glfValoresContabeis.FieldByName("Nivel1").AsInteger = parNivel1 And
                    glfValoresContabeis.FieldByName("Nivel2").AsInteger = parNivel2 Then
                            acumular = True
                        End If
                    Case 3
                        If glfValoresContabeis.FieldByName("nrNivel").AsInteger = 3 And
                    glfValoresContabeis.FieldByName("Nivel1").AsInteger = parNivel1 And
                    glfValoresContabeis.FieldByName("Nivel2").AsInteger = parNivel2 And
                    glfValoresContabeis.FieldByName("Nivel3").AsInteger = parNivel3 Then
                            acumular = True
                        End If
                    ' Depth 4 also compares Nivel5 with parNivel5, unlike the other depths, which
                    ' stop at their own level.
                    Case 4
                        If glfValoresContabeis.FieldByName("nrNivel").AsInteger = 4 And
                            glfValoresContabeis.FieldByName("Nivel1").AsInteger = parNivel1 And
                            glfValoresContabeis.FieldByName("Nivel2").AsInteger = parNivel2 And
                            glfValoresContabeis.FieldByName("Nivel3").AsInteger = parNivel3 And
                            glfValoresContabeis.FieldByName("Nivel4").AsInteger = parNivel4 And
                            glfValoresContabeis.FieldByName("Nivel5").AsInteger = parNivel5 Then
                            acumular = True
                        End If
                    Case 5
                        If glfValoresContabeis.FieldByName("nrNivel").AsInteger = 5 And
                            glfValoresContabeis.FieldByName("Nivel1").AsInteger = parNivel1 And
                            glfValoresContabeis.FieldByName("Nivel2").AsInteger = parNivel2 And
                            glfValoresContabeis.FieldByName("Nivel3").AsInteger = parNivel3 And
                            glfValoresContabeis.FieldByName("Nivel4").AsInteger = parNivel4 And
                            glfValoresContabeis.FieldByName("Nivel5").AsInteger = parNivel5 Then
                            acumular = True
                        End If
                    Case 6
                        If glfValoresContabeis.FieldByName("nrNivel").AsInteger = 6 And
                                glfValoresContabeis.FieldByName("Nivel1").AsInteger = parNivel1 And
                                glfValoresContabeis.FieldByName("Nivel2").AsInteger = parNivel2 And
                                glfValoresContabeis.FieldByName("Nivel3").AsInteger = parNivel3 And
                                glfValoresContabeis.FieldByName("Nivel4").AsInteger = parNivel4 And
                                glfValoresContabeis.FieldByName("Nivel5").AsInteger = parNivel5 And
                                glfValoresContabeis.FieldByName("Nivel6").AsInteger = parNivel6 Then
                            acumular = True
                        End If
                    Case 7
                        If glfValoresContabeis.FieldByName("nrNivel").AsInteger = 7 And
                                glfValoresContabeis.FieldByName("Nivel1").AsInteger = parNivel1 And
                                glfValoresContabeis.FieldByName("Nivel2").AsInteger = parNivel2 And
                                glfValoresContabeis.FieldByName("Nivel3").AsInteger = parNivel3 And
                                glfValoresContabeis.FieldByName("Nivel4").AsInteger = parNivel4 And
                                glfValoresContabeis.FieldByName("Nivel5").AsInteger = parNivel5 And
                                glfValoresContabeis.FieldByName("Nivel6").AsInteger = parNivel6 And
                                glfValoresContabeis.FieldByName("Nivel7").AsInteger = parNivel7 Then
                            acumular = True
                        End If
                End Select

                ' Both balances move together for each accepted row, so they always cover the same
                ' set of accounts.
                If acumular Then
                    glfVlSaldoAnterior += glfValoresContabeis.FieldByName("VLSALDOANTERIOR").AsCurrency
                    glfVlSaldoAtual += glfValoresContabeis.FieldByName("VLSALDOATUAL").AsCurrency
                End If
            End If

            glfValoresContabeis.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Returns glfResultadoNominalMetaFixada as it stands when read; reading it triggers no
    ''' calculation.
    ''' </summary>
    Public ReadOnly Property ObterValorResultadoNominalMetaVlrCorrente As Decimal
        Get
            Return glfResultadoNominalMetaFixada
        End Get
    End Property

    ''' <summary>
    ''' Runs the report in consolidated form for the given unit and month range. It then merges
    ''' glfReceitasPrimarias, glfDespesasPrimarias and glfMetasFiscais into one container and
    ''' converts that container to an ADO recordset.
    ''' </summary>
    Public Function ObterContainerIA(parCdUG As Short, parMesInicial As Short, parMesFinal As Short) As ADODB.Recordset
        Dim varContainer As New clsContainer
        ' The RPPS unit list is fetched here and handed to the report call, rather than read from
        ' glfUGRPPS.
        Dim ugsRPPS As String = funRetornaUGsRPPS()
        Call GerarRelatorio_Apartir_2018(538, parCdUG, "CONSOLIDADO", ugsRPPS, parMesInicial, parMesFinal, "GERACAOIA", 0, True, Nothing, Nothing, Nothing)

        ' All three field sets are loaded before any rows, so the combined container has every
        ' column before data from the later containers is appended. The three containers are read
        ' only after the report call.
        varContainer.LoadFieldsFromContainer(glfReceitasPrimarias)
        varContainer.LoadFieldsFromContainer(glfDespesasPrimarias)
        varContainer.LoadFieldsFromContainer(glfMetasFiscais)

        varContainer.LoadFromContainer(glfReceitasPrimarias, "", False)
        varContainer.LoadFromContainer(glfDespesasPrimarias, "", True)
        varContainer.LoadFromContainer(glfMetasFiscais, "", True)

        ' The converter is created inline and used once; the recordset it returns becomes the
        ' function's result.
        ObterContainerIA = (New clsContainerToADORecordSet).Convert(varContainer, False)
    End Function

    ''' <summary>
    ''' Builds the interest, charges and monetary variations line. The first call resets the balance
    ''' totals and every later call keeps them, so glfVlSaldoAtual ends as the sum of all matched
    ''' accounts. From 2021 each call excludes RPPS units, and extra blocks of accounts are added by
    ''' exercise year. Each code written in the comments lines up with the arguments from the second
    ''' one on; every call passes 4 as Nivel1.
    ''' </summary>
    Private Sub PreencherLinhaJurosEncargosVariacoesMonetarias()

        'Juros Ativos (Contas: 4.1.1.1.1.XX x4.1.1.1.3.XX)

        subTotalizaContabilNivelCinco(4, 4, 1, 1, 1, False, (glbExercicio >= 2021))
        ' parManterTotais is True from here on; making it False on any later call would discard
        ' everything summed before that call.
        subTotalizaContabilNivelCinco(4, 4, 1, 1, 3, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(4, 4, 1, 1, 4, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(4, 4, 1, 1, 5, True, (glbExercicio >= 2021))

        '4.1.1.2.1
        subTotalizaContabilNivelCinco(4, 4, 1, 2, 1, True, (glbExercicio >= 2021))

        '4.1.1.3.1
        subTotalizaContabilNivelCinco(4, 4, 1, 3, 1, True, (glbExercicio >= 2021))
        '4.1.1.3.3
        subTotalizaContabilNivelCinco(4, 4, 1, 3, 3, True, (glbExercicio >= 2021))
        '4.1.1.3.4
        subTotalizaContabilNivelCinco(4, 4, 1, 3, 4, True, (glbExercicio >= 2021))
        '4.1.1.3.5
        subTotalizaContabilNivelCinco(4, 4, 1, 3, 5, True, (glbExercicio >= 2021))
        '4.1.1.4.1
        subTotalizaContabilNivelCinco(4, 4, 1, 4, 1, True, (glbExercicio >= 2021))

        ' 4.1.2.1.1.XX
        subTotalizaContabilNivelCinco(4, 4, 2, 1, 1, True, (glbExercicio >= 2021))
        '4.1.2.1.3
        subTotalizaContabilNivelCinco(4, 4, 2, 1, 3, True, (glbExercicio >= 2021))
        '4.1.2.1.4
        subTotalizaContabilNivelCinco(4, 4, 2, 1, 4, True, (glbExercicio >= 2021))
        '4.1.2.1.5
        subTotalizaContabilNivelCinco(4, 4, 2, 1, 5, True, (glbExercicio >= 2021))
        '4.1.2.2.1
        subTotalizaContabilNivelCinco(4, 4, 2, 2, 1, True, (glbExercicio >= 2021))
        '4.1.5.1.1
        subTotalizaContabilNivelCinco(4, 4, 5, 1, 1, True, (glbExercicio >= 2021))
        '4.1.5.2.1
        subTotalizaContabilNivelCinco(4, 4, 5, 2, 1, True, (glbExercicio >= 2021))
        '4.3.X.X.X.X -> Valores Mobiliários Imobiliários
        subTotalizaContabilNivelSeis(4, 4, 3, 1, 1, 1, True, (glbExercicio >= 2021))
        ' These six-level calls take only rows whose Nivel6 is 1 under each branch.
        subTotalizaContabilNivelSeis(4, 4, 3, 1, 3, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelSeis(4, 4, 3, 1, 4, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelSeis(4, 4, 3, 1, 5, 1, True, (glbExercicio >= 2021))
        '4.3.2.X.X.X -> Semear, Reflorestar, Produzir e Operar Florestas
        subTotalizaContabilNivelSeis(4, 4, 3, 2, 1, 1, True, (glbExercicio >= 2021))
        '4.3.3.X.X.X -> Variações Monetárias Cambiais Passivas Decorrentes de Administração da Dívida Pública
        subTotalizaContabilNivelSeis(4, 4, 3, 3, 1, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelSeis(4, 4, 3, 3, 3, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelSeis(4, 4, 3, 3, 4, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelSeis(4, 4, 3, 3, 5, 1, True, (glbExercicio >= 2021))
        '4.3.4.X.X.X -> Variações Monetárias Cambiais Ativas
        subTotalizaContabilNivelSeis(4, 4, 3, 4, 1, 1, True, (glbExercicio >= 2021))
        '4.3.9.3.X.X -> Outras Variações Patrimoniais Diminutivas - Ganhos em Mercado Futuro
        If glbExercicio >= 2022 Then
            subTotalizaContabilNivelSete(4, 4, 3, 9, 3, 1, 71, True, (glbExercicio >= 2021))
        End If

        '4.3.9.4.X.X
        '4.3.9.5.X.X -> Outras Variações Patrimoniais Diminutivas - Ganhos em Mudança de Classificação no Próprio Título de Créditos (Ganho com Mecadorias em Estoque)
        If glbExercicio <= 2020 Then
            ' Up to 2020 these four six-level paths are summed with parIgnoraRPPS set to False,
            ' which is also what the year expression gives in those years.
            subTotalizaContabilNivelSeis(4, 4, 3, 9, 1, 1, True, False)
            subTotalizaContabilNivelSeis(4, 4, 3, 9, 3, 1, True, False)
            subTotalizaContabilNivelSeis(4, 4, 3, 9, 4, 1, True, False)
            subTotalizaContabilNivelSeis(4, 4, 3, 9, 5, 1, True, False)
        End If

        '4.3.1.1.99.XX -> INCIDENTES SOBRE TITULOS E VALORES MOBILIÁRIOS
        '4.3.3.1.99.XX -> INCIDENTES SOBRE TITULOS E VALORES MOBILIÁRIOS
        If glbExercicio >= 2020 Then
            ' From 2020 the 99 subaccounts are added. In 2020 itself this runs together with the
            ' block above, and RPPS units are kept because the flag is False until 2021.
            subTotalizaContabilNivelSeis(4, 4, 3, 1, 1, 99, True, (glbExercicio >= 2021))
            subTotalizaContabilNivelSeis(4, 4, 3, 3, 1, 99, True, (glbExercicio >= 2021))
        End If

        ' Worked example: with glbExercicio = 2021 this block runs, while the 2020-and-earlier
        ' block and the 2022 seven-level call do not. With 2022, all three later-year branches
        ' run.
        If glbExercicio >= 2021 Then
            '4.1.1.2.3.XX
            subTotalizaContabilNivelCinco(4, 4, 1, 2, 3, True, (glbExercicio >= 2021))
            '4.1.1.2.4.XX
            subTotalizaContabilNivelCinco(4, 4, 1, 2, 4, True, (glbExercicio >= 2021))
            '4.1.1.2.5.XX
            subTotalizaContabilNivelCinco(4, 4, 1, 2, 5, True, (glbExercicio >= 2021))
            ' 4.2.5.2.2
            subTotalizaContabilNivelSeis(4, 4, 2, 5, 2, 2, True, (glbExercicio >= 2021))

            'Ganhos na Alienação de Bens com Reavaliação
            subTotalizaContabilNivelSete(4, 4, 3, 9, 1, 1, 70, True, (glbExercicio >= 2021))
            subTotalizaContabilNivelSete(4, 4, 3, 9, 3, 1, 70, True, (glbExercicio >= 2021))
            'Ganhos em Mercados Futuros
            subTotalizaContabilNivelSete(4, 4, 3, 9, 1, 1, 71, True, (glbExercicio >= 2021))
            ' 4.2.6.1.X - Operações de Crédito Interna
            subTotalizaContabilNivelCinco(4, 4, 2, 6, 1, True, (glbExercicio >= 2021))
            ' 4.2.6.3.X - Operações de Crédito Externa
            subTotalizaContabilNivelCinco(4, 4, 2, 6, 3, True, (glbExercicio >= 2021))
            ' 4.2.6.4.X - Emissão de Títulos
            subTotalizaContabilNivelCinco(4, 4, 2, 6, 4, True, (glbExercicio >= 2021))
            ' 4.2.6.5.X - Arrecadação e Refinanciamento de Haveres Financeiros
            subTotalizaContabilNivelCinco(4, 4, 2, 6, 5, True, (glbExercicio >= 2021))

            ' 4.3.5.1.X
            subTotalizaContabilNivelSeis(4, 4, 3, 5, 1, 1, True, (glbExercicio >= 2021))
            ' 4.3.5.3.X - Empréstimos e Financiamentos a Pagar
            subTotalizaContabilNivelSeis(4, 4, 3, 5, 3, 1, True, (glbExercicio >= 2021))
            ' 4.3.5.4.X - Emissão de Títulos a Pagar
            subTotalizaContabilNivelSeis(4, 4, 3, 5, 4, 1, True, (glbExercicio >= 2021))
            ' 4.3.5.5.X - Contratos de Financiamentos de Parcerias Públicas a Pagar
            subTotalizaContabilNivelSeis(4, 4, 3, 5, 5, 1, True, (glbExercicio >= 2021))

            ' 4.6.1.1.X - Créditos Adquiridos em Precatórios Judiciários
            subTotalizaContabilNivelCinco(4, 4, 6, 1, 1, True, (glbExercicio >= 2021))
            ' 4.6.1.3.X - Operações de Crédito Externas
            subTotalizaContabilNivelCinco(4, 4, 6, 1, 3, True, (glbExercicio >= 2021))
            ' 4.6.1.4.X - Emissão de Títulos a Receber
            subTotalizaContabilNivelCinco(4, 4, 6, 1, 4, True, (glbExercicio >= 2021))
            ' 4.6.1.5.X - Arrecadação e Refinanciamento de Direitos Financeiros
            subTotalizaContabilNivelCinco(4, 4, 6, 1, 5, True, (glbExercicio >= 2021))
        End If

        ' Only the current balance is written; glfVlSaldoAnterior is accumulated alongside it but
        ' is not used by this line. The value passes through Abs6 before insertion, with 0 as the
        ' last argument.
        subInsereLinhaMetas("Juros, Encargos e Variações Monetárias Ativos (XXV)", glfIdJurosEncargosAtivos, Abs6(glfVlSaldoAtual), 0)

    End Sub

End Class
