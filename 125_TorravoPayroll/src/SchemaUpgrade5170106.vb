' Upgrades a company database's schema and data to level 5170106 inside one outer transaction. The
' entry routine loads the reference date and runs a series of intermediate fixes, most of which
' open and commit their own transactions through the sup* helpers. It then runs the trigger update
' chosen by the company's state code and finally the organogram and functional-indicator changes.
' It commits only when that last step succeeds and both version records are stamped; a runtime
' error or any failed check ends in a rollback. Most steps first probe the catalogue with
' AuditaBaseDados_AuditaDB, so a rerun skips tables and columns that already exist, and all steps
' share globals such as glbSQL, glbSnapShot and the company connections.
Imports VBLibrary
Imports SULibrary

Module SchemaUpgrade5170106

    ''' <summary>
    ''' Holds the ODBC workspace that VI_AbreDatabaseEmpresa_5170106 creates each time it finds the
    ''' target company's database.
    ''' </summary>
    Private locWorkSpaceEmpresa As DAOWorkspace

    Public Sub AtualizaVersao5170106()

        ' glbDtRef is set before the error handler below is armed, so an error raised here does
        ' not reach the rollback label.
        glbDtRef = LeDataReferencia()

        On Error GoTo AtualizaVersao5170106_Error

        ' Outer transaction for the whole upgrade; the commit below is reached only when all three
        ' nested checks succeed.
        Call supBeginTrans()

        ' These two calls return no value, so their failures never stop the upgrade; only the
        ' organogram step and the two version stamps decide between commit and rollback.
        Call V5170106_AtualizacoesdaVersaoIntermediaria()
        Call Atualiza_TCE()
        ' The system version is stamped before the company version; a False from any of the three
        ' checks skips the Exit Sub and falls into the rollback label.
        If V5170106_ORGANOGRAMA_INDICADOR_FUNCIONAL() Then


            If supAtualizaVersao(5170106, 5170106) Then

                If AtualizaVersaoEmpresa(5170106, 5170106) Then
                    Call supCommitTrans()
                    ' Needed so the success path does not run on into the error label and roll
                    ' back work that was just committed.
                    Exit Sub
                End If

            End If

        End If

