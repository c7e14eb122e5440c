' Schema-upgrade routines for the payroll databases, each run against global connections and
' sharing glbSQL as the statement buffer. One routine lists every index, statistics object and
' constraint on a table from the SQL Server system catalog and drops them; the others add or
' remove columns only when AuditaBaseDados says the column is absent or present, so repeated runs
' skip finished work. On a failed statement most routines write the SQL and error to locFile and
' set glbRelatorioCancelado; unexpected exceptions are shown through supSMsgBox. The last routine
' copies grouped-company codes from another company's database into SEFIP_EMPRESA.
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

Partial Module CalculationTableSchema

    ''' <summary>
    ''' Returns True only when every catalog row has been handled; it stays False when the listing
    ''' query fails (which also logs and sets glbRelatorioCancelado) or when a constraint drop
    ''' fails, while index and statistics drop results are ignored.
    ''' </summary>
    Private Function funRemovePKTabela(parnmBanco As String, parnmtabela As String) As Boolean

        Dim rsAux As DAORecordset

        Dim strExec As String = ""

        Dim nmBanco As String = ""

        funRemovePKTabela = False

        Try

            ' The connection's current database name is kept so it can be restored after the USE
            ' statements issued in the loop.
            nmBanco = glbDataBaseODBC.Connect

            ' Takes the text after "DATABASE=" up to the next ";", so
            ' "DRIVER=x;DATABASE=Folha;UID=y" gives "Folha"; with no later ";" the rest of the
            ' string is kept.
            nmBanco = Mid(nmBanco, InStr(nmBanco, "DATABASE=") + 9)
            If InStr(nmBanco, ";") > 0 Then
                nmBanco = Mid(nmBanco, 1, InStr(nmBanco, ";") - 1)
            End If

            ' The first SELECT classifies each index of the table: CONSTRAINT when a PK, FK or
            ' unique object of the same name belongs to the table, STATISTICS when either status
            ' bit is set, otherwise INDEX.
            strExec = "SELECT"
            strExec = strExec & "   CASE"
            strExec = strExec & "     WHEN EXISTS (SELECT"
            strExec = strExec & "                    '*'"
            strExec = strExec & "                  FROM"
            strExec = strExec & "                     " & parnmBanco & ".dbo.Sysobjects AS Sysobjects "
            strExec = strExec & "                  WHERE  Sysobjects.Name = Sysindexes.Name"
            strExec = strExec & "                     AND Sysobjects.Parent_obj =  Object_Id('" & parnmBanco & ".dbo." & parnmtabela & " ')"
            strExec = strExec & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U'))"
            strExec = strExec & "       THEN 'CONSTRAINT'"
            strExec = strExec & "     WHEN Sysindexes.Status & (64 | 8388608) > 0"
            strExec = strExec & "       THEN 'STATISTICS'"
            strExec = strExec & "     ELSE 'INDEX'"
            strExec = strExec & "   END             AS TYPE,"
            strExec = strExec & "   Sysindexes.Name AS Name"
            strExec = strExec & " FROM"
            strExec = strExec & "   " & parnmBanco & ".dbo.Sysindexes AS Sysindexes,"
            strExec = strExec & "   " & parnmBanco & ".dbo.Sysindexkeys AS Sysindexkeys"
            strExec = strExec & " WHERE  Sysindexes.Id = Object_Id('" & parnmBanco & ".dbo." & parnmtabela & " ')"
            ' Indid between 1 and 254 skips the table's own row 0 and row 255, and the join to
            ' Sysindexkeys with GROUP BY yields one row per index that has key columns.
            strExec = strExec & "    AND Sysindexes.Indid > 0"
            strExec = strExec & "    AND Sysindexes.Indid < 255"
            strExec = strExec & "    AND Sysindexes.Id = Sysindexkeys.Id"
            strExec = strExec & "    AND Sysindexes.Indid = Sysindexkeys.Indid"
            strExec = strExec & " GROUP  BY"
            strExec = strExec & "   Sysindexes.Id,"
            strExec = strExec & "   Sysindexes.Name,"
            strExec = strExec & "   Sysindexes.Status"
            ' The second SELECT adds foreign-key constraints, and UNION removes duplicates when a
            ' constraint appears in both parts.
            strExec = strExec & " UNION"
            strExec = strExec & " SELECT"
            strExec = strExec & "   'CONSTRAINT',"
            strExec = strExec & "   Object_Name(Sysconstraints.Constid)"
            strExec = strExec & " FROM"
            strExec = strExec & "   " & parnmBanco & ".dbo.Sysconstraints AS Sysconstraints,"
            strExec = strExec & "   " & parnmBanco & ".dbo.Sysforeignkeys AS Sysforeignkeys"
            strExec = strExec & " WHERE  Sysconstraints.Id = Object_Id('" & parnmBanco & ".dbo." & parnmtabela & " ')"
            strExec = strExec & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid"
            strExec = strExec & " GROUP  BY Sysconstraints.Constid "

            If Not supCreateRecordset(strExec, 0, Nothing, glbDataBaseODBC, 2, glbPlataforma, rsAux) Then
                FilePrintLine6(locFile, strExec)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Function
            End If

            rsAux.MoveFirst()

            Do Until rsAux.EOF

                strExec = ""

                ' A failed constraint drop closes the recordset and returns False, so constraints
                ' dropped earlier in the loop stay dropped.
                Select Case rsAux("Type").Value
                    Case "CONSTRAINT"
                        strExec = "ALTER TABLE " & parnmBanco & ".dbo." & UCase(parnmtabela) & " DROP CONSTRAINT " & UCase(rsAux("Name").Value)

                        If strExec <> "" Then
                            If Not supCreateRecordset(strExec, 512, Nothing, glbDataBaseODBC, 4, glbPlataforma) Then
                                rsAux.Close()
                                Exit Function
                            End If
                        End If

                    ' DROP INDEX and DROP STATISTICS are both attempted for these rows and their
                    ' outcomes ignored, so a row of the other kind does not stop the loop.
                    Case "INDEX", "STATISTICS"
                        strExec = "USE " & parnmBanco & " DROP INDEX dbo." & UCase(parnmtabela) & "." & UCase(rsAux("Name").Value)
                        If supCreateRecordset(strExec, 640, Nothing, glbDataBaseODBC, 4, glbPlataforma) Then
                        End If

                        strExec = "USE " & parnmBanco & " DROP STATISTICS dbo." & UCase(parnmtabela) & "." & UCase(rsAux("Name").Value)
                        If supCreateRecordset(strExec, 640, Nothing, glbDataBaseODBC, 4, glbPlataforma) Then
                        End If

                        ' The USE prefix above switched the connection to parnmBanco, so the
                        ' original database from the connection string is selected again.
                        strExec = "USE " & nmBanco
                        If supCreateRecordset(strExec, 640, Nothing, glbDataBaseODBC, 4, glbPlataforma) Then
                        End If
                End Select
                rsAux.MoveNext()
            Loop

            rsAux.Close()

            funRemovePKTabela = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' For each listed column missing from HABILITACAOCALCULO, adds it as a nullable SMALLINT and
    ''' then sets it to 0 in every row; the UPDATE must follow the ALTER because it names the new
    ''' column.
    ''' </summary>
    Private Sub subAjustaHabilitacaoCalculo()

        Dim I As Byte

        Dim arrayCampos(6) As String

        Try

            arrayCampos(1) = "cdParametrosFolhaComp"
            arrayCampos(2) = "cdIndEconomico"
            arrayCampos(3) = "inSituacaoEncargosComp"
            arrayCampos(4) = "inTransitaFolhaComp"
            arrayCampos(5) = "inPagaCompJuntoFolha"
            arrayCampos(6) = "inPagaDifCompAcumulada"

            ' Slot 0 of the array is never filled, so the loop runs from 1 to 6.
            For I = 1 To UBound6(arrayCampos, 1)
                If Not AuditaBaseDados("GP", "HABILITACAOCALCULO", arrayCampos(I), "", 0) Then

                    glbSQL = "ALTER TABLE HABILITACAOCALCULO ADD " & arrayCampos(I) & " SMALLINT NULL"

                    ' A failure stops the routine, so columns added for earlier slots stay in
                    ' place and the next run resumes with the first still-missing column.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        FilePrintLine6(locFile, glbSQL)
                        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        Exit Sub
                    End If

                    glbSQL = "UPDATE HABILITACAOCALCULO SET " & arrayCampos(I) & " = 0 "

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        FilePrintLine6(locFile, glbSQL)
                        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        Exit Sub
                    End If

                End If

            Next I

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Removes up to three INSTALACAOFOLHA columns, each only if present: InPagamento with a plain
    ''' ALTER TABLE, the other two through funRemoveCampoTabela with an empty database name.
    ''' </summary>
    Private Sub subAjustaInstalacaoFolha()

        Try

            If AuditaBaseDados("GP", "INSTALACAOFOLHA", "InPagamento", "", 0) Then
                glbSQL = "ALTER TABLE INSTALACAOFOLHA DROP COLUMN InPagamento"
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If

            If AuditaBaseDados("GP", "INSTALACAOFOLHA", "inAcumulaDifComplementar", "", 0) Then
                ' A failed removal here ends the routine before cdIndEconomico is checked.
                If Not funRemoveCampoTabela("", "INSTALACAOFOLHA", "inAcumulaDifComplementar") Then
                    Exit Sub
                End If
            End If

            If AuditaBaseDados("GP", "INSTALACAOFOLHA", "cdIndEconomico", "", 0) Then
                ' The result of this last removal is ignored.
                If funRemoveCampoTabela("", "INSTALACAOFOLHA", "cdIndEconomico") Then
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Adds cdIndEconomico to InstalacaoRescisao only when it is missing and fills it with 0 in
    ''' every row, logging and cancelling on either failure.
    ''' </summary>
    Private Sub subAjustaInstalacaoRescisao()

        Try

            If Not AuditaBaseDados("GP", "InstalacaoRescisao", "cdIndEconomico", "", 0) Then

                glbSQL = "ALTER TABLE InstalacaoRescisao ADD COLUMN cdIndEconomico SMALLINT NULL"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If

                glbSQL = "UPDATE InstalacaoRescisao SET cdIndEconomico = 0"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Failures in this routine exit without logging or setting glbRelatorioCancelado; only
    ''' exceptions reach the message box.
    ''' </summary>
    Private Sub subAlimentaEmpresasAgrupadasSEFIP(parcdEmpresa As Byte)

        Dim rsAux As DAORecordset, rsAux2 As DAORecordset

        Dim nmBancoAgrupado As String = ""

        Try

            ' The company code is resolved to its database name, which then qualifies the
            ' SEFIPEmpresaAgrupada and SEFIPEmpresaAgrupadora tables.
            nmBancoAgrupado = TraduzBancoDadosINI(parcdEmpresa, "")

            ' Upper-casing both sides makes the name match case-insensitive; when no database by
            ' that name exists the routine returns without changing anything.
            glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(nmBancoAgrupado) & "'"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsAux) Then
                Exit Sub
            End If

            If rsAux.EOF Then
                rsAux.Close()
                Exit Sub
            End If

            rsAux.Close()

            glbSQL = "Select cdempresa  from " & nmBancoAgrupado & ".dbo.SEFIPEmpresaAgrupada"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsAux) Then
                Exit Sub
            End If

            ' Each grouped company is inserted with FL_AGRUPADORA 0 and FL_CONVERSAO 0, and no
            ' existing-row check precedes these inserts.
            Do Until rsAux.EOF

                glbSQL = "INSERT INTO SEFIP_EMPRESA ("
                glbSQL = glbSQL & "CD_EMPRESA, "
                glbSQL = glbSQL & "FL_AGRUPADORA, "
                glbSQL = glbSQL & "FL_CONVERSAO"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & rsAux("cdEmpresa").Value & ", "
                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & "0"
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma, rsAux) Then
                    Exit Sub
                End If

                rsAux.MoveNext()

            Loop

            rsAux.Close()

            glbSQL = "Select cdempresaagrupadora as cdEmpresa  from " & nmBancoAgrupado & ".dbo.SEFIPEmpresaAgrupadora WHERE cdempresaagrupadora > 0 "

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsAux) Then
                Exit Sub
            End If

            ' Only the first grouping company with a code above zero is used.
            If Not rsAux.EOF Then

                ' The grouping company is inserted with FL_AGRUPADORA -1 only when SEFIP_EMPRESA
                ' has no row for its code yet, for example when it was not among the grouped
                ' companies above.
                glbSQL = "SELECT TOP 1 cd_empresa FROM SEFIP_EMPRESA WHERE cd_empresa = " & rsAux("cdEmpresa").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsAux2) Then
                    Exit Sub
                End If

                If rsAux2.EOF Then

                    rsAux2.Close()

                    glbSQL = "INSERT INTO SEFIP_EMPRESA ("
                    glbSQL = glbSQL & "CD_EMPRESA, "
                    glbSQL = glbSQL & "FL_AGRUPADORA, "
                    glbSQL = glbSQL & "FL_CONVERSAO"
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & rsAux("cdEmpresa").Value & ", "
                    glbSQL = glbSQL & "-1, "
                    glbSQL = glbSQL & "0"
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma, rsAux) Then
                        Exit Sub
                    End If

                Else
                    rsAux2.Close()
                End If

            End If

            rsAux.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

End Module
