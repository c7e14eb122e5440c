' Computes the transport-voucher credit for one employee, one transport line and one period. It
' does this once for the outbound direction (InSentido '1') and once for the return direction
' (InSentido '2'), and writes each result to MovimentoTransporte. All inputs come from shared
' state that the caller must fill first: the current employee row in sncFuncionario, the
' line-period row in snpLinhaPeriodo, the reference dates, the working-day counts, the ceded
' quantity and the discount counters. For each direction the method reads any existing row, builds
' a quantity in glfqtTotal and a value in glfValor, then updates that row or inserts a new one;
' when the value is zero or less it prints a critique line instead. The writes, critique output
' and filter cleanup all run inside one transaction that is committed at the end.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modLibGeral
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.Constants

Imports GP
Imports GP.modGeral
Imports GP.modFUNCOES
Imports GP.modRESCISAO
Imports GP.modCALCULO
Imports GP.modFILTRO
Imports GP.modMATRICULA

Partial Public Class clrCalculoValeTransp
    Inherits SUControlador

    ''' <summary>
    ''' Both directions follow the same pattern. The method looks up the existing row and counts
    ''' days: it uses informed days when the row has them, or glfNrDiasUteis otherwise. It then adds
    ''' extras and ceded quantities, and finally persists the result or reports it. Vouchers per day
    ''' come from qtResEmp in the outbound pass and from qtEmpRes in the return pass. glfValor and
    ''' glfqtTotal are shared fields that are reset before each pass, so after the call they hold
    ''' the return-pass figures.
    ''' </summary>
    Private Sub GravaCalculoModeloAtual()
        ' rsc1 holds the existing outbound row and rsc2 the existing return row. EOF on either
        ' means no row exists yet for that direction, which selects the insert path instead of the
        ' update path.
        Dim rsc1, rsc2 As DAORecordset
        ' sqlN is reused for the two lookups, the UPDATE and INSERT statements and, later, the
        ' text of the critique messages printed to the report.
        Dim sqlN As String
        'grava o valor dos creditos ida
        sqlN = " SELECT * " & _
               "   FROM MovimentoTransporte " & _
               "  WHERE DtRefPeriodo    = #" & VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0) & "#" & _
               "    AND CdMatricula     = " & sncFuncionario("cdMatricula").Value & _
               "    AND SqContrato      = " & sncFuncionario("sqContrato").Value & _
               "    AND CdLotacao       = '" & Replace(glfTeste, "'", "''") & "'" & _
               "    AND CdEmpresaTransp = " & sncFuncionario("CdEmpresaTransp").Value & _
               "    AND CdLinhaTransp   = " & sncFuncionario("CdLinhaTransp").Value & _
               "    AND CdPeriodoTransp = " & snpLinhaPeriodo("CdPeriodoTransp").Value & _
               "    AND InSentido       = '1'"

        ' The outbound lookup matches the full key: reference date, matrícula, contract, lotação
        ' (glfTeste with single quotes doubled), transport company, line, period and direction.
        ' The date is written as #mm/dd/yyyy#, so it does not depend on the regional date format.
        ' Execution continues only when supCreateRecordset reports success, which is what the
        ' negated result comparing equal to zero expresses; otherwise the method ends without
        ' writing anything.
        If (Not supCreateRecordset(sqlN, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynamic, glbPlataforma, rsc1)) = 0 Then
            'grava o valor dos creditos volta
            sqlN = " SELECT * " & _
                   "   FROM MovimentoTransporte " & _
                   "  WHERE DtRefPeriodo    = #" & VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0) & "# " & _
                   "    AND CdMatricula     =  " & sncFuncionario("cdMatricula").Value & _
                   "    AND SqContrato      =  " & sncFuncionario("sqContrato").Value & _
                   "    AND CdLotacao       = '" & Replace(glfTeste, "'", "''") & "' " & _
                   "    AND CdEmpresaTransp =  " & sncFuncionario("CdEmpresaTransp").Value & _
                   "    AND CdLinhaTransp   =  " & sncFuncionario("CdLinhaTransp").Value & _
                   "    AND CdPeriodoTransp =  " & snpLinhaPeriodo("CdPeriodoTransp").Value & _
                   "    AND InSentido       = '2'"

            ' The return lookup uses the same key with direction '2'. Both recordsets must open
            ' before any calculation or write takes place.
            If (Not supCreateRecordset(sqlN, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynamic, glbPlataforma, rsc2)) = 0 Then
                ' The permission check for the "Calcula" action on the button bar's menu comes
                ' after both lookups but before the transaction starts, so a refused user causes
                ' no writes. The mouse pointer is restored to default because the method leaves
                ' here.
                If supVerificaAutorizacao(sbbButtonBar.Menu, "Calcula") = False Then
                    VB6Methods.Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                ' Everything from here to supCommitTrans runs in one transaction: both directions'
                ' writes, the critique lines and the filter cleanup. If a write statement fails,
                ' the method returns through Exit Sub before reaching supCommitTrans.
                supBeginTrans()

                ' The shared accumulators are reset so the outbound result does not carry over
                ' figures left by a previous call.
                glfValor = 0
                glfqtTotal = 0

                ' An existing outbound row lets its informed values (QtDiasInformado,
                ' QtExtraInformado, QtCedido) take precedence over the calculated working days and
                ' the employee's default extra.
                If rsc1.EOF = False Then
                    ' No daily-voucher amount is added when qtResEmp is zero or less. Extras and
                    ' ceded quantities below are still considered, but the write at the end of
                    ' this pass requires qtResEmp > 0.
                    If sncFuncionario("qtResEmp").Value > 0 Then
                        ' Informed days replace glfNrDiasUteis when the stored row has a positive
                        ' QtDiasInformado.
                        If rsc1("QtDiasInformado").Value > 0 Then
                            ' CShort keeps the quantity in a 16-bit integer, so a total above
                            ' 32767 raises an overflow. Example: 20 informed days with 2 vouchers
                            ' per day gives qtTotal 40.
                            glfqtTotal = CShort(glfqtTotal + (rsc1("QtDiasInformado").Value * sncFuncionario("qtResEmp").Value))
                            ' With a monthly tariff, the monthly price is prorated per working day
                            ' of the period, so glfNrDiasUteisTotal must be non-zero on this path.
                            If snpLinhaPeriodo("inTarifaMensal").Value Then
                                ' Example: VlTarifa 150, 22 working days in the period, 20
                                ' informed days and 2 vouchers a day give 150 / 22 × 20 × 2 ≈
                                ' 272.73.
                                glfValor = (snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * rsc1("QtDiasInformado").Value * sncFuncionario("qtResEmp").Value
                            Else
                                ' With a per-trip tariff the price is multiplied directly:
                                ' VlTarifa 4.50 × 20 days × 2 vouchers = 180.00.
                                glfValor = snpLinhaPeriodo("VlTarifa").Value * rsc1("QtDiasInformado").Value * sncFuncionario("qtResEmp").Value
                            End If
                        Else
                            ' Without informed days, the calculated working days in glfNrDiasUteis
                            ' drive the quantity, with the same vouchers-per-day multiplier.
                            glfqtTotal = CShort(glfqtTotal + (glfNrDiasUteis * sncFuncionario("qtResEmp").Value))
                            If snpLinhaPeriodo("inTarifaMensal").Value Then
                                ' This is the same proration over calculated days. Example: 150 /
                                ' 22 × 18 × 2 ≈ 245.45 when glfNrDiasUteis is 18.
                                glfValor = ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfNrDiasUteis) * sncFuncionario("qtResEmp").Value
                            Else
                                ' Example with a per-trip tariff: 4.50 × 18 days × 2 vouchers =
                                ' 162.00.
                                glfValor = (snpLinhaPeriodo("VlTarifa").Value * glfNrDiasUteis) * sncFuncionario("qtResEmp").Value
                            End If
                        End If

                    End If
                    ' When an outbound row exists, the extra counts as computed, so a later insert
                    ' writes the employee's QtExtra into the QtExtra column. The flag is cleared
                    ' again only when the outbound critique line is printed.
                    glfExtraComputado = True


                    ' An informed extra quantity overrides the employee's default QtExtra. The
                    ' stored QtCedido is subtracted and the current glfQtCedido added, so a ceded
                    ' amount saved on an earlier run is replaced rather than counted twice.
                    ' Example: informed 5, stored ceded 2 and current ceded 3 add 6 units to
                    ' qtTotal.
                    If rsc1("QtExtraInformado").Value > 0 Then
                        glfqtTotal = CShort(glfqtTotal + ((rsc1("QtExtraInformado").Value - rsc1("QtCedido").Value) + glfQtCedido))
                        If snpLinhaPeriodo("inTarifaMensal").Value Then
                            ' The value prices the informed extra, net of the stored ceded
                            ' quantity, at the tariff (prorated per working day when monthly), and
                            ' glfQtCedido is then added to that sum.
                            glfValor = glfValor + (((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * (rsc1("QtExtraInformado").Value - rsc1("QtCedido").Value)) + glfQtCedido)
                        Else
                            glfValor = glfValor + ((snpLinhaPeriodo("VlTarifa").Value * (rsc1("QtExtraInformado").Value - rsc1("QtCedido").Value)) + glfQtCedido)
                        End If
                    Else
                        ' Without an informed extra, the employee's own QtExtra is priced and
                        ' added, and the ceded quantity is handled separately just below.
                        If sncFuncionario("QtExtra").Value > 0 Then
                            glfqtTotal = CShort(glfqtTotal + (sncFuncionario("QtExtra").Value))
                            If snpLinhaPeriodo("inTarifaMensal").Value Then
                                glfValor = glfValor + ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * sncFuncionario("QtExtra").Value)
                            Else
                                glfValor = glfValor + (snpLinhaPeriodo("VlTarifa").Value * sncFuncionario("QtExtra").Value)
                            End If
                        End If
                        'não soma QT. cedido já que ela vai sendo computada pela rotina
                        If glfQtCedido > 0 Then
                            ' The ceded quantity adds units to qtTotal and is priced at the same
                            ' tariff as regular vouchers, prorated per working day when the tariff
                            ' is monthly.
                            glfqtTotal = CShort(glfqtTotal + glfQtCedido)
                            If snpLinhaPeriodo("inTarifaMensal").Value Then
                                glfValor = glfValor + ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfQtCedido)
                            Else
                                glfValor = glfValor + (snpLinhaPeriodo("VlTarifa").Value * glfQtCedido)
                            End If
                        End If
                    End If
                Else
                    ' No outbound row exists, so calculated working days are the only source of
                    ' days. Extras and ceded quantities are considered only when the employee has
                    ' a positive qtResEmp.
                    If sncFuncionario("qtResEmp").Value > 0 Then
                        glfqtTotal = CShort(glfqtTotal + ((glfNrDiasUteis) * sncFuncionario("qtResEmp").Value))
                        If snpLinhaPeriodo("inTarifaMensal").Value Then
                            glfValor = ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfNrDiasUteis) * sncFuncionario("qtResEmp").Value
                        Else
                            glfValor = (snpLinhaPeriodo("VlTarifa").Value * glfNrDiasUteis) * sncFuncionario("qtResEmp").Value
                        End If

                        'não soma QT. cedido já que não existe linha na MovimentoTransporte

                        If sncFuncionario("QtExtra").Value > 0 Then
                            ' In this branch, glfExtraComputado is set only when the employee's
                            ' QtExtra was actually added. That decides what an insert writes in
                            ' the QtExtra column.
                            glfqtTotal = CShort(glfqtTotal + (sncFuncionario("QtExtra").Value))
                            glfExtraComputado = True
                            If snpLinhaPeriodo("inTarifaMensal").Value Then
                                glfValor = glfValor + ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * sncFuncionario("QtExtra").Value)
                            Else
                                glfValor = glfValor + ((snpLinhaPeriodo("VlTarifa").Value * sncFuncionario("QtExtra").Value))
                            End If
                        End If

                        If glfQtCedido > 0 Then
                            glfqtTotal = CShort(glfqtTotal + glfQtCedido)
                            If snpLinhaPeriodo("inTarifaMensal").Value Then
                                glfValor = glfValor + ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfQtCedido)
                            Else
                                glfValor = glfValor + (snpLinhaPeriodo("VlTarifa").Value * glfQtCedido)
                            End If
                        End If
                    End If
                End If

                ' The outbound row is written only when vouchers per day and the computed value
                ' are both positive. If qtResEmp is positive and the value is zero or less, a
                ' critique line is printed instead; if qtResEmp is zero or less, nothing is
                ' written for this direction. This And evaluates both operands.
                If sncFuncionario("qtResEmp").Value > 0 And glfValor > 0 Then
                    If rsc1.EOF = False Then

                        ' The update rewrites the calculated part of the row, including its key
                        ' columns with the same values, the discount counters and the discount
                        ' reference date, and it zeroes the voucher number range. Text values are
                        ' double-quoted after supDuplicaAspas, and decimals pass through
                        ' supConverteNumeroFormatoAmericano before being embedded in the SQL.
                        ' QtDiasInformado is not touched, so informed days survive a
                        ' recalculation.
                        sqlN = " UPDATE MovimentoTransporte " & _
                               "   SET DtRefPeriodo             = #" & VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0) & "#" & _
                               "     , CdLotacao                = """ & supDuplicaAspas(glfTeste) & """" & _
                               "     , CdMatricula              = " & sncFuncionario("cdMatricula").Value & _
                               "     , sqContrato               = " & sncFuncionario("sqContrato").Value & _
                               "     , CdEmpresaTransp          = " & sncFuncionario("CdEmpresaTransp").Value & _
                               "     , CdPeriodoTransp          = " & snpLinhaPeriodo("CdPeriodoTransp").Value & _
                               "     , cdLinhaTransp            = " & sncFuncionario("CdLinhaTransp").Value & _
                               "     , InSentido                = """ & supDuplicaAspas("1") & """" & _
                               "     , QtDiasCalculado          = " & glfNrDiasUteis & _
                               "     , QtDiasPeriodo            = " & glfNrDiasUteisTotal & _
                               "     , QtDiasDescontados        = " & glfDiasDescontados & _
                               "     , QtFeriasDesc             = " & glfFeriasDesc & _
                               "     , QtFeriadoDesc            = " & glfFeriadoDesc & _
                               "     , QtAfastDesc              = " & glfAfastDesc & _
                               "     , QtFaltaDesc              = " & glfFaltaDesc & _
                               "     , VlTarifa                 = " & supConverteNumeroFormatoAmericano(snpLinhaPeriodo("VlTarifa").Value) & _
                               "     , VlGasto                  = " & supConverteNumeroFormatoAmericano(glfValor) & _
                               "     , QtValesPorDia            = " & sncFuncionario("qtResEmp").Value & _
                               "     , qtTotal                  = " & glfqtTotal & _
                               "     , QtCedido                 = " & glfQtCedido & _
                               "     , cdVerba                  = " & sncFuncionario("cdVerba").Value & _
                               "     , cdVerbaDesconto          = " & sncFuncionario("cdverbaDesconto").Value & _
                               "     , qtExtraInformado         = " & rsc1("QtExtraInformado").Value - rsc1("QtCedido").Value + glfQtCedido & _
                               "     , DtRefDesconto            = #" & VB6Methods.Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0) & "#" & _
                               "     , NrInicioValeTransporte   = 0" & _
                               "     , NrFinalValeTransporte    = 0" & _
                               " WHERE DtRefPeriodo             =  #" & VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0) & "#" & _
                               "   AND CdLotacao                = """ & supDuplicaAspas(glfTeste) & """" & _
                               "   AND CdEmpresaTransp          =   " & sncFuncionario("CdEmpresaTransp").Value & _
                               "   AND CdLinhaTransp            =   " & sncFuncionario("CdLinhaTransp").Value & _
                               "   AND CdPeriodoTransp          =   " & snpLinhaPeriodo("CdPeriodoTransp").Value & _
                               "   AND CdMatricula              =   " & sncFuncionario("cdMatricula").Value & _
                               "   AND SqContrato               =   " & sncFuncionario("sqContrato").Value & _
                               "   AND InSentido                = """ & supDuplicaAspas("1") & """"

                        ' A failed write ends the method at once, before the return direction is
                        ' processed and before supCommitTrans.
                        If Not supCreateRecordset(sqlN, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then Exit Sub
                    Else

                        ' A new row starts with zero informed days, zero monthly quantities, zero
                        ' vouchers and zero returned quantity, and it stores nrVersaoCalculo as 3.
                        ' QtExtra gets the employee's QtExtra only when glfExtraComputado is set,
                        ' and both QtExtraInformado and QtCedido start as the current glfQtCedido,
                        ' so the netting on the next run subtracts exactly this amount.
                        sqlN = "INSERT INTO MovimentoTransporte " & _
                               "            ( DtRefPeriodo " & _
                               "            , CdLotacao " & _
                               "            , CdMatricula " & _
                               "            , sqContrato " & _
                               "            , CdEmpresaTransp " & _
                               "            , CdPeriodoTransp " & _
                               "            , cdLinhaTransp " & _
                               "            , InSentido " & _
                               "            , QtDiasPeriodo " & _
                               "            , QtDiasCalculado " & _
                               "            , QtDiasInformado " & _
                               "            , vlGasto " & _
                               "            , QtValesPorDia " & _
                               "            , VlTarifa " & _
                               "            , inTarifaMensal " & _
                               "            , QtMensal " & _
                               "            , QtMensalInformado " & _
                               "            , QtExtra " & _
                               "            , QtExtraInformado " & _
                               "            , QtCedido " & _
                               "            , QtDiasDescontados " & _
                               "            , QtFeriasDesc " & _
                               "            , QtFeriadoDesc " & _
                               "            , QtAfastDesc " & _
                               "            , QtFaltaDesc " & _
                               "            , QtVales " & _
                               "            , nrVersaoCalculo " & _
                               "            , nrCartao " & _
                               "            , cdVerba " & _
                               "            , cdVerbaDesconto " & _
                               "            , QtTotal " & _
                               "            , QtDevolvida " & _
                               "            , DtRefDesconto " & _
                               "            , NrInicioValeTransporte " & _
                               "            , NrFinalValeTransporte" & _
                               "             ) " & _
                               "      VALUES ( #" & VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0) & "#" & _
                               "            , """ & supDuplicaAspas(glfTeste) & """" & _
                               "            ,  " & sncFuncionario("cdMatricula").Value & _
                               "            ,  " & sncFuncionario("sqContrato").Value & _
                               "            ,  " & sncFuncionario("CdEmpresaTransp").Value & _
                               "            ,  " & snpLinhaPeriodo("CdPeriodoTransp").Value & _
                               "            ,  " & sncFuncionario("CdLinhaTransp").Value & _
                               "            , """ & supDuplicaAspas("1") & """" & _
                               "            ,  " & glfNrDiasUteisTotal & _
                               "            ,  " & glfNrDiasUteis & _
                               "            ,  " & 0 & _
                               "            ,  " & supConverteNumeroFormatoAmericano(glfValor) & _
                               "            ,  " & sncFuncionario("qtResEmp").Value & _
                               "            ,  " & supConverteNumeroFormatoAmericano(snpLinhaPeriodo("VlTarifa").Value) & _
                               "            ,  " & snpLinhaPeriodo("inTarifaMensal").Value & _
                               "            ,  " & 0 & _
                               "            ,  " & 0 & _
                               "            ,  " & If(glfExtraComputado, sncFuncionario("QtExtra").Value, 0) & _
                               "            ,  " & glfQtCedido & _
                               "            ,  " & glfQtCedido & _
                               "            ,  " & glfDiasDescontados & _
                               "            ,  " & glfFeriasDesc & _
                               "            ,  " & glfFeriadoDesc & _
                               "            ,  " & glfAfastDesc & _
                               "            ,  " & glfFaltaDesc & _
                               "            ,  " & 0 & _
                               "            ,  " & 3 & _
                               "            ,  " & sncFuncionario("nrCartaoValeTransp").Value & _
                               "            ,  " & sncFuncionario("cdVerba").Value & _
                               "            ,  " & sncFuncionario("cdverbaDesconto").Value & _
                               "            ,  " & glfqtTotal & _
                               "            ,  " & 0 & _
                               "            , #" & VB6Methods.Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0) & "#" & _
                               "            , " & 0 & _
                               "            , " & 0 & _
                               "             )"
                        ' As with the update, a failed insert ends the method here, and the return
                        ' direction is never processed.
                        If Not supCreateRecordset(sqlN, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then Exit Sub
                    End If

                ElseIf sncFuncionario("qtResEmp").Value > 0 AndAlso glfValor <= 0 Then

                    ' Reached when vouchers per day are positive but the computed value is zero or
                    ' less. The message reports the discounted days and appends only the discount
                    ' counters that are positive. Example: 3 discounted days with 2 holidays and 1
                    ' absence produce "- Dias Descontado(3) maior que tem para receber - Feriado =
                    ' 2 - Falta = 1".
                    sqlN = "- Dias Descontado(" & glfDiasDescontados & ") maior que tem para receber"
                    If glfFeriadoDesc > 0 Then
                        sqlN = sqlN & " - Feriado = " & glfFeriadoDesc
                    End If
                    If glfFeriasDesc > 0 Then
                        sqlN = sqlN & " - Ferias = " & glfFeriasDesc
                    End If
                    If glfAfastDesc > 0 Then
                        sqlN = sqlN & " - Afastamento = " & glfAfastDesc
                    End If
                    If glfFaltaDesc > 0 Then
                        sqlN = sqlN & " - Falta = " & glfFaltaDesc
                    End If

                    glfDetalhe = Space(132)
                    ' The critique line is fixed-width: the matrícula padded to six digits, "/ ",
                    ' the contract padded to two digits, five spaces, the trimmed name cut or
                    ' padded to 30 characters, one space and up to 80 characters of the message.
                    ' Example: matrícula 123 with contract 1 starts the line with "000123/ 01".
                    glfDetalhe = VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "000000", 0, 0) & "/ " & VB6Methods.Format6(sncFuncionario("sqContrato").Value, "00", 0, 0) & Space(5) & Mid$(Trim$(sncFuncionario("nmFuncionario").Value), 1, 30) & Space(30 - VB6Methods.Len6(Mid$(Trim$(sncFuncionario("nmFuncionario").Value), 1, 30))) & Space(1) & Mid$(Trim$(sqlN), 1, 80)
                    glfLinha = glfDetalhe
                    supImprimeLinha(glfLinha, "")
                    ' Each printed critique increments glfNrCritica, the shared count of these
                    ' report lines.
                    glfNrCritica = glfNrCritica + 1
                    ' Clearing the flag after an outbound critique means that a return-direction
                    ' insert will write 0 in QtExtra.
                    glfExtraComputado = False
                End If

                ' The accumulators are reset so the return direction is computed independently of
                ' the outbound figures.
                glfValor = 0
                glfqtTotal = 0
                'se tiver cedido consome primeiro o dele e depois o da EMPRESA
                If rsc2.EOF = False Then
                    ' The return pass mirrors the outbound one, but it multiplies by qtEmpRes and
                    ' reads informed values from rsc2.
                    If sncFuncionario("qtEmpRes").Value > 0 Then
                        If rsc2("QtDiasInformado").Value > 0 Then
                            ' Example: 20 informed days with 1 return voucher per day gives
                            ' qtTotal 20.
                            glfqtTotal = CShort(glfqtTotal + (rsc2("QtDiasInformado").Value * sncFuncionario("qtEmpRes").Value))
                            If snpLinhaPeriodo("inTarifaMensal").Value Then
                                glfValor = (snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * rsc2("QtDiasInformado").Value * sncFuncionario("qtEmpRes").Value
                            Else
                                glfValor = snpLinhaPeriodo("VlTarifa").Value * rsc2("QtDiasInformado").Value * sncFuncionario("qtEmpRes").Value
                            End If
                        Else
                            glfqtTotal = CShort(glfqtTotal + (glfNrDiasUteis * sncFuncionario("qtEmpRes").Value))
                            If snpLinhaPeriodo("inTarifaMensal").Value Then
                                glfValor = ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfNrDiasUteis) * sncFuncionario("qtEmpRes").Value
                            Else
                                glfValor = (snpLinhaPeriodo("VlTarifa").Value * glfNrDiasUteis) * sncFuncionario("qtEmpRes").Value
                            End If

                        End If

                    End If

                    ' This uses the same netting as the outbound pass: informed extra minus stored
                    ' ceded plus current ceded.
                    If rsc2("QtExtraInformado").Value > 0 Then
                        glfqtTotal = CShort(glfqtTotal + ((rsc2("QtExtraInformado").Value - rsc2("QtCedido").Value) + glfQtCedido))
                        If snpLinhaPeriodo("inTarifaMensal").Value Then
                            glfValor = glfValor + (((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * (rsc2("QtExtraInformado").Value - rsc2("QtCedido").Value)) + glfQtCedido)
                        Else
                            glfValor = glfValor + ((snpLinhaPeriodo("VlTarifa").Value * (rsc2("QtExtraInformado").Value - rsc2("QtCedido").Value)) + glfQtCedido)
                        End If
                    Else
                        If sncFuncionario("QtExtra").Value > 0 Then
                            glfqtTotal = CShort(glfqtTotal + (sncFuncionario("QtExtra").Value))
                            If snpLinhaPeriodo("inTarifaMensal").Value Then
                                glfValor = glfValor + ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * sncFuncionario("QtExtra").Value)
                            Else
                                glfValor = glfValor + (snpLinhaPeriodo("VlTarifa").Value * sncFuncionario("QtExtra").Value)
                            End If
                        End If
                        'não soma QT. cedido já que ela vai sendo computada pela rotina
                        If glfQtCedido > 0 Then
                            glfqtTotal = CShort(glfqtTotal + glfQtCedido)
                            If snpLinhaPeriodo("inTarifaMensal").Value Then
                                glfValor = glfValor + ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfQtCedido)
                            Else
                                glfValor = glfValor + (snpLinhaPeriodo("VlTarifa").Value * glfQtCedido)
                            End If
                        End If
                    End If
                Else
                    ' Unlike the outbound branch, the ceded quantity further below sits outside
                    ' this qtEmpRes check. It is therefore added to qtTotal and glfValor even when
                    ' qtEmpRes is zero, although the write still requires qtEmpRes > 0.
                    If sncFuncionario("qtEmpRes").Value > 0 Then
                        glfqtTotal = CShort(glfqtTotal + ((glfNrDiasUteis) * sncFuncionario("qtEmpRes").Value))
                        If snpLinhaPeriodo("inTarifaMensal").Value Then
                            glfValor = ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfNrDiasUteis) * sncFuncionario("qtEmpRes").Value
                        Else
                            glfValor = (snpLinhaPeriodo("VlTarifa").Value * glfNrDiasUteis) * sncFuncionario("qtEmpRes").Value
                        End If

                        'não soma QT. cedido já que não existe linha na MovimentoTransporte
                        If sncFuncionario("QtExtra").Value > 0 Then
                            glfqtTotal = CShort(glfqtTotal + (sncFuncionario("QtExtra").Value))
                            If snpLinhaPeriodo("inTarifaMensal").Value Then
                                glfValor = glfValor + ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * sncFuncionario("QtExtra").Value)
                            Else
                                glfValor = glfValor + (snpLinhaPeriodo("VlTarifa").Value * sncFuncionario("QtExtra").Value)
                            End If
                        End If
                    End If
                    'não soma QT. cedido já que ela vai sendo computada pela rotina
                    If glfQtCedido > 0 Then
                        glfqtTotal = CShort(glfqtTotal + glfQtCedido)
                        If snpLinhaPeriodo("inTarifaMensal").Value Then
                            glfValor = glfValor + ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfQtCedido)
                        Else
                            glfValor = glfValor + (snpLinhaPeriodo("VlTarifa").Value * glfQtCedido)
                        End If
                    End If
                End If

                ' The write rule is the same as in the outbound pass, applied to qtEmpRes.
                If sncFuncionario("qtEmpRes").Value > 0 And glfValor > 0 Then

                    If rsc2.EOF = False Then
                        ' The return update sets the same calculated columns as the outbound
                        ' update, but it leaves NrInicioValeTransporte and NrFinalValeTransporte
                        ' as they are.
                        sqlN = " UPDATE MovimentoTransporte " & _
                               "   SET DtRefPeriodo        = #" & VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0) & "#" & _
                               "     , CdLotacao         = """ & supDuplicaAspas(glfTeste) & """" & _
                               "     , CdMatricula       = " & sncFuncionario("cdMatricula").Value & _
                               "     , sqContrato        = " & sncFuncionario("sqContrato").Value & _
                               "     , CdEmpresaTransp   = " & sncFuncionario("CdEmpresaTransp").Value & _
                               "     , CdPeriodoTransp   = " & snpLinhaPeriodo("CdPeriodoTransp").Value & _
                               "     , cdLinhaTransp     = " & sncFuncionario("CdLinhaTransp").Value & _
                               "     , InSentido         = """ & supDuplicaAspas("2") & """" & _
                               "     , QtDiasCalculado   = " & glfNrDiasUteis & _
                               "     , QtDiasPeriodo     = " & glfNrDiasUteisTotal & _
                               "     , QtDiasDescontados = " & glfDiasDescontados & _
                               "     , QtFeriasDesc      = " & glfFeriasDesc & _
                               "     , QtFeriadoDesc     = " & glfFeriadoDesc & _
                               "     , QtAfastDesc       = " & glfAfastDesc & _
                               "     , QtFaltaDesc       = " & glfFaltaDesc & _
                               "     , VlTarifa          = " & supConverteNumeroFormatoAmericano(snpLinhaPeriodo("VlTarifa").Value) & _
                               "     , VlGasto           = " & supConverteNumeroFormatoAmericano(glfValor) & _
                               "     , QtValesPorDia     = " & (sncFuncionario("qtEmpRes").Value) & _
                               "     , qtTotal           = " & (glfqtTotal) & _
                               "     , QtCedido          = " & glfQtCedido & _
                               "     , cdVerba           = " & sncFuncionario("cdVerba").Value & _
                               "     , cdVerbaDesconto   = " & sncFuncionario("cdverbaDesconto").Value & _
                               "     , qtExtraInformado  =  " & rsc2("QtExtraInformado").Value - rsc2("QtCedido").Value + glfQtCedido & _
                               "     , DtRefDesconto     = #" & VB6Methods.Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0) & "#" & _
                               " WHERE DtRefPeriodo    = #" & VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0) & "#" & _
                               "   AND CdLotacao       = """ & supDuplicaAspas(glfTeste) & """" & _
                               "   AND CdEmpresaTransp =   " & sncFuncionario("CdEmpresaTransp").Value & _
                               "   AND CdLinhaTransp   =   " & sncFuncionario("CdLinhaTransp").Value & _
                               "   AND CdPeriodoTransp =   " & snpLinhaPeriodo("CdPeriodoTransp").Value & _
                               "   AND CdMatricula     =   " & sncFuncionario("cdMatricula").Value & _
                               "   AND SqContrato      =   " & sncFuncionario("sqContrato").Value & _
                               "   AND InSentido       = """ & supDuplicaAspas("2") & """"
                        If Not supCreateRecordset(sqlN, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then Exit Sub
                    Else

                        ' The return insert uses the same columns and defaults as the outbound
                        ' insert, except that it omits NrInicioValeTransporte and
                        ' NrFinalValeTransporte. Its QtExtra column depends on glfExtraComputado,
                        ' which this pass never sets; its value is whatever the outbound pass last
                        ' left.
                        sqlN = "INSERT INTO MovimentoTransporte " & _
                               "            ( DtRefPeriodo " & _
                               "            , CdLotacao " & _
                               "            , CdMatricula " & _
                               "            , sqContrato " & _
                               "            , CdEmpresaTransp " & _
                               "            , CdPeriodoTransp " & _
                               "            , cdLinhaTransp " & _
                               "            , InSentido " & _
                               "            , QtDiasPeriodo " & _
                               "            , QtDiasCalculado " & _
                               "            , QtDiasInformado " & _
                               "            , vlGasto " & _
                               "            , QtValesPorDia " & _
                               "            , VlTarifa " & _
                               "            , inTarifaMensal " & _
                               "            , QtMensal " & _
                               "            , QtMensalInformado " & _
                               "            , QtExtra " & _
                               "            , QtExtraInformado " & _
                               "            , QtCedido " & _
                               "            , QtDiasDescontados " & _
                               "            , QtFeriasDesc " & _
                               "            , QtFeriadoDesc " & _
                               "            , QtAfastDesc " & _
                               "            , QtFaltaDesc " & _
                               "            , QtVales " & _
                               "            , nrVersaoCalculo " & _
                               "            , nrCartao " & _
                               "            , cdVerba " & _
                               "            , cdVerbaDesconto " & _
                               "            , QtTotal " & _
                               "            , QtDevolvida " & _
                               "            , DtRefDesconto " & _
                               "             ) " & _
                               "      VALUES ( " & _
                               "              #" & VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0) & "#" & _
                               "            ,""" & supDuplicaAspas(glfTeste) & """" & _
                               "            ,  " & sncFuncionario("cdMatricula").Value & _
                               "            ,  " & sncFuncionario("sqContrato").Value & _
                               "            ,  " & sncFuncionario("CdEmpresaTransp").Value & _
                               "            ,  " & snpLinhaPeriodo("CdPeriodoTransp").Value & _
                               "            ,  " & sncFuncionario("CdLinhaTransp").Value & _
                               "            ,""" & supDuplicaAspas("2") & """" & _
                               "            ,  " & glfNrDiasUteisTotal & _
                               "            ,  " & glfNrDiasUteis & _
                               "            ,  " & 0 & _
                               "            ,  " & supConverteNumeroFormatoAmericano(glfValor) & _
                               "            ,  " & sncFuncionario("qtEmpRes").Value & _
                               "            ,  " & supConverteNumeroFormatoAmericano(snpLinhaPeriodo("VlTarifa").Value) & _
                               "            ,  " & snpLinhaPeriodo("inTarifaMensal").Value & _
                               "            ,  " & 0 & _
                               "            ,  " & 0 & _
                               "            ,  " & If(glfExtraComputado, sncFuncionario("QtExtra").Value, 0) & _
                               "            ,  " & glfQtCedido & _
                               "            ,  " & glfQtCedido & _
                               "            ,  " & glfDiasDescontados & _
                               "            ,  " & glfFeriasDesc & _
                               "            ,  " & glfFeriadoDesc & _
                               "            ,  " & glfAfastDesc & _
                               "            ,  " & glfFaltaDesc & _
                               "            ,  " & 0 & _
                               "            ,  " & 3 & _
                               "            ,  " & sncFuncionario("nrCartaoValeTransp").Value & _
                               "            ,  " & sncFuncionario("cdVerba").Value & _
                               "            ,  " & sncFuncionario("cdverbaDesconto").Value & _
                               "            ,  " & glfqtTotal & _
                               "            ,  " & 0 & _
                               "            , #" & VB6Methods.Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0) & "#" & _
                               "             )"

                        If Not supCreateRecordset(sqlN, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then Exit Sub
                    End If
                ElseIf sncFuncionario("qtEmpRes").Value > 0 AndAlso glfValor <= 0 Then

                    ' The critique text matches the outbound pass, because the discount counters
                    ' are shared by both directions.
                    sqlN = "- Dias Descontado(" & glfDiasDescontados & ") maior que tem para receber"
                    If glfFeriadoDesc > 0 Then
                        sqlN = sqlN & " - Feriado = " & glfFeriadoDesc
                    End If
                    If glfFeriasDesc > 0 Then
                        sqlN = sqlN & " - Ferias = " & glfFeriasDesc
                    End If
                    If glfAfastDesc > 0 Then
                        sqlN = sqlN & " - Afastamento = " & glfAfastDesc
                    End If
                    If glfFaltaDesc > 0 Then
                        sqlN = sqlN & " - Falta = " & glfFaltaDesc
                    End If

                    glfDetalhe = Space(132)
                    glfDetalhe = VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "000000", 0, 0) & "/ " & VB6Methods.Format6(sncFuncionario("sqContrato").Value, "00", 0, 0) & Space(5) & Mid$(Trim$(sncFuncionario("nmFuncionario").Value), 1, 30) & Space(30 - VB6Methods.Len6(Mid$(Trim$(sncFuncionario("nmFuncionario").Value), 1, 30))) & Space(1) & Mid$(Trim$(sqlN), 1, 80)
                    glfLinha = glfDetalhe
                    supImprimeLinha(glfLinha, "")
                    ' Unlike the outbound critique, this one does not clear glfExtraComputado.
                    glfNrCritica = glfNrCritica + 1
                End If

                'Se tiver Qt.CEDIDA e não tem Qt.EXTRA ele só soma isto
                'caso contrário esta soma abaixo é feita no IF do EXTRA
                If glfQtCedido > 0 Then
                    ' A positive ceded quantity produces one informational report line per call,
                    ' whether or not either direction was written, and that line also increments
                    ' glfNrCritica.
                    sqlN = "- Qt. CEDIDA = " & glfQtCedido
                    glfDetalhe = Space(132)
                    glfDetalhe = VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "000000", 0, 0) & "/ " & VB6Methods.Format6(sncFuncionario("sqContrato").Value, "00", 0, 0) & Space(5) & Mid$(Trim$(sncFuncionario("nmFuncionario").Value), 1, 30) & Space(30 - VB6Methods.Len6(Mid$(Trim$(sncFuncionario("nmFuncionario").Value), 1, 30))) & Space(1) & Mid$(Trim$(sqlN), 1, 80)
                    glfLinha = glfDetalhe
                    supImprimeLinha(glfLinha, "")
                    glfNrCritica = glfNrCritica + 1
                End If

                ' The filter-result entry for this employee and contract is removed inside the
                ' same transaction, so it is committed together with the voucher rows.
                Call DeletaFiltroResultadoCod(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, 39)

                ' This commits the work from both directions, and it is reached only if every
                ' write that ran succeeded.
                supCommitTrans()

                ' Both lookup recordsets are closed after the commit.
                rsc1.Close()
                rsc2.Close()
            End If
        End If

    End Sub

End Class
