' Helpers for the financial-record header rows of one employee contract in one competence month.
' The contract comes from glfcdMatricula and glfSqcontrato, and the month from
' glfDtInicioHistorico, so callers must set these fields before any call. Existence checks look in
' FichaFinanceiraHeader, FICHAFINANCEIRAHEADERSISTEMA and FICHAFINANCEIRASISTEMA. Other routines
' delete a header row, generate type-1 system headers over a competence range taken from locArray,
' and rewrite header rows from the employee's current Funcionario data. The dates are written as
' #mm/dd/yyyy# literals, and each query reads or writes the company database.
Option Strict Off
Option Explicit On

Imports System
Imports GP.Dominio


Partial Public Class clsHistorico


    ''' <summary>
    ''' Deletes the header row of the given type for the current contract and competence, and
    ''' returns True only when that delete ran. Any runtime error jumps to L0 and returns whatever
    ''' result has been set by then.
    ''' </summary>
    Private Function zzzExcluiFichaFinanceiraHeader(ByVal partpRegistro As Object) As Boolean
        On Error GoTo L0
        Dim lrsLog As VBLibrary.DAORecordset
        zzzExcluiFichaFinanceiraHeader = False

        ' Execution goes on only when the negated status of supCreateRecordset is zero, meaning
        ' the query reported success. Otherwise the function exits with False.
        If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT dtCompetencia " &
                " FROM FICHAFINANCEIRAHEADER " &
                " WHERE cdMatricula = " & glfcdMatricula &
                " AND sqContrato = " & glfSqcontrato &
                " AND tpRegistro = " & partpRegistro & " AND dtCompetencia = #" & VBLibrary.VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#",
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, lrsLog)) <> 0 Then Exit Function

        ' OrElse stops at the first true test. zzzGeraFichaFinanceiraHeaderSistema is therefore
        ' called only when a header row exists and no system header of that type exists for the
        ' month. The delete then runs only if that generation succeeds.
        If lrsLog.EOF OrElse zzzTemFichaFinanceiraHeaderSistema(partpRegistro) OrElse zzzGeraFichaFinanceiraHeaderSistema(partpRegistro) Then
            lrsLog.Close()

            ' The delete uses the same contract, competence and type filters as the select above.
            ' It passes no recordset, so only the returned status is checked.
            If (Not SULibrary.modSUSQL.supCreateRecordset("DELETE FROM FichaFinanceiraHeader  " &
                    " WHERE cdMatricula = " & glfcdMatricula &
                    " AND sqContrato = " & glfSqcontrato &
                    " AND dtCompetencia = #" & VBLibrary.VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" &
                    " AND tpRegistro = " & partpRegistro,
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
                zzzExcluiFichaFinanceiraHeader = True
            End If
        End If

L0:
    End Function

    ''' <summary>
    ''' Returns True when at least one system header row of the given type exists for the current
    ''' contract and competence. A failed query or any exception gives False.
    ''' </summary>
    Private Function zzzTemFichaFinanceiraHeaderSistema(ByVal partpRegistro As Object) As Boolean
        Dim lrsLog As VBLibrary.DAORecordset
        Dim lerro As System.Exception

        Try

            zzzTemFichaFinanceiraHeaderSistema = False
            ' Val turns the type into a number before it is joined into the SQL.
            ' zzzExcluiFichaFinanceiraHeader joins the raw value instead.
            If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 cdMatricula " &
                    " FROM FICHAFINANCEIRAHEADERSISTEMA " &
                    " WHERE cdMatricula = " & glfcdMatricula &
                    " AND sqContrato = " & glfSqcontrato &
                    " AND tpRegistro = " & Val(partpRegistro) &
                    " AND dtCompetencia = #" & VBLibrary.VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#",
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, lrsLog)) <> 0 Then Exit Function

            If Not lrsLog.EOF Then
                zzzTemFichaFinanceiraHeaderSistema = True
            End If
            lrsLog.Close()
        Catch lerro
            zzzTemFichaFinanceiraHeaderSistema = False
        End Try

    End Function

    ''' <summary>
    ''' Does the same existence check as zzzTemFichaFinanceiraHeaderSistema, but against
    ''' FichaFinanceiraHeader. It returns False on a query failure or exception.
    ''' </summary>
    Private Function zzzTemFichaFinanceiraHeader(ByVal partpRegistro As Object) As Boolean
        Dim lrsLog As VBLibrary.DAORecordset
        Dim lerro As System.Exception

        Try

            zzzTemFichaFinanceiraHeader = False
            If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 cdMatricula " &
                    " FROM FichaFinanceiraHeader " &
                    " WHERE cdMatricula = " & glfcdMatricula &
                    " AND sqContrato = " & glfSqcontrato &
                    " AND tpRegistro = " & Val(partpRegistro) &
                    " AND dtCompetencia = #" & VBLibrary.VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#",
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, lrsLog)) <> 0 Then Exit Function

            If Not lrsLog.EOF Then
                zzzTemFichaFinanceiraHeader = True
            End If
            lrsLog.Close()
        Catch lerro
            zzzTemFichaFinanceiraHeader = False
        End Try

    End Function

    ''' <summary>
    ''' Checks for any system header row for the current contract and competence, whatever its
    ''' tpRegistro. It returns False when there is none or when the query fails.
    ''' </summary>
    Private Function zzzTemFichaFinanceiraHeaderSistemaSEMTIPO() As Boolean
        Dim lrsLog As VBLibrary.DAORecordset
        Dim lerro As System.Exception

        Try
            zzzTemFichaFinanceiraHeaderSistemaSEMTIPO = False
            If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 cdMatricula " &
                    " FROM FICHAFINANCEIRAHEADERSISTEMA " &
                    " WHERE cdMatricula = " & glfcdMatricula &
                    " AND sqContrato = " & glfSqcontrato &
                    " AND dtCompetencia = #" & VBLibrary.VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#",
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, lrsLog)) <> 0 Then Exit Function

            If Not lrsLog.EOF Then
                zzzTemFichaFinanceiraHeaderSistemaSEMTIPO = True
            End If
            lrsLog.Close()
        Catch lerro
            zzzTemFichaFinanceiraHeaderSistemaSEMTIPO = False
        End Try

    End Function

    ''' <summary>
    ''' Checks FICHAFINANCEIRASISTEMA, not the header tables, for any row of the current contract
    ''' and competence. Errors give False.
    ''' </summary>
    Private Function zzzTemFichaFinanceiraSistema() As Boolean
        Dim lrsLog As VBLibrary.DAORecordset
        Dim lerro As System.Exception

        Try
            zzzTemFichaFinanceiraSistema = False
            If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 cdMatricula " &
                    " FROM FICHAFINANCEIRASISTEMA " &
                    " WHERE cdMatricula = " & glfcdMatricula &
                    " AND sqContrato = " & glfSqcontrato &
                    " AND dtCompetencia = #" & VBLibrary.VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#",
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, lrsLog)) <> 0 Then Exit Function

            If Not lrsLog.EOF Then
                zzzTemFichaFinanceiraSistema = True
            End If
            lrsLog.Close()
        Catch lerro
            zzzTemFichaFinanceiraSistema = False
        End Try

    End Function

    ''' <summary>
    ''' Generates type-1 system headers for the competences in the range held by locArray(1). Months
    ''' before the NBCASP date are skipped and counted as success. Any error or failed generation
    ''' goes to L4, which returns False.
    ''' </summary>
    Private Function zzzCriaFichaFinanceiraHeaderSistema_MovimentoFuncao() As Boolean
        On Error GoTo L4
        Dim lrsHeader As VBLibrary.DAORecordset
        Dim lstrSQL As String = ""

        zzzCriaFichaFinanceiraHeaderSistema_MovimentoFuncao = False

        ' glfDataNBCASP is refreshed on each call, so the cut-off check below always uses the
        ' value just read.
        glfDataNBCASP = NBCASPData_Leitura()

        '   se a data de inicio de competencia da linha for menor que a dataBNCASP, significa que é uma competencia anterio a condicao NBCASP 
        If VBLibrary.VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) < VBLibrary.VB6Methods.Format6(glfDataNBCASP, "yyyymm", 0, 0) Then
            ' Both sides are fixed-width yyyymm strings, so text order matches date order. For
            ' example, "202312" < "202401" returns True here without creating anything.
            Return True
        End If

        ' Only element 1 of locArray is used, with campo1 as the start of the range and campo2 as
        ' its end. When the upper bound is 0 or less, nothing is generated and the result is True.
        If VBLibrary.VB6ArrayMethods.UBound6(locArray, 1) > 0 Then

            '- Primeiro, seleciona todas as competencias inseridas na N2120
            '- sem a necessidade de que haja um movimento de funcao/banco.
            lstrSQL = "SELECT dtCompetencia "
            lstrSQL = lstrSQL & " FROM FICHAFINANCEIRAHEADER "
            lstrSQL = lstrSQL & " WHERE cdMatricula = " & glfcdMatricula
            lstrSQL = lstrSQL & " AND sqContrato = " & glfSqcontrato
            lstrSQL = lstrSQL & " AND tpRegistro = 1"

            ' Each bound is moved to the first day of its month by formatting mm/yyyy and adding
            ' "01/". For example, 17/05/2023 becomes #05/01/2023#.
            lstrSQL = lstrSQL & " AND dtCompetencia BETWEEN #" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(locArray(1).campo1, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# " & "AND #" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(locArray(1).campo2, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

            ' The NOT EXISTS subquery filters only on contract, type 1 and the same range, not on
            ' the outer row's competence. If any type-1 system header falls in the range, the
            ' select returns no rows.
            lstrSQL = lstrSQL & " AND  NOT EXISTS(SELECT CDMATRICULA "
            lstrSQL = lstrSQL & " FROM FICHAFINANCEIRAHEADERSISTEMA "
            lstrSQL = lstrSQL & " WHERE cdMatricula = " & glfcdMatricula
            lstrSQL = lstrSQL & " AND sqContrato = " & glfSqcontrato
            lstrSQL = lstrSQL & " AND tpRegistro = 1"

            lstrSQL = lstrSQL & " AND dtCompetencia BETWEEN #" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(locArray(1).campo1, "MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "# " & "AND #" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(locArray(1).campo2, "MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "# )"

            If (Not SULibrary.modSUSQL.supCreateRecordset(lstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, lrsHeader)) <> 0 Then
                Exit Function
            End If

            Do While Not lrsHeader.EOF

                ' Each header competence becomes the current start through DataInicioHistorico
                ' before the reference-date test and the generation.
                DataInicioHistorico = lrsHeader("DtCompetencia").Value

                ' Dates are compared as yyyy/mm/dd strings, which sort in calendar order. With
                ' glbDtRef of 15/03/2024, the competence 01/03/2024 is generated, and 01/04/2024
                ' reaches the Exit Do.
                If VBLibrary.VB6Methods.Format6(glfDtInicioHistorico, "yyyy/mm/dd", 0, 0) <= VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                    'gera as fichas financeiras
                    If zzzGeraFichaFinanceiraHeaderSistema(partpRegistro:=1) = False Then
                        ' A failed generation leaves the loop through L4, which closes the
                        ' recordset and returns False.
                        GoTo L4
                    End If
                ElseIf VBLibrary.VB6Methods.Format6(glfDtInicioHistorico, "yyyy/mm/dd", 0, 0) > VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                    ' The first competence after glbDtRef stops the loop. No ORDER BY is given, so
                    ' later rows are not examined.
                    Exit Do
                End If

                lrsHeader.MoveNext()

            Loop

            lrsHeader.Close()

        End If

        ' The result is True both after a full pass and when locArray gives no range.
        Return True
L4:
        lrsHeader.Close()

        Return False

    End Function

    '/ Esta função é responsável apenas por criar o registro do Contrato para início das competências,
    '/ pois é quando um movimento tipo 18 - Promoção, 19 - Reposicionamento ou 20 - Incentivo à qualificação,
    '/ é gerado estes movimentos não otemos valiações automáticas na escolha de mês/ano seguinte ao mês/ano do movimento,
    '/ sendo assim a FFHeaderSistema não está sendo criada.
    Private Function zzzSincronizaRegistroContratoComFichaFinanceiraHeader(Optional ByVal parOrigem As Object = "", Optional ByVal parTransferenciaLegal As Object = False) As Boolean

        On Error GoTo L3

        Dim lrsFuncionario, lrsFFHeader As VBLibrary.DAORecordset

        ' The result stays False unless the Return True below is reached. A failed Funcionario
        ' query or any runtime error ends at L3 with False.
        zzzSincronizaRegistroContratoComFichaFinanceiraHeader = False

        ' Competences in months before glbDtRef's month return True at once without touching any
        ' header. The test uses the same fixed-width yyyymm string comparison as the NBCASP check.
        If VBLibrary.VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) < VBLibrary.VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
            Return True
        End If

        ' The employee's current cargo, function, level, local, salary structure and band are read
        ' once. Those values are then written into every header row the loop visits.
        If (Not SULibrary.modSUSQL.supCreateRecordset("Select CdCargo, cdFuncaoCargo , nrNivelCargo, dtInicioCargo ," &
            " dtInicioFaixa , dtInicioNivel, cdlocal, cdLocalCCheque, cdEstruturaSalarial, " &
            "  nrSequenciaFaixa, cdGrupoFaixaSalarial " &
            " FROM Funcionario " &
            " where cdMatricula = " & glfcdMatricula &
            " AND sqContrato = " & glfSqcontrato,
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, lrsFuncionario)) = 0 Then

            ' Header rows are rewritten only when the origin is "TR_EMPRESA" after trimming. For
            ' any other origin the function returns True without writing.
            If Trim(parOrigem) = "TR_EMPRESA" Then
                ' The competence is normalised to the first day of its month, and no tpRegistro
                ' filter is applied. Header rows of every type for that month are therefore
                ' processed.
                If (Not SULibrary.modSUSQL.supCreateRecordset("Select dtCompetencia " &
                    " FROM FichaFinanceiraHeader " &
                    " Where CdMatricula = " & glfcdMatricula &
                    " AND sqContrato = " & glfSqcontrato &
                    " AND dtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#",
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, lrsFFHeader)) <> 0 Then Exit Function

                Do While Not lrsFFHeader.EOF

                    ' glfDtInicioHistorico is overwritten with each row's competence. This value
                    ' stays in the field after the function returns, so later callers see the last
                    ' competence processed.
                    glfDtInicioHistorico = lrsFFHeader("DtCompetencia").Value

                    ' When parTransferenciaLegal is True, the system record for the month is kept,
                    ' and only the header row is updated.
                    If Not parTransferenciaLegal Then
                        'Apaga a ficha financeira sistema antes de gerar a ficha financeira histórico
                        zzzAtualizaFichaFinanceiraSistema()
                    End If

                    ' The zeros fill the first, fifth and sixth arguments. The other arguments
                    ' come from the Funcionario row read before the loop. A False result stops
                    ' processing and returns False through L3.
                    If zzzAtualizaFichaFinanceiraHeader(0,
                                            lrsFuncionario("cdCargo").Value,
                                            lrsFuncionario("cdFuncaoCargo").Value,
                                            lrsFuncionario("nrNivelCargo").Value, 0, 0,
                                            lrsFuncionario("cdlocal").Value,
                                            lrsFuncionario("cdLocalCCheque").Value,
                                            lrsFuncionario("cdEstruturaSalarial").Value,
                                            lrsFuncionario("cdGrupoFaixaSalarial").Value,
                                            lrsFuncionario("nrSequenciaFaixa").Value) = False Then

                        GoTo L3

                    End If

                    lrsFFHeader.MoveNext()

                Loop
            End If

            ' The result is True after every matching header row has been updated, or when the
            ' origin is not "TR_EMPRESA".
            Return True

        End If

' L3 adds no handling of its own. The function returns the False set at its start.
L3:

    End Function
End Class
