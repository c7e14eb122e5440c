' Rebuilds absence-related payroll data in the company database by building SQL text in the shared
' glbSQL and running it through supCreateRecordset. AtualizaQuadroVagasGerarVacancia clears
' HISTORICOQUADROVAGASVACANCIA and refills it with one row per absence interval still open at
' glbDtRef, using subGeraVacancia for each insert and funDadosFuncionario to read the employee's
' cdCargo and cdLocal. CriaTabelaHistoricoQuadroVagasVacancia creates that table and its primary
' key, and AtualizaTabelaAusencia adds six columns to Ausencia and moves values into them from
' InstalacaoCalendario. Every failure writes the SQL and the error to locFile and sets
' glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceIntervalMigration

    ''' <summary>
    ''' Runs only when AuditaBaseDados returns True for HistoricoAfastamentoIntervalo. The table is
    ''' emptied and refilled inside one transaction, so a failing step rolls back both the delete
    ''' and any inserts already made.
    ''' </summary>
    Private Sub AtualizaQuadroVagasGerarVacancia()

        Dim objAfastamentoIntervalo As DAORecordset
        Dim objHistoricoAfast As DAORecordset

        If AuditaBaseDados("GP", "HistoricoAfastamentoIntervalo", " ", " ", 0) Then

            supBeginTrans()

            ' Every row is removed first, so each run rebuilds the table from the absence history
            ' rather than adding to what a previous run left.
            glbSQL = "DELETE FROM HISTORICOQUADROVAGASVACANCIA "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            glbSQL = "Select * from MotivoAfastamentoIntervalo"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, objAfastamentoIntervalo) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                ' Outer loop over every absence reason and interval pair; only pairs whose
                ' inGeraVacancia is "S" produce rows.
                Do While Not objAfastamentoIntervalo.EOF

                    If objAfastamentoIntervalo!inGeraVacancia.Value = "S" Then
                        glbSQL = "Select * FROM HistoricoAfastamentoIntervalo "
                        glbSQL = glbSQL & " Where cdAfastamento = " & objAfastamentoIntervalo!cdAfastamento.Value
                        glbSQL = glbSQL & " AND sqIntervalo  = " & objAfastamentoIntervalo!sqIntervalo.Value
                        ' The date is written month first inside # delimiters. An interval
                        ' qualifies if it ends after glbDtRef or has no end date yet, so intervals
                        ' that finished on or before the reference date are left out.
                        glbSQL = glbSQL & " AND (dtFimIntervalo >  #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & "   OR dtFimIntervalo is null)"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, objHistoricoAfast) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                            glbRelatorioCancelado = True
                            supRollback()
                            Exit Sub
                        Else
                            Do While Not objHistoricoAfast.EOF

                                ' A null end date is passed as an empty string, which
                                ' subGeraVacancia turns into a SQL Null in DtFimAfastamento.
                                If IsNull(objHistoricoAfast!dtFimIntervalo.Value) Then
                                    subGeraVacancia(objHistoricoAfast!cdMatricula.Value, objHistoricoAfast!Sqcontrato.Value, objAfastamentoIntervalo!cdAfastamento.Value, objAfastamentoIntervalo!sqIntervalo.Value, objHistoricoAfast!dtInicioIntervalo.Value, "")
                                Else
                                    subGeraVacancia(objHistoricoAfast!cdMatricula.Value, objHistoricoAfast!Sqcontrato.Value, objAfastamentoIntervalo!cdAfastamento.Value, objAfastamentoIntervalo!sqIntervalo.Value, objHistoricoAfast!dtInicioIntervalo.Value, objHistoricoAfast!dtFimIntervalo.Value)
                                End If
                                objHistoricoAfast.MoveNext()
                            Loop
                        End If
                    End If
                    objAfastamentoIntervalo.MoveNext()
                Loop
            End If

            ' The outer recordset is closed before the commit.
            objAfastamentoIntervalo.Close()
            supCommitTrans()
        End If
    End Sub

    ''' <summary>
    ''' Inserts one vacancy row for an employee contract and an absence interval. Because the end
    ''' date arrives as a String, an empty or blank value means "still open" and any other value is
    ''' formatted as a date.
    ''' </summary>
    Private Sub subGeraVacancia(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short, ByVal parCdMotivoAfastamento As Short, ByVal sqIntervalo As Short, ByVal parDtInicioAfastamento As Date, ByVal parDtFimAfastamento As String)

        glbSQL = "INSERT INTO HISTORICOQUADROVAGASVACANCIA ("
        glbSQL = glbSQL & "CdMatricula, "
        glbSQL = glbSQL & "SqContrato, "
        glbSQL = glbSQL & "DtInicioAfastamento, "
        glbSQL = glbSQL & "DtFimAfastamento, "
        glbSQL = glbSQL & "cdMotivoAfastamento, "
        glbSQL = glbSQL & "cdCargo, "
        glbSQL = glbSQL & "cdLocal, "
        glbSQL = glbSQL & "sqIntervalo "
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & parCdMatricula
        glbSQL = glbSQL & "," & parSqContrato
        glbSQL = glbSQL & ",#" & VB6Methods.Format6(parDtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "#"
        ' Trim means a string of spaces is treated the same as an empty one and also stores Null.
        If Trim(parDtFimAfastamento) <> "" Then
            glbSQL = glbSQL & ",#" & VB6Methods.Format6(parDtFimAfastamento, "mm/dd/yyyy", 0, 0) & "#"
        Else
            glbSQL = glbSQL & ", Null"
        End If
        glbSQL = glbSQL & "," & parCdMotivoAfastamento
        ' funDadosFuncionario is called twice per insert, once for the role and once for the
        ' location, and each call runs its own query on Funcionario. If no employee row is found,
        ' 0 is inserted for that column.
        glbSQL = glbSQL & "," & funDadosFuncionario(parCdMatricula, parSqContrato, "cdCargo")
        glbSQL = glbSQL & "," & funDadosFuncionario(parCdMatricula, parSqContrato, "cdLocal")
        glbSQL = glbSQL & "," & sqIntervalo

        glbSQL = glbSQL & ")"


        ' On failure the transaction is rolled back and the report is marked cancelled, but the
        ' sub then returns normally to the caller's loop.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
            glbRelatorioCancelado = True
            supRollback()
        End If

    End Sub

    ''' <summary>
    ''' Reads one column from Funcionario for a registration and contract number. parCdCargo is used
    ''' both as the column name in the SELECT and to choose which field to return: the text
    ''' "cdCargo" returns cdCargo, and any other text returns cdLocal.
    ''' </summary>
    Public Function funDadosFuncionario(ByVal parCdMatricula As Integer, ByVal parSequencia As Short, ByVal parCdCargo As String) As Short

        ' Example: arguments 123, 1 and "cdLocal" build SELECT cdLocal FROM Funcionario WHERE
        ' cdMatricula = 123 AND sqContrato = 1.
        glbSQL = "SELECT " & parCdCargo
        glbSQL = glbSQL & " FROM Funcionario"
        glbSQL = glbSQL & " WHERE cdMatricula = " & parCdMatricula
        glbSQL = glbSQL & " AND sqContrato = " & parSequencia
        ' The query uses the shared snpWork recordset, which is closed before returning, so the
        ' caller must not have snpWork open across this call.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
            glbRelatorioCancelado = True
            ' On failure no value is assigned, so the function returns the Short default of 0.
            supRollback()
        Else
            If Not snpWork.EOF Then
                If parCdCargo = "cdCargo" Then
                    funDadosFuncionario = snpWork!cdCargo.Value
                Else
                    funDadosFuncionario = snpWork!cdLocal.Value
                End If
            Else
                ' A missing employee row gives 0 instead of an error.
                funDadosFuncionario = 0
            End If
            snpWork.Close()
        End If
    End Function

    ''' <summary>
    ''' Creates the vacancy history table only when AuditaBaseDados returns False for it. No
    ''' transaction is used here, and the primary key is added even if CREATE TABLE reported an
    ''' error.
    ''' </summary>
    Private Sub CriaTabelaHistoricoQuadroVagasVacancia()
        If Not AuditaBaseDados("GP", "HISTORICOQUADROVAGASVACANCIA", " ", " ", 0) Then
            glbSQL = "CREATE TABLE HISTORICOQUADROVAGASVACANCIA ("
            glbSQL = glbSQL & "CdMatricula int NOT NULL,"
            glbSQL = glbSQL & "SqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "DtInicioAfastamento DATETIME NOT NULL,"
            glbSQL = glbSQL & "DtFimAfastamento DATETIME NULL,"
            glbSQL = glbSQL & "cdMotivoAfastamento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdLocal SMALLINT NOT NULL,"
            ' sqIntervalo and DtFimAfastamento are the only nullable columns. These names and
            ' types must match the INSERT built in subGeraVacancia.
            glbSQL = glbSQL & "sqIntervalo SMALLINT  NULL"

            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE  HistoricoQuadroVagasVacancia WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_HistoricoQuadroVagasVacancia PRIMARY KEY CLUSTERED "
            ' The key covers contract, start date, reason, role and location but not sqIntervalo
            ' or the end date, so two inserts that differ only in those columns would violate the
            ' key.
            glbSQL = glbSQL & "(CdMatricula, SqContrato, DtInicioAfastamento, cdMotivoAfastamento, cdCargo, cdLocal)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when AuditaBaseDados returns False for column cdVerbaHorasDia on Ausencia. It adds six
    ''' columns, copies their values from InstalacaoCalendario, then deletes the copied source rows,
    ''' all in one transaction.
    ''' </summary>
    Public Sub AtualizaTabelaAusencia()

        If Not AuditaBaseDados("GP", "Ausencia", "cdVerbaHorasDia", " ", 0) Then

            supBeginTrans()

            ' Each ALTER adds one column. Any failure rolls back and exits before the later
            ' columns and the data copy are attempted.
            glbSQL = "ALTER TABLE Ausencia ADD COLUMN cdVerbaHorasDia  SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE Ausencia ADD COLUMN cdVerbaHorasExced  SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE Ausencia ADD COLUMN cdVerbaHorasNot  SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE Ausencia ADD COLUMN cdVerbaHorasNotExced  SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE Ausencia ADD COLUMN inContaAte31  SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE Ausencia ADD COLUMN inContaFevAte30  SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If
            ' Joins each absence code to the calendar rows whose cdSituacao matches it, limited to
            ' stCalendario 7. These are the only rows copied and, further down, the only rows
            ' deleted.
            glbSQL = "SELECT Ausencia.cdAusencia,InstalacaoCalendario.cdVerbaHorasDia,InstalacaoCalendario.cdVerbaHorasExced,InstalacaoCalendario.cdVerbaHorasNot,InstalacaoCalendario.cdVerbaHorasNotExced,InstalacaoCalendario.inContaAte31,InstalacaoCalendario.inContaFevAte30"
            glbSQL = glbSQL & " FROM ausencia,instalacaoCalendario"
            glbSQL = glbSQL & " WHERE InstalacaoCalendario.cdSituacao = Ausencia.cdAusencia"
            glbSQL = glbSQL & " AND InstalacaoCalendario.stCalendario = 7"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            ' One UPDATE per joined row writes the six calendar values into the matching Ausencia
            ' row. Values are concatenated into the SQL text as they come from the recordset.
            Do While Not snpWork.EOF

                glbSQL = "UPDATE Ausencia SET"
                glbSQL = glbSQL & " Ausencia.cdVerbaHorasDia = " & snpWork!cdVerbaHorasDia.Value & ","
                glbSQL = glbSQL & " Ausencia.cdVerbaHorasExced = " & snpWork!cdVerbaHorasExced.Value & ","
                glbSQL = glbSQL & " Ausencia.cdVerbaHorasNot = " & snpWork!cdVerbaHorasNot.Value & ","
                glbSQL = glbSQL & " Ausencia.cdVerbaHorasNotExced = " & snpWork!cdVerbaHorasNotExced.Value & ","
                glbSQL = glbSQL & " Ausencia.inContaAte31 = " & snpWork!inContaAte31.Value & ","
                glbSQL = glbSQL & " Ausencia.inContaFevAte30 = " & snpWork!inContaFevAte30.Value
                glbSQL = glbSQL & " WHERE Ausencia.cdAusencia = " & snpWork!cdAusencia.Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                    glbRelatorioCancelado = True
                    supRollback()
                    Exit Sub
                End If

                snpWork.MoveNext()
            Loop
            ' The source recordset is closed before the delete that removes its rows.
            snpWork.Close()

            ' The delete must come after the copy loop; running it earlier would leave the new
            ' Ausencia columns with nothing to copy.
            glbSQL = "DELETE * FROM InstalacaoCalendario WHERE stCalendario = 7"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            ' The commit is reached only when every ALTER, the SELECT, each UPDATE and the delete
            ' have succeeded.
            supCommitTrans()

        End If
    End Sub

End Module