' Reached both by runtime errors and by falling through after any failed check above.
AtualizaVersao5170106_Error:
        Call supRollback()

    End Sub

    ''' <summary>
    ''' The order matters: the DIRFACERTO routine adds cdBeneficiario to DIRFVALOR2016 when missing,
    ''' and the DIRFVALOR2016 routine only acts when that column already exists, then makes it NOT
    ''' NULL and part of the key.
    ''' </summary>
    Private Sub V5170106_AtualizacoesdaVersaoIntermediaria()

        Call VI_AtualizaTCMG_TipoOrgao_5170106()

        Call VI_AtualizaPortalServidor_ModelosComprovanteRendimentosPadrao2017_5170106()

        Call VI_Atualiza_Tabela_DIRFACERTO_5170106()
        Call VI_Atualiza_Tabela_DIRFVALOR2016_5170106()
        Call VI_Atualiza_LocalDestino_Nulo_5170106()
        Call VI_Atualiza_Verba1004_VerbaDestino1004_VinculoZero_5170106()
        Call VI_Inclui_Verba1380_Audesp_5170106()
        Call VI_AjustaRAISACERTO2016_5170106()
        Call VI_subAjustaTipoAposentadoria_Nula_5170106()
        Call VI_CriaCampoParametrosPortal_5170106()

    End Sub

    ''' <summary>
    ''' Adds DS_SMTP_USUARIO to PORTAL_PARAMETROS when absent; this routine opens no transaction of
    ''' its own, so a failed ALTER rolls back whatever transaction is current.
    ''' </summary>
    Public Sub VI_CriaCampoParametrosPortal_5170106()
        If Not AuditaBaseDados_AuditaDB("GPG", "PORTAL_PARAMETROS", "DS_SMTP_USUARIO", " ", 0) Then
            glbSQL = "ALTER TABLE PORTAL_PARAMETROS " &
                     "ADD COLUMN DS_SMTP_USUARIO VARCHAR(100)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabase, TipoRecordset.Dinamico, glbPlataforma) Then
                supRollback()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Renumbers TP_ORGAO codes 10, 11 and 12 in TCMG_ORGAO inside its own transaction; when the
    ''' column is missing the transaction opens and commits with no work.
    ''' </summary>
    Public Sub VI_AtualizaTCMG_TipoOrgao_5170106()
        Call supBeginTrans()
        If AuditaBaseDados_AuditaDB("GP", "TCMG_ORGAO", "TP_ORGAO", " ", 0) Then


            For glbInd = 10 To 12

                glbSQL = "UPDATE TCMG_ORGAO SET "
                ' 10 maps to 50 and the others add 42: 11 becomes 53 and 12 becomes 54. Every new
                ' value is above 12, so a later pass of the loop never matches a row changed by an
                ' earlier one.
                glbSQL = glbSQL & "TP_ORGAO = " & If(glbInd = 10, 50, glbInd + 42)
                glbSQL = glbSQL & " WHERE TP_ORGAO = " & glbInd

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

            Next

        End If

        Call supCommitTrans()


    End Sub

    ''' <summary>
    ''' Rebuilds the DIRFACERTO primary key so that it includes a new cdBeneficiario column, then
    ''' adds the same column to DIRFVALOR2016 when that table exists without it.
    ''' </summary>
    Public Sub VI_Atualiza_Tabela_DIRFACERTO_5170106()

        Dim rs As DAORecordset

        Dim sSql As String

        Dim sConstraint As String
        Dim bPkDirfAcerto As Boolean

        ' Catalogue probe: if cdBeneficiario already belongs to a primary key on DIRFACERTO, the
        ' change was applied before and the method returns without opening a transaction.
        sSql = "SELECT table_name AS TABELA, column_name AS COLUNA"
        sSql = sSql & " From INFORMATION_SCHEMA.KEY_COLUMN_USAGE"
        sSql = sSql & " WHERE OBJECTPROPERTY(OBJECT_ID(constraint_name), 'IsPrimaryKey') = 1"
        sSql = sSql & " and table_name  = 'DIRFACERTO' and column_name = 'cdBeneficiario'"

        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then
            ' A failed probe also returns quietly, before any transaction is opened.
            Exit Sub
        End If

        If Not rs.EOF Then
            Exit Sub
        End If

        bPkDirfAcerto = True

        Call supBeginTrans()

        ' Key objects are dropped and rebuilt only when the column is absent; if the column exists
        ' but is not in a key, this block is skipped and only the DIRFVALOR2016 part runs.
        If Not AuditaBaseDados_AuditaDB("GP", "DIRFACERTO", "cdBeneficiario", " ", 0) Then

            ' Lists DIRFACERTO indexes whose names end in chVerbaTopico and labels each one:
            ' CONSTRAINT when a key or unique object of the same name exists, STATISTICS when the
            ' status bits match, otherwise INDEX. The UNION appends every foreign-key constraint
            ' on the table, also labelled CONSTRAINT.
            sSql = "SELECT"
            sSql = sSql & "   CASE"
            sSql = sSql & "     WHEN EXISTS (SELECT"
            sSql = sSql & "                    '*'"
            sSql = sSql & "                  FROM"
            sSql = sSql & "                     Sysobjects AS Sysobjects "
            sSql = sSql & "                  WHERE  Sysobjects.Name = Sysindexes.Name"
            sSql = sSql & "                     AND Sysobjects.Parent_obj =  Object_Id('DIRFACERTO')"
            sSql = sSql & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U', 'UX'))"
            sSql = sSql & "       THEN 'CONSTRAINT'"
            sSql = sSql & "     WHEN Sysindexes.Status & (64 | 8388608) > 0"
            sSql = sSql & "       THEN 'STATISTICS'"
            sSql = sSql & "     ELSE 'INDEX'"
            sSql = sSql & "   END             AS TYPE,"
            sSql = sSql & "   Sysindexes.Name AS Name"
            sSql = sSql & " FROM"
            sSql = sSql & "   Sysindexes AS Sysindexes,"
            sSql = sSql & "   Sysindexkeys AS Sysindexkeys"
            sSql = sSql & " WHERE  Sysindexes.Id = Object_Id('DIRFACERTO')"
            sSql = sSql & "    AND Sysindexes.Indid > 0"
            sSql = sSql & "    AND Sysindexes.Indid < 255"
            sSql = sSql & "    AND Sysindexes.Id = Sysindexkeys.Id"
            sSql = sSql & "    AND Sysindexes.Name like '%chVerbaTopico'"
            sSql = sSql & " GROUP  BY"
            sSql = sSql & "   Sysindexes.Id,"
            sSql = sSql & "   Sysindexes.Name,"
            sSql = sSql & "   Sysindexes.Status"
            sSql = sSql & " UNION"
            sSql = sSql & " SELECT"
            sSql = sSql & "   'CONSTRAINT',"
            sSql = sSql & "   Object_Name(Sysconstraints.Constid)"
            sSql = sSql & " FROM"
            sSql = sSql & "   Sysconstraints AS Sysconstraints,"
            sSql = sSql & "   Sysforeignkeys AS Sysforeignkeys"
            sSql = sSql & " WHERE  Sysconstraints.Id = Object_Id('DIRFACERTO')"
            sSql = sSql & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid"
            sSql = sSql & " GROUP  BY Sysconstraints.Constid "

            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then
                Call supRollback()
                Exit Sub
            End If

            If rs.EOF And Not bPkDirfAcerto Then
                Call supRollback()
                Exit Sub
            End If

            Do Until rs.EOF

                sConstraint = ""

                ' Constraints whose names start with PK_ are kept, and every other constraint,
                ' including foreign keys, is dropped. If a drop fails, the method aborts with a
                ' rollback. Example: a row CONSTRAINT/chVerbaTopico issues ALTER TABLE DIRFACERTO
                ' DROP CONSTRAINT CHVERBATOPICO.
                Select Case rs("Type").Value
                    Case "CONSTRAINT"
                        If Left(UCase(rs("Name").Value), 3) <> "PK_" Then
                            sConstraint = "ALTER TABLE DIRFACERTO DROP CONSTRAINT " & UCase(rs("Name").Value)
                            If sConstraint <> "" Then
                                If Not supCreateRecordset(sConstraint, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                                    Call rs.Close()
                                    Call supRollback()
                                    Exit Sub
                                End If
                            End If
                        End If
                    ' Both DROP INDEX and DROP STATISTICS are tried and neither result is checked,
                    ' so the form that does not fit the object can fail without stopping the loop.
                    Case "INDEX", "STATISTICS"
                        sConstraint = " DROP INDEX dbo.DIRFACERTO." & UCase(rs("Name").Value)
                        Call supCreateRecordset(sConstraint, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma)
                        sConstraint = " DROP STATISTICS dbo.DIRFACERTO." & UCase(rs("Name").Value)
                        Call supCreateRecordset(sConstraint, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma)
                End Select

                Call rs.MoveNext()

            Loop

            ' The column is added as nullable, filled with 0 and only then made NOT NULL; adding
            ' it as NOT NULL in one step would fail on a table that already has rows.
            glbSQL = "ALTER TABLE DIRFACERTO ADD COLUMN cdBeneficiario SMALLINT   "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            glbSQL = "UPDATE DIRFACERTO set cdBeneficiario = 0"
            glbSQL = glbSQL & " where cdBeneficiario is null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE DIRFACERTO ALTER COLUMN cdBeneficiario SMALLINT NOT NULL  "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            ' The new clustered key has seven columns with cdBeneficiario last, so the same year,
            ' contract, topic, subtopic and month can appear once per beneficiary code.
            glbSQL = "ALTER TABLE DIRFACERTO WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT chVerbaTopico PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(dtAnoBase, cdMatricula, sqContrato, cdTopico, cdSubTopico, cdMes, cdBeneficiario)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            ' Sent through supExecutaSQL on the company ODBC connection rather than through
            ' supCreateRecordset.
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                supRollback()
                Exit Sub
            End If

        End If

        ' The outer check is on the table and the inner one on the column, so companies without
        ' DIRFVALOR2016 are skipped and the column is added only once. It stays nullable here and
        ' is filled with 0 for the next routine.
        If AuditaBaseDados_AuditaDB("GP", "DIRFVALOR2016", " ", " ", 0) Then

            If Not AuditaBaseDados_AuditaDB("GP", "DIRFVALOR2016", "cdBeneficiario", " ", 0) Then

                glbSQL = "ALTER TABLE DIRFVALOR2016 ADD COLUMN cdBeneficiario SMALLINT"

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                glbSQL = "UPDATE DIRFVALOR2016 set cdBeneficiario = 0"
                glbSQL = glbSQL & " where cdBeneficiario is null"

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

            End If

        End If

        ' This commit covers both the DIRFACERTO rebuild and the DIRFVALOR2016 column.
        Call supCommitTrans()

    End Sub

    ''' <summary>
    ''' Recreates the DIRFVALOR2016 primary key as PK_DirfValor2016 with cdBeneficiario as its last
    ''' column. It acts only when the column exists and is not yet keyed; otherwise the transaction
    ''' opens and commits with no work.
    ''' </summary>
    Public Sub VI_Atualiza_Tabela_DIRFVALOR2016_5170106()

        Dim rs As DAORecordset

        Dim sSql As String

        Dim sConstraint As String

        sSql = "SELECT table_name AS TABELA, column_name AS COLUNA"
        sSql = sSql & " From INFORMATION_SCHEMA.KEY_COLUMN_USAGE"
        sSql = sSql & " WHERE OBJECTPROPERTY(OBJECT_ID(constraint_name), 'IsPrimaryKey') = 1"
        sSql = sSql & " and table_name  = 'DIRFVALOR2016' and column_name = 'cdBeneficiario'"

        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then
            Exit Sub
        End If

        ' The column is already part of the primary key, so there is nothing to do.
        If Not rs.EOF Then
            Exit Sub
        End If

        Call supBeginTrans()

        If AuditaBaseDados_AuditaDB("GP", "DIRFVALOR2016", "cdBeneficiario", " ", 0) Then

            sSql = "SELECT"
            sSql = sSql & "   CASE"
            sSql = sSql & "     WHEN EXISTS (SELECT"
            sSql = sSql & "                    '*'"
            sSql = sSql & "                  FROM"
            sSql = sSql & "                     Sysobjects AS Sysobjects "
            sSql = sSql & "                  WHERE  Sysobjects.Name = Sysindexes.Name"
            sSql = sSql & "                     AND Sysobjects.Parent_obj =  Object_Id('DIRFVALOR2016')"
            sSql = sSql & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U', 'UX'))"
            sSql = sSql & "       THEN 'CONSTRAINT'"
            sSql = sSql & "     WHEN Sysindexes.Status & (64 | 8388608) > 0"
            sSql = sSql & "       THEN 'STATISTICS'"
            sSql = sSql & "     ELSE 'INDEX'"
            sSql = sSql & "   END             AS TYPE,"
            sSql = sSql & "   Sysindexes.Name AS Name"
            sSql = sSql & " FROM"
            sSql = sSql & "   Sysindexes AS Sysindexes,"
            sSql = sSql & "   Sysindexkeys AS Sysindexkeys"
            sSql = sSql & " WHERE  Sysindexes.Id = Object_Id('DIRFVALOR2016')"
            sSql = sSql & "    AND Sysindexes.Indid > 0"
            sSql = sSql & "    AND Sysindexes.Indid < 255"
            sSql = sSql & "    AND Sysindexes.Id = Sysindexkeys.Id"
            ' Unlike the DIRFACERTO query, this one matches the index by its exact name; the UNION
            ' still returns every foreign key on the table.
            sSql = sSql & "    AND Sysindexes.Name = 'PK_DirfValor2016'"
            sSql = sSql & " GROUP  BY"
            sSql = sSql & "   Sysindexes.Id,"
            sSql = sSql & "   Sysindexes.Name,"
            sSql = sSql & "   Sysindexes.Status"
            sSql = sSql & " UNION"
            sSql = sSql & " SELECT"
            sSql = sSql & "   'CONSTRAINT',"
            sSql = sSql & "   Object_Name(Sysconstraints.Constid)"
            sSql = sSql & " FROM"
            sSql = sSql & "   Sysconstraints AS Sysconstraints,"
            sSql = sSql & "   Sysforeignkeys AS Sysforeignkeys"
            sSql = sSql & " WHERE  Sysconstraints.Id = Object_Id('DIRFVALOR2016')"
            sSql = sSql & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid"
            sSql = sSql & " GROUP  BY Sysconstraints.Constid "

            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then
                Call supRollback()
                Exit Sub
            End If

            ' With no key and no foreign-key rows found, the rebuild is abandoned and rolled back.
            If rs.EOF Then
                Call supRollback()
                Exit Sub
            End If

            Do Until rs.EOF

                sConstraint = ""

                Select Case rs("Type").Value
                    Case "CONSTRAINT"
                        ' This filter is the reverse of the DIRFACERTO one: only PK_ constraints
                        ' are dropped, so the foreign keys from the UNION stay. Example: the row
                        ' CONSTRAINT/PK_DirfValor2016 becomes DROP CONSTRAINT PK_DIRFVALOR2016.
                        If Left(UCase(rs("Name").Value), 3) = "PK_" Then
                            sConstraint = "ALTER TABLE DIRFVALOR2016 DROP CONSTRAINT " & UCase(rs("Name").Value)
                            If sConstraint <> "" Then
                                If Not supCreateRecordset(sConstraint, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                                    rs.Close()
                                    Call supRollback()
                                    Exit Sub
                                End If
                            End If
                        End If
                    Case "INDEX", "STATISTICS"
                        sConstraint = " DROP INDEX dbo.DIRFVALOR2016." & UCase(rs("Name").Value)
                        Call supCreateRecordset(sConstraint, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma)
                        sConstraint = " DROP STATISTICS dbo.DIRFVALOR2016." & UCase(rs("Name").Value)
                        Call supCreateRecordset(sConstraint, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma)
                End Select

                Call rs.MoveNext()

            Loop

            ' The old key is gone by now. The column can become NOT NULL only because the earlier
            ' routine filled its nulls with 0 when it added the column.
            glbSQL = "ALTER TABLE DIRFVALOR2016 ALTER COLUMN cdBeneficiario SMALLINT NOT NULL  "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE DIRFVALOR2016 WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DirfValor2016 PRIMARY KEY CLUSTERED"
            ' The new key has seven columns, with cdBeneficiario appended to the earlier six.
            glbSQL = glbSQL & "(cdMatricula, sqContrato, CdPessoa, cdTopico, cdSubTopico, cdVerba, cdBeneficiario)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                supRollback()
                Exit Sub
            End If

        End If

        Call supCommitTrans()

    End Sub

    ''' <summary>
    ''' Sets null cdlocaldestino values in Local to 0 in a transaction of its own; a rerun changes
    ''' nothing, because only null rows match.
    ''' </summary>
    Public Sub VI_Atualiza_LocalDestino_Nulo_5170106()

        Call supBeginTrans()

        glbSQL = "UPDATE Local SET cdlocaldestino = 0 WHERE cdlocaldestino IS NULL"

        If Not supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC) Then
            supRollback()
            Exit Sub
        End If

        Call supCommitTrans()

    End Sub

    ''' <summary>
    ''' Visits every company listed in RolEmpresas. In each company database that has
    ''' TCSPVerbasAudesp, it replaces verba 1004 with the destination verba that
    ''' vinculoempregaticioverba maps from 1004 under link code 0.
    ''' </summary>
    Public Sub VI_Atualiza_Verba1004_VerbaDestino1004_VinculoZero_5170106()

        Dim Rs As DAORecordset

        ' The company list is read from the main database (glbDatabase), not from the company
        ' connection.
        If Not supCreateRecordset("Select cdEmpresa FROM RolEmpresas", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, Rs) Then Exit Sub

        Call supBeginTrans()

        ' One transaction spans all companies. A failed UPDATE rolls back and exits at once,
        ' before the current company's database is reopened below.
        Do Until Rs.EOF

            ' Moves the shared company connection to the listed company; the return value is not
            ' checked.
            Call VI_AbreDatabaseEmpresa_5170106(CShort(Rs("CdEmpresa").Value))

            If AuditaBaseDados_AuditaDB("GP", "TCSPVerbasAudesp", "", " ", 0) Then
                glbSQL = "UPDATE TCSPVerbasAudesp "
                ' When no mapping row exists, the subquery yields NULL and the matched rows get a
                ' null cdVerba. When more than one mapping row exists, the subquery raises an
                ' error and the UPDATE fails.
                glbSQL = glbSQL & " SET cdVerba = (Select cdverbadestino from vinculoempregaticioverba "
                glbSQL = glbSQL & "                Where cdverbaOrigem = 1004 AND cdVinculoEmpregaticio = 0)"
                glbSQL = glbSQL & " WHERE cdVerba = 1004"
                If Not supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC) Then
                    supRollback()
                    Exit Sub
                End If
            End If

            Rs.MoveNext()

        Loop

        Call supCommitTrans()

        ' Points the shared connection back at the working company, because the loop left it on
        ' the last company listed.
        Call VI_AbreDatabaseEmpresa_5170106(glbCdEmpresa)

    End Sub

    ''' <summary>
    ''' Switches glbDatabaseEmpresaODBC to another company's database. It resolves the name through
    ''' TraduzBancoDadosINI, checks that the name exists in master.dbo.sysdatabases and only then
    ''' opens the ODBC connection. It returns True only when that connection opens.
    ''' </summary>
    Public Function VI_AbreDatabaseEmpresa_5170106(cdEmpresaOutra As Short) As Boolean

        Err.Number = 0

        VI_AbreDatabaseEmpresa_5170106 = False

        ' From here on errors do not raise; execution simply continues with the next statement.
        On Error Resume Next

        glbItemSelect = TraduzBancoDadosINI(cdEmpresaOutra, "")

        ' Names are compared in upper case, with single quotes doubled so the name stays inside
        ' the SQL literal; for example AB'C becomes 'AB''C'.
        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"

        ' No recordset argument is passed, so the result is read from glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
            Exit Function
        End If

        ' Database not found: the snapshot and the current company database are closed and the
        ' function returns False.
        If glbSnapShot.EOF Then

            Call glbSnapShot.Close()
            Call glbDataBaseEmpresa.Close()

        Else

            Call glbSnapShot.Close()

            locWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

            If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", glbDatabaseEmpresaODBC) Then Exit Function

            ' A zero QueryTimeout lets long upgrade statements run with no time limit.
            glbDatabaseEmpresaODBC.QueryTimeout = 0

            VI_AbreDatabaseEmpresa_5170106 = True

        End If

    End Function

    ''' <summary>
    ''' Inserts the row (6, 1380, '+', 'M') into TCSPVerbasAudesp for every listed company whose
    ''' database has the table but has no row with TPVERBA 6 and CDVERBA 1380.
    ''' </summary>
    Public Sub VI_Inclui_Verba1380_Audesp_5170106()

        Dim Rs As DAORecordset
        Dim rsTmp As DAORecordset

        ' Checks the current company's database first; when that database lacks the table, no
        ' company is visited.
        If Not AuditaBaseDados_AuditaDB("GP", "TCSPVerbasAudesp", "", " ", 0) Then Exit Sub

        Try

            If Not supCreateRecordset("Select cdEmpresa FROM RolEmpresas", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, Rs) Then Exit Sub

            Do Until Rs.EOF

                Call VI_AbreDatabaseEmpresa_5170106(CShort(Rs("CdEmpresa").Value))

                If AuditaBaseDados_AuditaDB("GP", "TCSPVerbasAudesp", "", " ", 0) Then

                    glbSQL = " SELECT TOP 1 *  FROM TCSPVerbasAudesp "
                    glbSQL = glbSQL & " WHERE TPVERBA = 6 AND CDVERBA = 1380"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rsTmp) Then Exit Sub

                    If rsTmp.EOF Then

                        ' Each insert runs in its own transaction and its result is not checked.
                        ' The INSERT has no column list, so it relies on the table's column order.
                        Call supBeginTrans()

                        glbSQL = "INSERT INTO TCSPVerbasAudesp "
                        glbSQL = glbSQL & " VALUES (6,1380, '+' , 'M')"

                        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

                        Call supCommitTrans()

                    End If

                    rsTmp.Close()

                End If

                Rs.MoveNext()

            Loop

            Call VI_AbreDatabaseEmpresa_5170106(glbCdEmpresa)

        Catch ex As Exception
            Call supRollback()
            Call VI_AbreDatabaseEmpresa_5170106(glbCdEmpresa)
        End Try

    End Sub

    ''' <summary>
    ''' Sets to -1 the 2016 monthly values in RaisAcertoValor that equal the matching RAISVALOR2016
    ''' value. A first pass scans months 1 to 12 and stops at the first month with a match. Only
    ''' then does a second pass run one UPDATE per month. Example: for month 3 the condition is
    ''' RA.VlRemuneracaoMes3 = rv.VlRemuneracaoMes3.
    ''' </summary>
    Private Sub VI_AjustaRAISACERTO2016_5170106()

        Dim Rs As DAORecordset
        Dim sCampo As Short
        Dim bUpdate As Boolean

        bUpdate = False

        For sCampo = 1 To 12

            glbSQL = "Select TOP 1 RA.*"
            glbSQL = glbSQL & " From RaisAcertoValor RA"
            ' Rows are paired on matricula, contract and person; the month column name is built by
            ' appending the loop number.
            glbSQL = glbSQL & "    Inner Join RAISVALOR2016 RV"
            glbSQL = glbSQL & "    On (RA.cdMatricula = RV.cdMatricula"
            glbSQL = glbSQL & "       and RA.sqContrato = RV.sqContrato"
            glbSQL = glbSQL & "       and RA.cdPessoa = RV.cdPessoa )"
            glbSQL = glbSQL & "       Where RA.VlRemuneracaoMes" & sCampo & " = rv.VlRemuneracaoMes" & sCampo
            glbSQL = glbSQL & "       AND RA.dtanobase = 2016"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, Rs) Then Exit Sub

            If Not Rs.EOF Then
                bUpdate = True
                Exit For
            End If

        Next

        If bUpdate Then

            For sCampo = 1 To 12

                glbSQL = "Update RA"
                glbSQL = glbSQL & " Set RA.VlRemuneracaoMes" & sCampo & " = -1"
                glbSQL = glbSQL & " From RaisAcertoValor RA"
                glbSQL = glbSQL & "    Inner Join RAISVALOR2016 RV"
                glbSQL = glbSQL & "    On (RA.cdMatricula = RV.cdMatricula"
                glbSQL = glbSQL & "       and RA.sqContrato = RV.sqContrato"
                glbSQL = glbSQL & "       and RA.cdPessoa = RV.cdPessoa )"
                glbSQL = glbSQL & "       Where RA.VlRemuneracaoMes" & sCampo & " = rv.VlRemuneracaoMes" & sCampo
                ' Equal values are overwritten only when the 2016 value is positive. A pair that
                ' is 150 on both sides becomes -1 in RaisAcertoValor, while a pair of zeros is
                ' left alone.
                glbSQL = glbSQL & "       AND  RV.VlRemuneracaoMes" & sCampo & " > 0"
                glbSQL = glbSQL & "       AND RA.dtanobase = 2016"

                ' This routine opens no transaction. A failed month stops the remaining months but
                ' does not undo the months already changed.
                If Not supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC) Then Exit Sub

            Next


        End If


    End Sub

    ''' <summary>
    ''' Sets null CDTIPOAPOSENTADORIA values in FUNCIONARIO to 0. The UPDATE result is not checked,
    ''' so the commit runs either way.
    ''' </summary>
    Private Sub VI_subAjustaTipoAposentadoria_Nula_5170106()

        Call supBeginTrans()

        glbSQL = "UPDATE FUNCIONARIO SET CDTIPOAPOSENTADORIA = 0 "
        glbSQL = glbSQL & " WHERE CDTIPOAPOSENTADORIA IS NULL "
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        Call supCommitTrans()

    End Sub

    ''' <summary>
    ''' Makes sure a 2016 model named CRMODELOPADRAO_V3 exists in COMPROVANTERENDIMENTOS_MODELOS.
    ''' When it is missing, the routine inserts the row, reads back the newest row, extracts
    ''' resource CR2016_V3 to a file and stores that file's bytes in
    ''' MD_MODELO_COMPROVANTERENDIMENTOS.
    ''' </summary>
    Private Sub VI_AtualizaPortalServidor_ModelosComprovanteRendimentosPadrao2017_5170106()

        Dim Rs As DAORecordset
        Dim sFile As String

        sFile = ""

        On Error GoTo VI_AtualizaPortalServidor_ModelosComprovanteRendimentosPadrao2017_5170106_Error

        glbSQL = "SELECT TOP 1 DS_MODELO_COMPROVANTERENDIMENTOS FROM COMPROVANTERENDIMENTOS_MODELOS "
        glbSQL = glbSQL & " Where NR_ANO_COMPROVANTERENDIMENTOS = 2016 And DS_MODELO_COMPROVANTERENDIMENTOS = 'CRMODELOPADRAO_V3'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizavel, glbPlataforma, Rs) Then
            Exit Sub
        End If

        ' When the model already exists, nothing else is done.
        If Rs.EOF Then

            glbSQL = "INSERT INTO COMPROVANTERENDIMENTOS_MODELOS (" &
                     "NR_ANO_COMPROVANTERENDIMENTOS, DS_MODELO_COMPROVANTERENDIMENTOS) VALUES " &
                     "(2016, 'CRMODELOPADRAO_V3')"

            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then

                GoTo VI_AtualizaPortalServidor_ModelosComprovanteRendimentosPadrao2017_5170106_Error

            End If

            ' The temp-directory value is replaced below by the model name read back, and that
            ' name is what ExtrairArquivoRes, Dir6 and Kill receive.
            sFile = DiretorioTemp()

            ' Reads the row with the highest ID, which should be the row just inserted. The year
            ' filter returns no row if the highest ID belongs to another year.
            glbSQL = "SELECT DS_MODELO_COMPROVANTERENDIMENTOS, MD_MODELO_COMPROVANTERENDIMENTOS" &
                     " FROM COMPROVANTERENDIMENTOS_MODELOS" &
                     " WHERE (ID = (SELECT MAX(PCR2.ID) FROM COMPROVANTERENDIMENTOS_MODELOS PCR2)) AND NR_ANO_COMPROVANTERENDIMENTOS = 2016"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizavel, glbPlataforma, Rs) Then
                Exit Sub
            End If

            If Not Rs.EOF Then

                sFile = CStr(Rs![DS_MODELO_COMPROVANTERENDIMENTOS].Value)

                If ExtrairArquivoRes(sFile, "CR2016_V3") Then

                    ' If no file was produced, the routine exits and the new row keeps an empty
                    ' model column.
                    If Dir6(sFile, FileAttribute.Normal) = "" Then
                        Exit Sub
                    End If

                    ' Edit and Update wrap the blob write, so the file bytes are saved to the
                    ' current row.
                    Call Rs.Edit()

                    Call supGravaArquivoBanco(sFile, Rs("MD_MODELO_COMPROVANTERENDIMENTOS"))

                    Call Rs.Update(1, False)

                    ' A failure while deleting the temporary file is ignored.
                    On Error Resume Next
                    Call Kill(sFile)

                End If

            End If

            Call Rs.Close()

        End If

        Exit Sub

