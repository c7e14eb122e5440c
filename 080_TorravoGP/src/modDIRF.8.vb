' Adds RAIS-related schema to company databases through two private maintenance routines that
' share the global SQL buffer and the global company database handles. The first creates the
' InstalacaoRaisAssociativa table, keys it on the branch code and seeds it from the first
' InstalacaoRais row. The second reads the company list from the main database and, for each
' company, checks that its folder and server database exist and opens an ODBC connection to it. It
' then points the global company handles at that connection, adds two columns if they are missing
' and zero-fills their nulls. When the loop ends it puts the original handles back.
Imports SULibrary
Imports VBLibrary

Partial Module modDIRF

    ''' <summary>
    ''' Creates and seeds the table only when AuditaBaseDados returns 0 for it. It works on whatever
    ''' database glbDataBaseEmpresa and glbDatabaseEmpresaODBC point to when it is called.
    ''' </summary>
    Private Sub zzz_CriaTabelaInstalacaoAssociativa()
        Dim rsINSTALACAORAIS As DAORecordset
        If AuditaBaseDados("GP", "InstalacaoRaisAssociativa", " ", " ", 0) = 0 Then
            glbSQL = "CREATE TABLE InstalacaoRaisAssociativa ("
            glbSQL = glbSQL & "CdFilial SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdSindicatoAssociativa1 SMALLINT,"
            glbSQL = glbSQL & "cdSindicatoAssociativa2 SMALLINT,"
            glbSQL = glbSQL & "cdSindicatoSindical SMALLINT,"
            glbSQL = glbSQL & "cdSindicatoAssistencial SMALLINT,"
            glbSQL = glbSQL & "cdSindicatoConfederativa SMALLINT"
            glbSQL = glbSQL & ")"
            ' The result of each supCreateRecordset call in this routine is ignored, so a failed
            ' step does not stop the steps after it.
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
            End If
            '... INDICES

            glbSQL = "ALTER TABLE InstalacaoRaisAssociativa WITH NOCHECK ADD"
            ' The clustered primary key on cdFilial allows at most one row per branch code. The
            ' seed row below uses 0.
            glbSQL = glbSQL & " CONSTRAINT PK_InstalacaoRaisAssociativa PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdFilial)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, dbSeeChanges + dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
            End If

            '... INSERINDO OS VALORES DA EMPRESA EM OBJETOS DA PAYROLL
            glbSQL = "Select * from InstalacaoRais "
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_FORWARD_ONLY, glbPlataforma, rsINSTALACAORAIS) Then
            End If

            ' Only the first row of InstalacaoRais is copied. If the source table is empty, the
            ' new table stays empty.
            If Not rsINSTALACAORAIS.EOF Then
                glbSQL = "INSERT INTO InstalacaoRaisAssociativa ("
                glbSQL = glbSQL & "CdFilial, "
                glbSQL = glbSQL & "cdSindicatoAssociativa1, "
                glbSQL = glbSQL & "cdSindicatoAssociativa2, "
                glbSQL = glbSQL & "cdSindicatoSindical, "
                glbSQL = glbSQL & "cdSindicatoAssistencial, "
                glbSQL = glbSQL & "cdSindicatoConfederativa) "
                glbSQL = glbSQL & "VALUES ("
                ' The branch code is fixed at 0. The five union codes are added to the statement
                ' unquoted, as numeric literals.
                glbSQL = glbSQL & 0 & ","
                glbSQL = glbSQL & rsINSTALACAORAIS("cdSindicatoAssociativa1").Value & ", "
                glbSQL = glbSQL & rsINSTALACAORAIS("cdSindicatoAssociativa2").Value & ", "
                glbSQL = glbSQL & rsINSTALACAORAIS("cdSindicatoSindical").Value & ", "
                glbSQL = glbSQL & rsINSTALACAORAIS("cdSindicatoAssistencial").Value & ", "
                glbSQL = glbSQL & rsINSTALACAORAIS("cdSindicatoConfederativa").Value
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
                End If
            End If
            ' The source recordset is closed whether or not a row was inserted.
            rsINSTALACAORAIS.Close()
        End If
    End Sub

    Private Sub zzz_AtualizaCampos2006()
        Dim DatabaseEmpresa As DAODatabase
        Dim ORGDatabaseEmpresaODBC As DAODatabase
        Dim DatabaseEmpresaODBC As DAODatabase
        Dim rsEMPRESAS As DAORecordset
        Dim EmpNo As Short

        ' Opens the progress window that InstanciaProgressoDestroi closes at the end.
        InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Dados.", "", "", "", False)

        ' Errors do not raise. The code checks Err.Number at set points and jumps to PROXIMA to
        ' move on to the next company.
        On Error Resume Next
        Err.Number = 0

        '... ARMAZENAR NOS OBJETOS CHAVE
        Dim ORGDataBaseEmpresa As DAODatabase
        ' Saves the current global handles so they can be restored after the loop has repointed
        ' them at each company. The ODBC handle is saved only when the platform is not Sql,
        ' matching the restore.
        ORGDataBaseEmpresa = glbDataBaseEmpresa
        If glbPlataforma <> ePlataforma.Sql Then
            ORGDatabaseEmpresaODBC = glbDatabaseEmpresaODBC
        End If

        glbSQL = "Select * from RolEmpresas "
        ' The company list comes from the main database, not a company database.
        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, RECORDSET_TYPE_FORWARD_ONLY, glbPlataforma, rsEMPRESAS) Then
            Exit Sub
        End If

        If Not rsEMPRESAS.EOF Then
            Do While Not rsEMPRESAS.EOF
                EmpNo = rsEMPRESAS("cdEmpresa").Value

                On Error Resume Next
                If Err.Number <> 0 Then GoTo PROXIMA
                ' Builds the company folder from glbPathDatabase, adding a backslash only when one
                ' is missing, plus the company number in the "0000" mask. If the folder cannot be
                ' entered, that company is skipped.
                ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(EmpNo, "0000", 0, 0))
                If Err.Number <> 0 Then GoTo PROXIMA

                ' The name returned here is used both for the existence check and for the
                ' connection string.
                glbItemSelect = TraduzBancoDadosINI(EmpNo, "")
                '... LER BASE DE DADOS DA EMPRESA
                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, RECORDSET_TYPE_FORWARD_ONLY, glbPlataforma) Then
                    Exit Sub
                Else
                    ' No server database matches this name, so the company is skipped.
                    If glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        DatabaseEmpresa.Close()
                        GoTo PROXIMA
                    End If
                    glbSnapShot.Close()
                End If

                DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", DatabaseEmpresaODBC) Then Exit Sub

                ' A QueryTimeout of 0 lets the schema statements run without a time limit.
                DatabaseEmpresaODBC.QueryTimeout = 0

                '... ARMAZENAR NOS OBJETOS CHAVE
                glbDataBaseEmpresa = DatabaseEmpresa
                If glbPlataforma <> ePlataforma.Sql Then
                    glbDatabaseEmpresaODBC = DatabaseEmpresaODBC
                End If

                If Err.Number <> 0 Then GoTo PROXIMA

                '........................................................
                If Not AuditaBaseDados("GP", "InstalacaoRais", "nrCNPJCentralizadora", " ", 0) Then
                    ' The column is added only when the audit reports it missing. Null values are
                    ' then set to 0 so existing rows hold a number.
                    glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCNPJCentralizadora DOUBLE"
                    If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
                    End If

                    glbSQL = "UPDATE InstalacaoRais set nrCNPJCentralizadora = 0"
                    glbSQL = glbSQL & " where nrCNPJCentralizadora is null"
                    If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
                    End If
                End If
                '........................................................
                If Not AuditaBaseDados("GP", "RaisAcertoValor", "inSindicalizado", " ", 0) Then
                    ' Same pattern for inSindicalizado on RaisAcertoValor: add the column, then
                    ' set nulls to 0.
                    glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN inSindicalizado INTEGER"
                    If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
                    End If

                    glbSQL = "UPDATE RaisAcertoValor set inSindicalizado = 0"
                    glbSQL = glbSQL & " where inSindicalizado is null"
                    If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
                    End If
                End If
                '........................................................

                If Err.Number <> 0 Then GoTo PROXIMA

                DatabaseEmpresa.Close()
                If glbPlataforma <> ePlataforma.Sql Then
                    DatabaseEmpresaODBC.Close()
                End If
' Every skip lands here, so the loop always advances to the next company record.
PROXIMA:
                rsEMPRESAS.MoveNext()
            Loop
        End If
        rsEMPRESAS.Close()

        '... ARMAZENAR NOS OBJETOS CHAVE
        glbDataBaseEmpresa = ORGDataBaseEmpresa
        If glbPlataforma <> ePlataforma.Sql Then
            glbDatabaseEmpresaODBC = ORGDatabaseEmpresaODBC
        End If

        InstanciaProgressoDestroi()

    End Sub

End Module
