' Sums the monthly amounts (vlMensal) in FichaFinanceira for one contract, one pension fund and
' one competence date, counting only rows whose pay-item code equals a base code that
' TipoFundoPrevidencia stores for that fund. ProcuraBaseEmpresa does this for the company-side
' base codes and ProcuraBaseFuncionario for the employee-side codes, and both branch the same way.
' The chk13 checkbox selects a single query on calculation type 6. Otherwise the termination date
' and locTrasitaRescisaoFolha decide which calculation types (9 or 1) are summed and whether a
' second 13th-salary query is added. Every query is read from the shared glbSnapShot recordset and
' closed before the next one is opened, so the queries run strictly one after another.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class frmSysaliaMovimento
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Returns the company base for the fund, built from the FichaFinanceira rows selected through
    ''' the fund's cdVerbaBaseEmp13Slr and cdVerbaBaseEmpFolFer columns, and 0 when nothing is
    ''' found.
    ''' </summary>
    Private Function ProcuraBaseEmpresa(PMatricula As Object, PContrato As Object, PData As Object, PFundo As Object, PdtRescisao As Object) As Double

        ' Preset so that every early Exit Function below returns 0 and never a partial sum.
        ProcuraBaseEmpresa = 0

        ' When chk13 is checked, only the 13th-salary base on calculation type 6 is summed, and
        ' the termination date is ignored.
        If chk13.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' The two tables are joined without a join clause, so the fund filter selects the
            ' TipoFundoPrevidencia row and the cdVerba match links ledger rows to that row's base
            ' code. PMatricula, PContrato and PFundo are concatenated unquoted, so they must
            ' render as numeric SQL literals. PData is written as a #mm/dd/yyyy# date literal.
            If (Not supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" _
                                      & " Where (FichaFinanceira.cdMatricula = " & PMatricula _
                                      & " and FichaFinanceira.sqContrato  = " & PContrato & ")" _
                                      & " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo _
                                      & " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#" _
                                      & " and FichaFinanceira.tpcalculo = 6" _
                                      & " and FichaFinanceira.sqHabilitacao = 1" _
                                      & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaBaseEmp13Slr)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
                ' SUM over no matching rows yields NULL rather than no row, so the IsNull test is
                ' what turns "nothing found" into 0.
                If Not glbSnapShot.EOF Then
                    ProcuraBaseEmpresa = IIf(IsNull(glbSnapShot("Total").Value), 0, glbSnapShot("Total").Value)
                End If
                ' glbSnapShot is shared by every query here, so it is closed once its value has
                ' been taken.
                Call glbSnapShot.Close()
            End If
        Else
            ' Total starts at 0, so a query that returns EOF simply contributes nothing.
            Dim Total As Double
            ' A termination date in PdtRescisao means two queries are summed: the payroll/vacation
            ' base plus the 13th-salary base.
            If Not IsNull(PdtRescisao) Then
                ' locTrasitaRescisaoFolha chooses between calculation type 9 and type 1 for the
                ' payroll/vacation part. The verba column (cdVerbaBaseEmpFolFer) is the same in
                ' both cases.
                If locTrasitaRescisaoFolha Then
                    If Not supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" _
                                              & " Where (FichaFinanceira.cdMatricula = " & PMatricula _
                                              & " and FichaFinanceira.sqContrato  = " & PContrato & ")" _
                                              & " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo _
                                              & " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#" _
                                              & " and FichaFinanceira.tpcalculo = 9" _
                                              & " and FichaFinanceira.sqHabilitacao = 1" _
                                              & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaBaseEmpFolFer)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                        ' Returns the preset 0, because Total has not yet been assigned to the
                        ' function result.
                        Exit Function
                    End If
                    If Not glbSnapShot.EOF Then
                        Total = IIf(IsNull(glbSnapShot("Total").Value), 0, glbSnapShot("Total").Value)
                    End If
                    Call glbSnapShot.Close()
                Else
                    If Not supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" _
                                              & " Where (FichaFinanceira.cdMatricula = " & PMatricula _
                                              & " and FichaFinanceira.sqContrato  = " & PContrato & ")" _
                                              & " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo _
                                              & " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#" _
                                              & " and FichaFinanceira.tpcalculo = 1" _
                                              & " and FichaFinanceira.sqHabilitacao = 1" _
                                              & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaBaseEmpFolFer)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                        Exit Function
                    End If
                    If Not glbSnapShot.EOF Then
                        Total = IIf(IsNull(glbSnapShot("Total").Value), 0, glbSnapShot("Total").Value)
                    End If
                    Call glbSnapShot.Close()
                End If
                ' This runs after either branch above and always reads calculation type 1 with
                ' cdVerbaBaseEmp13Slr, adding that amount on top of Total.
                If Not supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" _
                                          & " Where (FichaFinanceira.cdMatricula = " & PMatricula _
                                          & " and FichaFinanceira.sqContrato  = " & PContrato & ")" _
                                          & " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo _
                                          & " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#" _
                                          & " and FichaFinanceira.tpcalculo = 1" _
                                          & " and FichaFinanceira.sqHabilitacao = 1" _
                                          & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaBaseEmp13Slr)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    ' Leaving here discards the payroll/vacation amount already in Total. For
                    ' example, 1500 from the first query plus a failure here still returns 0.
                    Exit Function
                End If
                If Not glbSnapShot.EOF Then
                    ' Accumulates rather than assigns. With 1500 from the first query and 250
                    ' here, the result is 1750. With a NULL first sum, the result is 250.
                    Total = Total + IIf(IsNull(glbSnapShot("Total").Value), 0, glbSnapShot("Total").Value)
                End If
                Call glbSnapShot.Close()
            Else
                ' Without a termination date, only the calculation type 9 payroll/vacation base is
                ' summed, and no 13th-salary query runs.
                If Not supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" _
                                          & " Where (FichaFinanceira.cdMatricula = " & PMatricula _
                                          & " and FichaFinanceira.sqContrato  = " & PContrato & ")" _
                                          & " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo _
                                          & " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#" _
                                          & " and FichaFinanceira.tpcalculo = 9" _
                                          & " and FichaFinanceira.sqHabilitacao = 1" _
                                          & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaBaseEmpFolFer)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Function
                End If
                If Not glbSnapShot.EOF Then
                    Total = IIf(IsNull(glbSnapShot("Total").Value), 0, glbSnapShot("Total").Value)
                End If
                Call glbSnapShot.Close()
            End If
            ' Copied to the result only at the end, so any exit above leaves the result at 0.
            ProcuraBaseEmpresa = Total
        End If

    End Function

    ''' <summary>
    ''' Mirrors ProcuraBaseEmpresa but reads the employee-side codes: cdVerbaBase13Slr for the 13th
    ''' salary, and cdVerbaBaseFolha or cdVerbaBaseFerias for payroll and vacation.
    ''' </summary>
    Private Function ProcuraBaseFuncionario(PMatricula As Object, PContrato As Object, PData As Object, PFundo As Object, PdtRescisao As Object) As Double

        ' Preset so every early exit returns 0 instead of a partial total.
        ProcuraBaseFuncionario = 0

        ' A checked chk13 restricts the result to the 13th-salary base on calculation type 6,
        ' whatever PdtRescisao holds.
        If chk13.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' Uses the same unquoted concatenation and #mm/dd/yyyy# date literal as the company
            ' queries, so the parameters must format as valid literals.
            If (Not supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" _
                                      & " Where (FichaFinanceira.cdMatricula = " & PMatricula _
                                      & " and FichaFinanceira.sqContrato  = " & PContrato & ")" _
                                      & " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo _
                                      & " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#" _
                                      & " and FichaFinanceira.tpcalculo = 6" _
                                      & " and FichaFinanceira.sqHabilitacao = 1" _
                                      & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaBase13Slr)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
                ' SUM with no matching rows gives NULL, which is mapped to 0 here.
                If Not glbSnapShot.EOF Then
                    ProcuraBaseFuncionario = IIf(IsNull(glbSnapShot("Total").Value), 0, glbSnapShot("Total").Value)
                End If
                Call glbSnapShot.Close()
            End If
        Else
            Dim Total As Double
            ' With a termination date, the payroll/vacation sum and the type 1 13th-salary sum are
            ' added together.
            If Not IsNull(PdtRescisao) Then
                If locTrasitaRescisaoFolha Then
                    ' The parentheses around the two cdVerba tests are required. Without them AND
                    ' binds tighter than OR, and any row with the vacation code would match
                    ' regardless of employee, fund or date.
                    If Not supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" _
                                              & " Where (FichaFinanceira.cdMatricula = " & PMatricula _
                                              & " and FichaFinanceira.sqContrato  = " & PContrato & ")" _
                                              & " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo _
                                              & " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#" _
                                              & " and FichaFinanceira.tpcalculo = 9" _
                                              & " and FichaFinanceira.sqHabilitacao = 1" _
                                              & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaBaseFolha" _
                                              & " or FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaBaseFerias)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                        ' Exits with the preset 0, since the result is assigned only at the end.
                        Exit Function
                    End If
                    If Not glbSnapShot.EOF Then
                        Total = IIf(IsNull(glbSnapShot("Total").Value), 0, glbSnapShot("Total").Value)
                    End If
                    Call glbSnapShot.Close()
                Else
                    ' Same payroll-or-vacation sum as above but on calculation type 1, used when
                    ' locTrasitaRescisaoFolha is false.
                    If Not supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" _
                                              & " Where (FichaFinanceira.cdMatricula = " & PMatricula _
                                              & " and FichaFinanceira.sqContrato  = " & PContrato & ")" _
                                              & " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo _
                                              & " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#" _
                                              & " and FichaFinanceira.tpcalculo = 1" _
                                              & " and FichaFinanceira.sqHabilitacao = 1" _
                                              & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaBaseFolha" _
                                              & " or FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaBaseFerias)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                        Exit Function
                    End If
                    If Not glbSnapShot.EOF Then
                        Total = IIf(IsNull(glbSnapShot("Total").Value), 0, glbSnapShot("Total").Value)
                    End If
                    Call glbSnapShot.Close()
                End If
                ' Always runs in the termination path, after whichever payroll/vacation query was
                ' chosen, and reads the 13th-salary base on type 1.
                If Not supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" _
                                          & " Where (FichaFinanceira.cdMatricula = " & PMatricula _
                                          & " and FichaFinanceira.sqContrato  = " & PContrato & ")" _
                                          & " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo _
                                          & " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#" _
                                          & " and FichaFinanceira.tpcalculo = 1" _
                                          & " and FichaFinanceira.sqHabilitacao = 1" _
                                          & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaBase13Slr)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    ' A failure here throws away the amount already held in Total and returns 0.
                    Exit Function
                End If
                If Not glbSnapShot.EOF Then
                    ' Adds to Total. For example, payroll 2000 plus 13th 300 gives 2300.
                    Total = Total + IIf(IsNull(glbSnapShot("Total").Value), 0, glbSnapShot("Total").Value)
                End If
                Call glbSnapShot.Close()
            Else
                ' With no termination date, only the type 9 payroll-or-vacation sum is used.
                If Not supCreateRecordset("Select sum(vlMensal) as total from FichaFinanceira, TipoFundoPrevidencia" _
                                          & " Where (FichaFinanceira.cdMatricula = " & PMatricula _
                                          & " and FichaFinanceira.sqContrato  = " & PContrato & ")" _
                                          & " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PFundo _
                                          & " and FichaFinanceira.dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#" _
                                          & " and FichaFinanceira.tpcalculo = 9" _
                                          & " and FichaFinanceira.sqHabilitacao = 1" _
                                          & " and (FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaBaseFolha" _
                                          & " or FichaFinanceira.cdVerba = TipoFundoPrevidencia.cdVerbaBaseFerias)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Function
                End If
                If Not glbSnapShot.EOF Then
                    Total = IIf(IsNull(glbSnapShot("Total").Value), 0, glbSnapShot("Total").Value)
                End If
                Call glbSnapShot.Close()
            End If
            ' The only assignment of Total to the result in this branch, so early exits above all
            ' yield 0.
            ProcuraBaseFuncionario = Total
        End If

    End Function

End Class
