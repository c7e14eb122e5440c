' Two routines maintain an employee's 13th-salary and vacation periods through SQL built in the
' shared glbSQL string. Grava13Salario reads the current row of the module-level snpWork recordset
' and the reference date glbDtRef. If no Periodo13SAquisicao row exists yet for that year, it
' inserts one. GravaFerias_GPATU walks the PeriodoAquisicao rows of the employee in sncFuncionario
' in period order. It deletes each row that has no PeriodoConcessao counterpart, then sets
' glcDataCalculo and calls AtualizaPeriodoFerias for the employee.
Imports System.Math
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Module modGPATU
    ''' <summary>
    ''' Requires snpWork to be positioned on the employee/contract row, since matricula, contract,
    ''' admission and rescission dates are all read from it.
    ''' </summary>
    Public Sub Grava13Salario()
        Dim snpPeriodo As DAORecordset

        glbSQL = "select * from Periodo13SAquisicao"
        glbSQL = glbSQL & " where cdMatricula = " & snpWork("cdMatricula").value
        glbSQL = glbSQL & " and sqContrato = " & snpWork("Sqcontrato").value
        glbSQL = glbSQL & " and nrAnoPeriodo = " & Year(glbDtRef)

        ' A failed query ends the routine without writing anything.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpPeriodo) Then Exit Sub

        With snpPeriodo
            ' Only a missing row is inserted; an existing period for the year is left untouched.
            If .EOF Then
                glbSQL = "INSERT INTO Periodo13SAquisicao ("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "NrAnoPeriodo, "
                glbSQL = glbSQL & "NrAvosComplemento, "
                glbSQL = glbSQL & "dtInicioPeriodo, "
                glbSQL = glbSQL & "dtFimPeriodo, "
                glbSQL = glbSQL & "nrAvosPeriodo, "
                glbSQL = glbSQL & "NrAvosTrabalhados, "
                glbSQL = glbSQL & "NrAvosAbonados, "
                glbSQL = glbSQL & "nrAvosPerdidos) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & snpWork("cdMatricula").value
                glbSQL = glbSQL & ", " & snpWork("Sqcontrato").value
                glbSQL = glbSQL & ", " & Year(VB6Methods.CDate6(glbDtRef))
                Dim glbDtAvosComplemento As String = ""
                ' The period end defaults to 31 December of the reference year. Dates are built
                ' day-first here and reformatted month-first for the #...# literals below.
                Dim glbDtFimAvosComplemento As String = "31/12/" & Year(glbDtRef)
                Dim dblAvosComplemento As Double = 0

                'Se funcionario foi resicindido no mesmo ano nao deve agrupar avo do proximo ano
                If VB6Methods.IsDate6(snpWork("dtRescisao").value) Then 'Foi resicindido ?
                    ' A rescission in the reference year pulls the end date back to the rescission
                    ' date. A rescission in any other year keeps 31 December.
                    If Year(snpWork("dtRescisao").value) = Year(glbDtRef) Then
                        glbDtFimAvosComplemento = snpWork("dtRescisao").value
                    End If
                End If

                ' Three admission cases choose the start date and the complement avos: admission
                ' in an earlier year, in a later year, or in the reference year.
                If Year(snpWork("dtAdmissao").value) < Year(glbDtRef) Then
                    ' Se contratado em ano anterior
                    glbDtAvosComplemento = "01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                    ' Counts the months of the year already elapsed. For example, a reference date
                    ' of 15/05/2024 gives a start of 01/05/2024 and 4 months from 01/01/2024.
                    dblAvosComplemento = VB6VariantMethods.DateDiff6("m", "01/01/" & Year(glbDtRef), glbDtAvosComplemento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                Else
                    If Year(snpWork("dtAdmissao").value) > Year(glbDtRef) Then
                        'Caso de contratacao futura
                        glbDtAvosComplemento = snpWork("dtAdmissao").value
                        ' For a future admission, the period runs from the admission date to the
                        ' end of the admission year, and the complement stays 0.
                        glbDtFimAvosComplemento = "31/12/" & Year(snpWork("dtAdmissao").value)
                    Else
                        'Se não eh mais para calcular ele nao foi contratado para o mes ou a sua contratação eh durante o ano
                        If Month(snpWork("dtAdmissao").value) < Month(glbDtRef) Then 'Contratado em outro mes
                            glbDtAvosComplemento = "01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                            ' Counts months from admission to the first of the reference month.
                            ' For example, admission on 10/02/2024 with a May reference gives 3.
                            dblAvosComplemento = VB6VariantMethods.DateDiff6("m", snpWork("dtAdmissao").value, glbDtAvosComplemento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        Else ' Contrtado no ano que esta gerando
                            ' Admission in the reference month starts the period at the admission
                            ' date, with no complement avos.
                            glbDtAvosComplemento = snpWork("dtAdmissao").value
                        End If
                    End If
                End If
                glbSQL = glbSQL & ", " & CStr(dblAvosComplemento)

                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtAvosComplemento, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtFimAvosComplemento, "mm/dd/yyyy", 0, 0) & "#"
                ' nrAvosPeriodo counts months inclusively. For example, 01/05/2024 to 31/12/2024
                ' gives 7 + 1 = 8.
                glbSQL = glbSQL & ", " & VB6VariantMethods.DateDiff6("m", glbDtAvosComplemento, glbDtFimAvosComplemento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                ' Worked, excused and lost avos all start at zero.
                glbSQL = glbSQL & ", " & CStr(0)
                glbSQL = glbSQL & ", " & CStr(0)
                glbSQL = glbSQL & ", " & CStr(0)
                glbSQL = glbSQL & ")"
                ' The INSERT runs through supCreateRecordset without an output recordset; on
                ' failure the lookup recordset is closed before exiting.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma) Then
                    snpPeriodo.Close()
                    Exit Sub
                End If
            End If
            snpPeriodo.Close()
        End With
    End Sub


    Public Sub GravaFerias_GPATU()

        Dim snpPeriodo As DAORecordset
        Dim snpPeriodo1 As DAORecordset
        Dim snpWork As DAORecordset

        ' Sets the hourglass cursor for the duration of the vacation-period processing.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' nao pode usar o TipoFerias neste selecao
        glbSQL = "Select * from PeriodoAquisicao "
        glbSQL = glbSQL & " where CdMatricula =" & sncFuncionario("cdMatricula").value
        glbSQL = glbSQL & " and SqContrato = " & sncFuncionario("Sqcontrato").value
        glbSQL = glbSQL & " order by NrPeriodo"
        ' The query filters only on employee and contract, not on vacation type, so every
        ' acquisition period is visited in NrPeriodo order.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpPeriodo) Then Exit Sub

        Dim glbCdTipoFerias As Short

        Do While Not snpPeriodo.EOF
            ' A period without its own vacation type, or with type zero, falls back to the
            ' employee's type.
            If IsNullOrZero(snpPeriodo("CdTipoFerias").value) Then
                glbCdTipoFerias = sncFuncionario("CdTipoFerias").value
            Else
                glbCdTipoFerias = snpPeriodo("CdTipoFerias").value
            End If

            glbSQL = "Select QtMesesAquisicao, QtDiasFerias, QtDiasAbono from InstalacaoFerias, InstalacaoAusenciaFerias"
            glbSQL = glbSQL & " where InstalacaoFerias.CdTipoFerias = " & CStr(glbCdTipoFerias)
            glbSQL = glbSQL & " and InstalacaoAusenciaFerias.CdTipoFerias = " & CStr(glbCdTipoFerias)
            glbSQL = glbSQL & " order by SqAusencia"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpWork) Then
                snpPeriodo.Close()
                Exit Sub
            End If

            Dim lngNrPeriodo As Short
            Dim glbAnoMesCalculo As String

            glbSQL = "Select * from PeriodoConcessao "
            glbSQL = glbSQL & " where CdMatricula =" & sncFuncionario("cdMatricula").value
            glbSQL = glbSQL & " and SqContrato = " & sncFuncionario("Sqcontrato").value
            ' A concession counts as matching only when both the period start date and the period
            ' number are equal.
            glbSQL = glbSQL & " and DtInicioPeriodo = #" & VB6Methods.Format6(snpPeriodo("dtInicioPeriodo").value, "mm/dd/yyyy", 0, 0) & "# "
            glbSQL = glbSQL & " and NrPeriodo = " & snpPeriodo("NrPeriodo").value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpPeriodo1) Then
                snpWork.Close()
                snpPeriodo.Close()
                Exit Sub
            End If

            ' An acquisition period with no matching concession is deleted, by employee, contract
            ' and period number.
            If snpPeriodo1.EOF Then
                glbSQL = "DELETE from PeriodoAquisicao "
                glbSQL = glbSQL & " where CdMatricula =" & sncFuncionario("cdMatricula").value
                glbSQL = glbSQL & " and SqContrato = " & sncFuncionario("Sqcontrato").value
                glbSQL = glbSQL & " and nrPeriodo = " & snpPeriodo("NrPeriodo").value
                ' If the DELETE fails, all three open recordsets are closed before leaving.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma) Then
                    snpWork.Close()
                    snpPeriodo.Close()
                    snpPeriodo1.Close()
                    Exit Sub
                End If
            Else
                lngNrPeriodo = snpPeriodo("NrPeriodo").value
                glbAnoMesCalculo = snpPeriodo("dtFimPeriodo").value
            End If
            snpPeriodo1.Close()
            snpWork.Close()
            snpPeriodo.MoveNext()
        Loop
        snpPeriodo.Close()

        ' After the loop, the installation settings are queried again, this time using the
        ' employee's own vacation type.
        glbSQL = "Select QtMesesAquisicao, QtDiasFerias, QtDiasAbono from InstalacaoFerias, InstalacaoAusenciaFerias"
        glbSQL = glbSQL & " where InstalacaoFerias.CdTipoFerias = " & sncFuncionario("CdTipoFerias").value
        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.CdTipoFerias = " & sncFuncionario("CdTipoFerias").value
        glbSQL = glbSQL & " order by SqAusencia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        ' glcDataCalculo is assigned the reference date before AtualizaPeriodoFerias is called.
        glcDataCalculo = glbDtRef

        ' Hands the employee's matricula and contract to AtualizaPeriodoFerias. The settings
        ' recordset stays open until that call returns.
        AtualizaPeriodoFerias(sncFuncionario("cdMatricula").value, sncFuncionario("Sqcontrato").value)
        ' Atualiza PeriodoConcessao e Ausencia
        snpWork.Close()

    End Sub

End Module
