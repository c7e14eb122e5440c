' Runs a per-company database upgrade over every row of RolEmpresas. For each company it checks
' that the company folder and a SQL Server database with the name from TraduzBancoDadosINI both
' exist, opens an ODBC connection, and points the global company database handles at it. It then
' applies a one-off correction of 2005 hourly salaries, guarded by an InControle2 = 100 marker so
' it is applied once. Next it normalises cdDeficiente and adds missing CdSindicato and
' amount/quantity columns to the Rais tables for the two most recent base years. After the company
' loop it restores the handles saved at the start and closes the progress window opened before the
' loop.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GP.Comum
Imports SUControls.suControles


Partial Module modDIRF

    ''' <summary>
    ''' Works almost entirely through module-level globals such as glbSQL, glbSnapShot,
    ''' glbItemSelect, glbDataBaseEmpresa and glbDatabaseEmpresaODBC, so a caller should expect
    ''' glbSQL, glbSnapShot and glbItemSelect to be overwritten; only the company database pair is
    ''' put back once the loop over companies finishes.
    ''' </summary>
    Public Sub zzz_AtualizaCamposOBSATIX()
        ' Holds the current company code; it is used both to build the company folder path and to
        ' look up the company's database name.
        Dim VarCont As Short
        ' dbTemp1 keeps the caller's company database so it can be reassigned to
        ' glbDataBaseEmpresa after every company has been processed.
        Dim dbTemp1, glbDataBaseAUX As DAODatabase
        ' dbODBCAUX is the connection to the company being processed; glbDatabaseEmpresaODBCAUX
        ' saves the caller's ODBC handle for the restore at the end.
        Dim dbODBCAUX, glbDatabaseEmpresaODBCAUX As DAODatabase
        ' RstAUX1 walks the company list; RstAUX2 holds the 2005 salary rows that are candidates
        ' for correction in the current company.
        Dim RstAUX1, RstAUX2 As DAORecordset

        ' The progress window is opened before any database work and destroyed at the last line of
        ' the routine.
        modComum.InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando dados.", "", "", "", False)
        ' From here on, runtime errors do not raise; a failing step only leaves a value in
        ' Err.Number, which the GoTo checks below inspect to skip a company or part of one.
        On Error Resume Next
        dbTemp1 = glbDataBaseEmpresa

        ' With glbPlataforma equal to 1 the ODBC handle is neither saved here, swapped inside the
        ' loop, nor restored at the end; the three checks mirror each other.
        If glbPlataforma <> 1 Then
            glbDatabaseEmpresaODBCAUX = glbDatabaseEmpresaODBC
        End If

        ' The company list is read from the main database, not the company one, and each row
        ' supplies cdEmpresa for one pass of the loop.
        glbSQL = "Select * from RolEmpresas "
        ' If the company list cannot be opened the routine returns at once, before any global
        ' handle has been changed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma, RstAUX1) Then Return

        While Not RstAUX1.EOF


            VarCont = RstAUX1("cdEmpresa").Value
            On Error Resume Next
            If Err.Number Then GoTo Proximo1


            ' Changes the current directory to the company folder: the base path with a trailing
            ' backslash ensured, then the company code formatted with the "0000" mask, so code 7
            ' under that mask becomes folder 0007 below the base path. If the folder is missing,
            ' the error is caught on the next line and the company is skipped.
            ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(VarCont, "0000", 0, 0))
            If Err.Number Then GoTo Proximo1


            ' The database name returned for the company code is kept in glbItemSelect and is used
            ' both for the existence check and for building the connection string.
            glbItemSelect = TraduzBancoDadosINI(VarCont, "")

            ' Upper-casing both sides makes the name comparison case-insensitive, and doubling
            ' single quotes keeps a name containing a quote a valid SQL literal.
            glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'"
            ' No recordset argument is passed, so the result arrives in glbSnapShot; if the query
            ' itself cannot run, the whole routine returns.
            If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma) Then Return


            ' No matching database on the server means this company is skipped and the loop moves
            ' on to the next row.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbDataBaseAUX.Close()
                GoTo Proximo1
            End If

            glbSnapShot.Close()

            DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

            ' The connection string is derived from the database name; failure to open the
            ' connection ends the routine.
            If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", dbODBCAUX) Then Return
            ' A QueryTimeout of 0 removes the time limit, so the ALTER and UPDATE statements below
            ' are not cut off on large tables.
            dbODBCAUX.QueryTimeout = 0

            ' Swapping the globals makes every later supCreateRecordset call that receives
            ' glbDatabaseEmpresa and glbDatabaseEmpresaODBC work against the current company's
            ' database.
            glbDataBaseEmpresa = glbDataBaseAUX
            If glbPlataforma <> 1 Then
                glbDatabaseEmpresaODBC = dbODBCAUX
            End If

            ' An error raised while opening or swapping jumps to Proximo, bypassing all the
            ' changes to this company.
            If Err.Number Then GoTo Proximo

            ' Clearing glbItemSelect first means a missing 2005 row in InstalacaoRais leaves an
            ' empty string, which Val turns into 0, so the correction below still runs.
            glbItemSelect = ""
            ' Reads the 2005 marker into glbSnapShot; the outcome of the call is not acted on.
            If Not supCreateRecordset("select InControle2 from InstalacaoRais where dtAnoBase = 2005", 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            End If

            If Not glbSnapShot.EOF Then
                glbItemSelect = CStr(glbSnapShot("InControle2").Value)
            End If
            glbSnapShot.Close()

            ' A value of 100 is written at the end of the correction, so finding it here skips
            ' straight to the schema updates and the salaries are not divided a second time.
            If Val(glbItemSelect) = 100 Then GoTo INCONTROLE2

            ' The correction also needs a RaisValor2005 table; when AuditaBaseDados reports false,
            ' control goes directly to the schema updates.
            If Not AuditaBaseDados("GP", "RaisValor2005", " ", " ", 0) Then GoTo INCONTROLE2

            ' The transaction spans the marker column, the salary corrections and the marker
            ' update, up to the commit after the loop.
            supBeginTrans()

            'CRIA CAMPOS NA TABELA InstalacaoRais
            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN Incontrole2 smallint"
            ' The result of the ALTER is not checked, so when the column already exists the
            ' routine simply carries on to the next statement.
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

            End If

            ' Null markers become 0 so that the final UPDATE, which matches Incontrole2 = 0, can
            ' set them to 100.
            glbSQL = "UPDATE InstalacaoRais set Incontrole2 = 0"
            glbSQL = glbSQL & " where Incontrole2 is null"
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

            End If

            ' Pairs each 2005 RaisAcertoValor row with the RaisValor2005 row for the same employee
            ' and contract, both also joined to Funcionario. It keeps only hourly payment type
            ' 'H', a positive RaisValor2005 salary that differs from the RaisAcertoValor salary,
            ' and exposes that RaisValor2005 salary as vl. DISTINCT drops repeats produced by the
            ' three-way join.
            glbSQL = "Select distinct RaisAcertoValor.*, RaisValor2005.VlSalarioContratual as vl from RaisAcertoValor, Funcionario, RaisValor2005 "

            glbSQL = glbSQL & " WHERE   RaisAcertoValor.cdMatricula = Funcionario.CdMatricula"
            glbSQL = glbSQL & " and     RaisAcertoValor.sqContrato = Funcionario.SqContrato"

            glbSQL = glbSQL & " and     RaisValor2005.cdMatricula = Funcionario.CdMatricula"
            glbSQL = glbSQL & " and     RaisValor2005.sqContrato = Funcionario.SqContrato"

            glbSQL = glbSQL & " and     RaisValor2005.cdMatricula = RaisAcertoValor.CdMatricula"
            glbSQL = glbSQL & " and     RaisValor2005.sqContrato = RaisAcertoValor.SqContrato"

            glbSQL = glbSQL & " and   RaisValor2005.VlSalarioContratual <> RaisAcertoValor.VlSalarioContratual"

            glbSQL = glbSQL & " and   RaisValor2005.VlSalarioContratual > 0"
            glbSQL = glbSQL & " and   RaisAcertoValor.dtAnoBase = 2005"
            glbSQL = glbSQL & " and   tpPagamento = 'H'"
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, RstAUX2) Then

            End If

            Dim v As Decimal
            While Not RstAUX2.EOF

                ' Divides the stored salary by the power of ten that leaves one integer digit:
                ' 1250 becomes 1.25, 87 becomes 8.7 and 5 stays 5. Values below 1 are left
                ' unchanged, and from one million up the divisor stays at 1000000, so 25000000
                ' gives 25.
                If RstAUX2("vlSalarioContratual").Value < 10 Then
                    v = RstAUX2("vlSalarioContratual").Value / 1
                ElseIf RstAUX2("vlSalarioContratual").Value < 100 Then
                    v = RstAUX2("vlSalarioContratual").Value / 10
                ElseIf RstAUX2("vlSalarioContratual").Value < 1000 Then
                    v = RstAUX2("vlSalarioContratual").Value / 100
                ElseIf RstAUX2("vlSalarioContratual").Value < 10000 Then
                    v = RstAUX2("vlSalarioContratual").Value / 1000
                ElseIf RstAUX2("vlSalarioContratual").Value < 100000 Then
                    v = RstAUX2("vlSalarioContratual").Value / 10000
                ElseIf RstAUX2("vlSalarioContratual").Value < 1000000 Then
                    v = RstAUX2("vlSalarioContratual").Value / 100000
                Else
                    v = RstAUX2("vlSalarioContratual").Value / 1000000

                End If

                ' The row is overwritten only when the scaled value equals vl exactly. For
                ' example, a stored 1250 against vl 1.25 matches and 1.25 is written, while 1250
                ' against vl 12.5 does not match and the row is left untouched.
                If v = RstAUX2("vl").Value Then


                    ' vl is formatted with fourteen decimal places and passed through
                    ' supConverteNumeroFormatoAmericano before being spliced into the SQL text.
                    glbSQL = "UPDATE RaisAcertoValor set vlSalarioContratual = " & supConverteNumeroFormatoAmericano(Format6(RstAUX2("vl").Value, "0.00000000000000", 0, 0))
                    glbSQL = glbSQL & " where dtAnoBase = 2005"
                    ' The row is located by base year, cdMatricula and sqContrato, the same keys
                    ' the candidate query joined on.
                    glbSQL = glbSQL & " and cdMatricula = " & RstAUX2("cdMatricula").Value
                    glbSQL = glbSQL & " and sqContrato = " & RstAUX2("sqContrato").Value
                    If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                    End If
                End If

                RstAUX2.MoveNext()
            End While

            ' Only 2005 rows still at 0 are flipped to 100; rows of other years that were
            ' zero-filled earlier keep 0.
            glbSQL = "UPDATE InstalacaoRais set Incontrole2 = 100"
            glbSQL = glbSQL & " where Incontrole2 = 0 AND dtAnoBase = 2005"
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

            End If

            ' The commit closes the transaction opened before the marker column was added; the
            ' candidate recordset is closed only afterwards.
            supCommitTrans()
            RstAUX2.Close()