' The error path only clears the recordset reference; no rollback happens here.
VI_AtualizaPortalServidor_ModelosComprovanteRendimentosPadrao2017_5170106_Error:
        Rs = Nothing

    End Sub

    ''' <summary>
    ''' Returns True only when the organogram columns and the user-indicator table are both in
    ''' place; this result decides whether AtualizaVersao5170106 commits.
    ''' </summary>
    Private Function V5170106_ORGANOGRAMA_INDICADOR_FUNCIONAL() As Boolean

        V5170106_ORGANOGRAMA_INDICADOR_FUNCIONAL = False

        If Not V5170106_Atualiza_Organograma() Then Exit Function

        If Not V5170106_Cria_UsuarioIndicadorFuncional() Then Exit Function

        V5170106_ORGANOGRAMA_INDICADOR_FUNCIONAL = True

    End Function

    ''' <summary>
    ''' Creates USUARIO_INDICADOR_FUNCIONAL with an identity key and a unique index on user,
    ''' indicator and sequence, so the same triple cannot appear twice. A table that already exists
    ''' counts as success.
    ''' </summary>
    Private Function V5170106_Cria_UsuarioIndicadorFuncional() As Boolean

        V5170106_Cria_UsuarioIndicadorFuncional = False

        If Not AuditaBaseDados_AuditaDB("GP", "USUARIO_INDICADOR_FUNCIONAL", "", "", 0) Then

            glbSQL = "CREATE TABLE USUARIO_INDICADOR_FUNCIONAL ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " CD_USUARIO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CD_INDICADOR SMALLINT NOT NULL,"
            glbSQL = glbSQL & " NR_SEQUENCIA SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_USUARIO_INDICADOR_FUNCIONAL PRIMARY KEY (ID))"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                ' The failure is logged through subTrataErro and the function returns False, which
                ' makes the whole upgrade roll back.
                Call subTrataErro()
                Exit Function
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_USUARIO_INDICADOR_FUNCIONAL ON USUARIO_INDICADOR_FUNCIONAL (CD_USUARIO, CD_INDICADOR, NR_SEQUENCIA)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                Call subTrataErro()
                Exit Function
            End If

        End If

        V5170106_Cria_UsuarioIndicadorFuncional = True

    End Function

    ''' <summary>
    ''' Adds cdIndicadorFuncional to ORGANOGRAMA and sqIndicadorFuncional to LOTACAO, each only if
    ''' it is missing. Every existing row is set to 0 right after the column is added.
    ''' </summary>
    Private Function V5170106_Atualiza_Organograma() As Boolean

        V5170106_Atualiza_Organograma = False

        If Not AuditaBaseDados_AuditaDB("GP", "Organograma", "cdIndicadorFuncional", "", 0) Then

            glbSQL = "ALTER TABLE ORGANOGRAMA ADD cdIndicadorFuncional SMALLINT"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If

            ' There is no WHERE clause because the column was just added and holds only nulls.
            glbSQL = "UPDATE ORGANOGRAMA SET cdIndicadorFuncional = 0"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If

        End If

        If Not AuditaBaseDados_AuditaDB("GP", "Lotacao", "sqIndicadorFuncional", "", 0) Then

            glbSQL = "ALTER TABLE LOTACAO ADD sqIndicadorFuncional SMALLINT"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If

            glbSQL = "UPDATE LOTACAO SET sqIndicadorFuncional = 0"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If

        End If

        V5170106_Atualiza_Organograma = True

    End Function

    ''' <summary>
    ''' Picks the trigger-update class from the company's state code. SP, ES, PE, PR, SC and RS each
    ''' get their own class; any other code, or an unset one when the lookup fails, gets
    ''' clsTriggerTCE_DBClass. Every class is called through the clsTriggerTCE_DB type and its
    ''' AtualizaVersao.
    ''' </summary>
    Private Sub Atualiza_TCE()

        Dim sSiglaUF As String
        Dim oClassTCE As clsTriggerTCE_DB

        sSiglaUF = RetornaSiglaUFEmpresa()

        If sSiglaUF = "SP" Then
            oClassTCE = New clsTriggerTCESP_Versao
        ElseIf sSiglaUF = "ES" Then
            oClassTCE = New clsTriggerTCEES_Versao
        ElseIf sSiglaUF = "PE" Then
            oClassTCE = New clsTriggerTCEPE_Versao
        ElseIf sSiglaUF = "PR" Then
            oClassTCE = New clsTriggerTCEPR_Versao
        ElseIf sSiglaUF = "SC" Then
            oClassTCE = New clsTriggerFENRETEC_Versao
        ElseIf sSiglaUF = "RS" Then
            oClassTCE = New clsTriggerTCERS_Versao
        Else
            oClassTCE = New clsTriggerTCE_DBClass
        End If

        Call oClassTCE.AtualizaVersao()

        oClassTCE = Nothing

    End Sub

    ''' <summary>
    ''' Gets the company's state abbreviation. It reads cdPais and cdUF from the Empresa row joined
    ''' to its Filial, then looks them up in UnidadeFederacao on the main database. The result is
    ''' left unassigned, which is Nothing, whenever a query fails or finds no row.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String

        Dim rsFil As DAORecordset

        ' Only the first Empresa/Filial row that is returned is used.
        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura,
                              glbPlataforma, rsFil) Then
            Exit Function
        End If

        If rsFil.EOF Then
            Call rsFil.Close()
            Exit Function
        End If

        glbSQL = "SELECT * FROM UnidadeFederacao"

        ' The codes are concatenated without quotes, so numeric values are expected.
        glbSQL = glbSQL & (" WHERE cdPais = " & rsFil("cdPais").Value)

        glbSQL = glbSQL & (" AND   cdUF =" & rsFil("cdUF").Value)

        ' The lookup runs on glbDatabase and its result is read from glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            RetornaSiglaUFEmpresa = CStr(glbSnapShot("sgUF").Value)
        End If

        Call glbSnapShot.Close()

        rsFil.Close()

    End Function

    ''' <summary>
    ''' Appends the SQL in glbSQL and the current Err number and message to locFile. It raises
    ''' nothing, so each caller returns False itself.
    ''' </summary>
    Private Sub subTrataErro()

        FilePrintLine6(locFile, glbSQL)
        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

    End Sub

End Module
