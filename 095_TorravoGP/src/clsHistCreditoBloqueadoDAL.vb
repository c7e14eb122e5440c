' Reads, inserts, updates and deletes rows of the HistoricoCreditoBloqueado table, each identified
' by the same four-part key: registration, contract sequence, competence date and block start
' date. Every public operation first clears a shared error text, so TemErro and ObtemErro describe
' only the most recent call. Grava and Exclui build SQL text, run it on the company ODBC database,
' and pass a descriptive log line with the caller's menu to supLogAtualizacao after each
' successful command.
Imports SULibrary
Imports VBLibrary

Friend Class clsHistCreditoBloqueadoDAL
    ''' <summary>
    ''' Holds the error number and message from the last failed call; an empty string means the last
    ''' call succeeded.
    ''' </summary>
    Private glfErro As String

    Public Sub New()
        glfErro = ""
    End Sub
    Public Function TemErro() As Boolean
        ' True whenever the last Obtem, Grava or Exclui call stored an error text.
        If glfErro <> "" Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function ObtemErro() As String
        Return glfErro
    End Function
    ''' <summary>
    ''' Obtem registro sHistoricoCreditoBloqueado
    ''' </summary>
    Public Function Obtem(ByVal parCdMatricula As Double, ByVal parSqContrato As Short,
                          ByVal parCompetencia As String, ByVal parDataInicio As String) As clsContainer
        ' The container is returned to the caller only when loading succeeds.
        Dim objCon As New clsContainer
        Dim strSelect As String
        strSelect = "SELECT * FROM HistoricoCreditoBloqueado "

        glfErro = ""
        '**************************************
        '********** Monta Select **************
        '**************************************
        strSelect = strSelect & " WHERE cdMatricula = " & parCdMatricula
        strSelect = strSelect & " AND sqContrato = " & parSqContrato
        ' Dates are written month-first inside # delimiters, matching the date literal syntax the
        ' other statements in this class use.
        strSelect = strSelect & " AND DtCompetencia = #" & VB6Methods.Format6(parCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        strSelect = strSelect & " AND DtInicioBloqueio = #" & VB6Methods.Format6(parDataInicio, "mm/dd/yyyy", 0, 0) & "#"

        ' A zero result from LoadFromSQL counts as failure; the function then exits without
        ' assigning its result, so the caller gets Nothing and should check TemErro.
        If objCon.LoadFromSQL(strSelect, glbDatabaseEmpresaODBC, 0, False) = 0 Then
            glfErro = CStr(Err.Number) & " - " & ErrorToString()
            Exit Function
        End If

        Obtem = objCon
    End Function

    Public Function Grava(ByVal parObj As clsContainer, ByVal parMenu As String) As Boolean

        Dim vllog As String
        Dim vlComandoSQL As String
        Dim objAntigo As New clsContainer
        Dim hrsAntigo As DAORecordset

        vllog = ""
        vlComandoSQL = ""
        glfErro = ""

        ' Rewinds the container so every row is processed even if the caller left the cursor
        ' elsewhere; an empty container skips the loop and returns True.
        parObj.MoveFirst()

        Do While Not parObj.EOF
            '**************************************
            '********** Monta Select **************
            '**************************************
            vlComandoSQL = "SELECT * FROM HistoricoCreditoBloqueado "

            ' Looks up an existing row with the same four key fields to decide between INSERT and
            ' UPDATE.
            vlComandoSQL = vlComandoSQL & " WHERE cdMatricula = " & parObj.FieldByName("cdMatricula").AsDouble
            vlComandoSQL = vlComandoSQL & " AND sqContrato = " & parObj.FieldByName("sqContrato").AsInteger
            vlComandoSQL = vlComandoSQL & " AND DtCompetencia = #" & VB6Methods.Format6(parObj.FieldByName("DtCompetencia").AsString, "mm/dd/yyyy", 0, 0) & "#"
            vlComandoSQL = vlComandoSQL & " AND DtInicioBloqueio = #" & VB6Methods.Format6(parObj.FieldByName("DtInicioBloqueio").AsString, "mm/dd/yyyy", 0, 0) & "#"

            ' A failed lookup exits without calling supRollback, unlike a failed write further
            ' down.
            If supConsultaSQL(vlComandoSQL, 0, glbDatabaseEmpresaODBC, hrsAntigo) = 0 Then
                glfErro = CStr(Err.Number) & " " & ErrorToString()
                Grava = False
                Exit Function
            End If

            ' No matching row means the key is new, so a full INSERT is built; otherwise only the
            ' non-key columns are updated.
            If hrsAntigo.EOF Then
                'Novo registro 
                vlComandoSQL = "INSERT INTO HistoricoCreditoBloqueado ("
                vlComandoSQL = vlComandoSQL & "CdMatricula, "
                vlComandoSQL = vlComandoSQL & "SqContrato, "
                vlComandoSQL = vlComandoSQL & "DtCompetencia, "
                vlComandoSQL = vlComandoSQL & "DtInicioBloqueio, "
                vlComandoSQL = vlComandoSQL & "DtFimBloqueio, "
                vlComandoSQL = vlComandoSQL & "nrDias, "
                vlComandoSQL = vlComandoSQL & "DtEnvio, "
                vlComandoSQL = vlComandoSQL & "DsMotivo, "
                vlComandoSQL = vlComandoSQL & "inBloqueado, "
                vlComandoSQL = vlComandoSQL & "inCancelado, "
                vlComandoSQL = vlComandoSQL & "DtGravacao "
                vlComandoSQL = vlComandoSQL & ") VALUES ("

                vlComandoSQL = vlComandoSQL & parObj.FieldByName("CdMatricula").AsDouble
                vlComandoSQL = vlComandoSQL & ", " & parObj.FieldByName("SqContrato").AsInteger
                vlComandoSQL = vlComandoSQL & ", #" & VB6Methods.Format6(parObj.FieldByName("DtCompetencia").AsString, "mm/dd/yyyy", 0, 0) & "#"
                vlComandoSQL = vlComandoSQL & ", #" & VB6Methods.Format6(parObj.FieldByName("DtInicioBloqueio").AsString, "mm/dd/yyyy", 0, 0) & "#"

                ' A blank end date stores NULL with a day count of zero.
                If parObj.FieldByName("DtFimBloqueio").AsString = "" Then
                    vlComandoSQL = vlComandoSQL & ", NULL "
                    vlComandoSQL = vlComandoSQL & ", 0 "
                Else
                    vlComandoSQL = vlComandoSQL & ", #" & VB6Methods.Format6(parObj.FieldByName("DtFimBloqueio").AsString, "mm/dd/yyyy", 0, 0) & "#"
                    ' nrDias is the whole-day difference from block start to block end, so a block
                    ' running from day 1 to day 10 of the same month stores 9.
                    vlComandoSQL = vlComandoSQL & ", " & VB6VariantMethods.DateDiff6("d", parObj.FieldByName("DtInicioBloqueio").AsString, parObj.FieldByName("DtFimBloqueio").AsString, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                End If

                If parObj.FieldByName("DtEnvio").AsString = "" Then
                    vlComandoSQL = vlComandoSQL & ", NULL"
                Else
                    vlComandoSQL = vlComandoSQL & ", #" & VB6Methods.Format6(parObj.FieldByName("DtEnvio").AsString, "mm/dd/yyyy", 0, 0) & "#"
                End If

                ' The reason text is cut to its first 150 characters and passed through
                ' supDuplicaAspas before being wrapped in double quotes (Chr(34)).
                vlComandoSQL = vlComandoSQL & ", " & Chr(34) & supDuplicaAspas(Mid(parObj.FieldByName("DsMotivo").AsString, 1, 150)) & Chr(34)

                vlComandoSQL = vlComandoSQL & ", " & parObj.FieldByName("inBloqueado").AsInteger
                vlComandoSQL = vlComandoSQL & ", " & parObj.FieldByName("inCancelado").AsInteger

                ' DtGravacao is stamped with the current date and time, including seconds.
                vlComandoSQL = vlComandoSQL & ", #" & VB6Methods.Format6(Now(), "mm/dd/yyyy hh:mm:ss", 0, 0) & "#"

                vlComandoSQL = vlComandoSQL & ")"

                ' Log text for an insertion, built only after the command text is complete.
                vllog = "INC MOVTO CREDITO BLOQUEADO- Matrícula:" & CStr(parObj.FieldByName("CdMatricula").AsDouble)
                vllog = vllog & " ;Contrato:" & CStr(parObj.FieldByName("SqContrato").AsInteger)
                vllog = vllog & " ;DtCompetencia:" & parObj.FieldByName("DtCompetencia").AsString
                vllog = vllog & " ;dtInicioBloqueio:" & parObj.FieldByName("DtInicioBloqueio").AsString
                vllog = vllog & " ;dtFimBloqueio:" & parObj.FieldByName("DtInicioBloqueio").AsString
            Else
                'alteração do registro

                vlComandoSQL = "UPDATE HistoricoCreditoBloqueado SET "

                ' Same end-date and day-count rules as the insert branch, so a cleared end date
                ' resets nrDias to 0.
                If parObj.FieldByName("DtFimBloqueio").AsString = "" Then
                    vlComandoSQL = vlComandoSQL & " DtFimBloqueio = NULL "
                    vlComandoSQL = vlComandoSQL & ", nrDias = 0 "
                Else
                    vlComandoSQL = vlComandoSQL & " DtFimBloqueio = #" & VB6Methods.Format6(parObj.FieldByName("DtFimBloqueio").AsString, "mm/dd/yyyy", 0, 0) & "#"
                    vlComandoSQL = vlComandoSQL & ", nrDias = " & VB6VariantMethods.DateDiff6("d", parObj.FieldByName("DtInicioBloqueio").AsString, parObj.FieldByName("DtFimBloqueio").AsString, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                End If

                'Campo data de envio esta sendo alterada com a ocorrencia do retorno
                If parObj.FieldByName("DtEnvio").AsString = "" Then
                    vlComandoSQL = vlComandoSQL & ",DtEnvio = NULL"
                Else
                    vlComandoSQL = vlComandoSQL & ",DtEnvio =  #" & VB6Methods.Format6(parObj.FieldByName("DtEnvio").AsString, "mm/dd/yyyy", 0, 0) & "#"
                End If

                vlComandoSQL = vlComandoSQL & ", DsMotivo = " & Chr(34) & supDuplicaAspas(Mid(parObj.FieldByName("DsMotivo").AsString, 1, 150)) & Chr(34)
                vlComandoSQL = vlComandoSQL & ", inBloqueado = " & parObj.FieldByName("inBloqueado").AsInteger
                vlComandoSQL = vlComandoSQL & ", inCancelado = " & parObj.FieldByName("inCancelado").AsInteger
                vlComandoSQL = vlComandoSQL & ", DtGravacao = #" & VB6Methods.Format6(Now(), "mm/dd/yyyy hh:mm:ss", 0, 0) & "#"

                ' The WHERE clause repeats the lookup key, so the four key columns are never
                ' changed by an update.
                vlComandoSQL = vlComandoSQL & " WHERE cdMatricula = " & parObj.FieldByName("cdMatricula").AsDouble
                vlComandoSQL = vlComandoSQL & " AND sqContrato = " & parObj.FieldByName("sqContrato").AsInteger
                vlComandoSQL = vlComandoSQL & " AND DtCompetencia = #" & VB6Methods.Format6(parObj.FieldByName("DtCompetencia").AsString, "mm/dd/yyyy", 0, 0) & "#"
                vlComandoSQL = vlComandoSQL & " AND DtInicioBloqueio = #" & VB6Methods.Format6(parObj.FieldByName("DtInicioBloqueio").AsString, "mm/dd/yyyy", 0, 0) & "#"

                vllog = "ALT MOVTO CREDITO BLOQUEADO- Matrícula:" & CStr(parObj.FieldByName("CdMatricula").AsDouble)
                vllog = vllog & " ;Contrato:" & CStr(parObj.FieldByName("SqContrato").AsInteger)
                vllog = vllog & " ;DtCompetencia:" & parObj.FieldByName("DtCompetencia").AsString
                vllog = vllog & " ;dtInicioBloqueio:" & parObj.FieldByName("DtInicioBloqueio").AsString
                vllog = vllog & " ;dtFimBloqueio:" & parObj.FieldByName("DtInicioBloqueio").AsString

            End If

            '******************************************
            '********** Executa comando sql ***********
            '******************************************
            If supExecutaSQL(vlComandoSQL, 0, glbDatabaseEmpresaODBC) = 0 Then
                ' On failure the error is recorded, supRollback is called and the function returns
                ' False, leaving any later rows in the container unprocessed.
                glfErro = CStr(Err.Number) & " - " & ErrorToString()
                Grava = False
                supRollback()
                Exit Function
            Else
                supLogAtualizacao(parMenu, vllog)
            End If
            ' Advances to the next row; True is returned only after every row has been written.
            parObj.MoveNext()
        Loop

        Grava = True

    End Function
    Public Function Exclui(ByVal parCdMatricula As Double, ByVal parSqContrato As Short,
                   ByVal parCompetencia As String, ByVal pardtInicioBloqueio As String, ByVal parMenu As String) As Boolean

        Dim vlComandoSQL As String
        Dim hrsConsulta As DAORecordset
        Dim vllog As String

        '**************************************
        '********** Monta Select **************
        '**************************************
        vlComandoSQL = "SELECT * FROM HistoricoCreditoBloqueado "

        vllog = ""
        glfErro = ""
        ' Starts as False until the work below completes.
        Exclui = False


        '******************************************
        '********** Executa comando sql ***********
        '******************************************
        If supConsultaSQL(vlComandoSQL & " WHERE cdMatricula = " & parCdMatricula & " AND sqContrato = " & parSqContrato & " AND DtCompetencia = #" & VB6Methods.Format6(parCompetencia, "mm/dd/yyyy", 0, 0) & "#" &
        " AND DtInicioBloqueio = #" & VB6Methods.Format6(pardtInicioBloqueio, "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabaseEmpresaODBC, hrsConsulta) <> 0 Then
            ' The log line is built from the fetched record's own column values before the row is
            ' deleted.
            vllog = "EXC MOVTO CREDITO BLOQUEADO- Matrícula:" & CStr(hrsConsulta!cdMatricula.Value)
            vllog = vllog & " ;Contrato:" & CStr(hrsConsulta!sqContrato.Value)
            vllog = vllog & " ;DtCompetencia:" & hrsConsulta!DtCompetencia.Value
            vllog = vllog & " ;dtInicioBloqueio:" & hrsConsulta!DtInicioBloqueio.Value
            vllog = vllog & " ;dtFimBloqueio:" & hrsConsulta!DtInicioBloqueio.Value

            ' The DELETE reuses the same four key conditions as the lookup above.
            vlComandoSQL = "DELETE FROM HistoricoCreditoBloqueado "

            If supExecutaSQL(vlComandoSQL & " WHERE cdMatricula = " & parCdMatricula & " AND sqContrato = " & parSqContrato & " AND DtCompetencia = #" & VB6Methods.Format6(parCompetencia, "mm/dd/yyyy", 0, 0) & "#" &
                            " AND DtInicioBloqueio = #" & VB6Methods.Format6(pardtInicioBloqueio, "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabaseEmpresaODBC) = 0 Then
                glfErro = CStr(Err.Number) & " - " & ErrorToString()
                ' A failed delete records the error, calls supRollback and returns False.
                supRollback()
                Exclui = False
                Exit Function
            Else
                supLogAtualizacao(parMenu, vllog)
            End If

        End If

        ' Also reached when the lookup call returns 0; in that case nothing is deleted and no log
        ' is written.
        Exclui = True

    End Function
End Class