' Reached either after the correction or directly when it is skipped; everything below runs for
' each company whose database was opened.
INCONTROLE2:

            ' Together with the next statement, this turns both null and empty-string cdDeficiente
            ' values into 0.
            glbSQL = "UPDATE Rais set cdDeficiente = 0 where cdDeficiente is null"
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

            End If

            glbSQL = "UPDATE Rais set cdDeficiente = 0 where cdDeficiente = ''"
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

            End If

            Dim intAnoBase As Short

            ' The base year starts one year before the year of glbDtRef; the loop below handles
            ' that year and the one before it.
            intAnoBase = Year(glbDtRef) - 1

            ' Called once per company, after the company database has been swapped into the
            ' globals.
            zzz_CriaTabelaInstalacaoAssociativa()

            ' Each block adds a column only when the table exists and the column is missing, then
            ' zero-fills its nulls. The tables without a year in their name are visited on both
            ' passes, and the second pass finds the column already reported present.
            Do


                ' The first AuditaBaseDados call, with a blank column, gates the whole block on
                ' the table; the second decides whether CdSindicato still has to be added.
                If AuditaBaseDados("GP", "Rais", " ", " ", 0) Then
                    If Not AuditaBaseDados("GP", "Rais", "CdSindicato", " ", 0) Then
                        glbSQL = "ALTER TABLE Rais ADD COLUMN CdSindicato SMALLINT"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE Rais set CdSindicato = 0"
                        glbSQL = glbSQL & " where CdSindicato is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If
                End If

                If AuditaBaseDados("GP", "RaisAcerto", " ", " ", 0) Then
                    If Not AuditaBaseDados("GP", "RaisAcerto", "CdSindicato", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisAcerto ADD COLUMN CdSindicato SMALLINT"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisAcerto set CdSindicato = 0"
                        glbSQL = glbSQL & " where CdSindicato is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If
                End If

                If AuditaBaseDados("GP", "RaisAcertoValor", " ", " ", 0) Then
                    If Not AuditaBaseDados("GP", "RaisAcertoValor", "CdSindicato", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN CdSindicato SMALLINT"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisAcertoValor set CdSindicato = 0"
                        glbSQL = glbSQL & " where CdSindicato is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If
                End If

                If AuditaBaseDados("GP", "RaisAgrupada", " ", " ", 0) Then
                    If Not AuditaBaseDados("GP", "RaisAgrupada", "CdSindicato", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisAgrupada ADD COLUMN CdSindicato SMALLINT"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisAgrupada set CdSindicato = 0"
                        glbSQL = glbSQL & " where CdSindicato is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If
                End If


                ' The table name carries the base year, so with glbDtRef in 2010 this checks
                ' RaisValor2009 on the first pass and RaisValor2008 on the second.
                If AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), " ", " ", 0) Then
                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "CdSindicato", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN CdSindicato SMALLINT"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set CdSindicato = 0"
                        glbSQL = glbSQL & " where CdSindicato is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If
                    ' This and the following blocks repeat one pattern for each new field: Vl
                    ' columns are added as FLOAT and qt columns as smallint, and each is set to 0
                    ' where it is null.
                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "VlFeriasIndenizadas", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN VlFeriasIndenizadas FLOAT"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set VlFeriasIndenizadas = 0"
                        glbSQL = glbSQL & " where VlFeriasIndenizadas is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If
                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "VlBancoHoras", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN VlBancoHoras FLOAT"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set VlBancoHoras = 0"
                        glbSQL = glbSQL & " where VlBancoHoras is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If
                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "qtBancoHoras", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN qtBancoHoras smallint"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set qtBancoHoras = 0"
                        glbSQL = glbSQL & " where qtBancoHoras is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If

                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "VlDissidioColetivo", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN VlDissidioColetivo Float"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set VlDissidioColetivo = 0"
                        glbSQL = glbSQL & " where VlDissidioColetivo is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If

                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "qtDissidioColetivo", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN qtDissidioColetivo smallint"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set qtDissidioColetivo = 0"
                        glbSQL = glbSQL & " where qtDissidioColetivo is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If

                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "VlGratificacoes", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN VlGratificacoes Float"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set VlGratificacoes = 0"
                        glbSQL = glbSQL & " where VlGratificacoes is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If

                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "qtGratificacoes", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN qtGratificacoes smallint"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set qtGratificacoes = 0"
                        glbSQL = glbSQL & " where qtGratificacoes is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If

                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "VlMultaRescisao", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN VlMultaRescisao Float"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set VlMultaRescisao = 0"
                        glbSQL = glbSQL & " where VlMultaRescisao is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If

                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "VlContAssociativa1", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN VlContAssociativa1 Float"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set VlContAssociativa1 = 0"
                        glbSQL = glbSQL & " where VlContAssociativa1 is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If

                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "VlContAssociativa2", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN VlContAssociativa2 Float"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set VlContAssociativa2 = 0"
                        glbSQL = glbSQL & " where VlContAssociativa2 is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If

                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "VlContSindical", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN VlContSindical Float"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set VlContSindical = 0"
                        glbSQL = glbSQL & " where VlContSindical is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If

                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "VlContAssistencial", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN VlContAssistencial Float"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set VlContAssistencial = 0"
                        glbSQL = glbSQL & " where VlContAssistencial is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If

                    If Not AuditaBaseDados("GP", "RaisValor" & CStr(intAnoBase), "VlContConfederativa", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(intAnoBase) & " ADD COLUMN VlContConfederativa Float"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                        glbSQL = "UPDATE RaisValor" & CStr(intAnoBase) & " set VlContConfederativa = 0"
                        glbSQL = glbSQL & " where VlContConfederativa is null"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                        End If
                    End If
                End If

                ' Stepping back one year drives both the table name and the loop condition below.
                intAnoBase = intAnoBase - 1
            Loop While Year(glbDtRef) - 1 - intAnoBase <= 1

            intAnoBase = Year(glbDtRef) - 1

' Reached after the updates, or directly from the error check following the handle swap.
Proximo:

            ' A pending error skips closing the company handles and goes straight to the next
            ' company.
            If Err.Number Then GoTo Proximo1
            glbDataBaseAUX.Close()

            ' The ODBC connection is closed only on the platforms where it was assigned into the
            ' globals.
            If glbPlataforma <> 1 Then
                dbODBCAUX.Close()
            End If
Proximo1:
            ' Every path for a company, skipped or processed, ends here and advances to the next
            ' row of RolEmpresas.
            RstAUX1.MoveNext()
        End While
        ' The company list is closed only once every row has been visited.
        RstAUX1.Close()

        '' Retorna o banco de dados padrão do sistema para o banco de dados passado como 
        '' parâmetro na inicialização do sistema (Rotina Main())
        glbDataBaseEmpresa = dbTemp1
        ' The ODBC handle is restored under the same platform condition that saved it before the
        ' loop.
        If glbPlataforma <> 1 Then
            glbDatabaseEmpresaODBC = glbDatabaseEmpresaODBCAUX
        End If

        ' Closes the progress window opened at the top of the routine.
        modComum.InstanciaProgressoDestroi()
    End Sub

End Module
