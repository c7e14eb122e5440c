' Brings the DIRF schema up to date: it creates the DirfTopicoRRAProcesso table with a
' seven-column clustered primary key, adds cdTipoRegistro and cdOperadora to DirfTopico, and in
' some paths adds cdBeneficiario to DIRFACERTO. Each change runs only when AuditaBaseDados reports
' the object missing, so running it again skips what already exists. The two AtualizaDirfTopico
' routines apply the changes to the current company database first, then to each grouped-company
' database listed in EmpresaAgrupadaDirf. While doing so they point glbDatabaseEmpresaODBC at each
' opened database in turn, and restore the saved globals at RestauraBase. DIRF_Tabelas applies the
' changes to the current database only, inside a transaction.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmAtualizaRotinas
Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Applies the DIRF changes to the current company, then repeats the DirfTopico part for each
    ''' grouped company found for the base year; DIRFACERTO is not touched here.
    ''' </summary>
    Private Sub AtualizaDirfTopico2015()

        ' Snapshot of the EmpresaAgrupadaDirf rows; each row names one grouped company whose
        ' database is updated in the loop.
        Dim rsTmp As DAORecordset
        ' Connection opened for the grouped company being processed; it replaces
        ' glbDatabaseEmpresaODBC during that pass.
        Dim dbBDSE As DAODatabase

        ' Copies of the company globals taken before the loop overwrites them, so RestauraBase can
        ' put them back.
        Dim dbBaseDadosEmpresaAux As DAODatabase
        Dim dbBaseDadosEmpresaODBCAux As DAODatabase

        ' 156464 - Recadastramento
        ' Atualiza Dirf com nova estrutura e tabela implantada para Recadastramento 2016

        dbBaseDadosEmpresaAux = glbDataBaseEmpresa
        dbBaseDadosEmpresaODBCAux = glbDatabaseEmpresaODBC

        'Alterações feitas nas tabelas da DirfTopico
        If Not AuditaBaseDados("GP", "DirfTopicoRRAProcesso", " ", " ", 0) Then
            ' The table must exist before the primary key is added below, so these two statements
            ' run in this order.
            glbSQL = "CREATE TABLE DirfTopicoRRAProcesso ("
            glbSQL = glbSQL & " dtAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdMatricula INT NOT NULL,"
            glbSQL = glbSQL & " sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdTopico SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdSubTopico SMALLINT NOT NULL,"
            glbSQL = glbSQL & " dsProcesso VARCHAR(20) NOT NULL ,"
            glbSQL = glbSQL & " nrMeses SMALLINT NOT NULL,"
            glbSQL = glbSQL & " vlPago FLOAT,"
            glbSQL = glbSQL & " dtPagamento DATETIME"
            glbSQL = glbSQL & ")"

            ' The result is not checked, so a failed CREATE does not stop the later steps.
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)

            ' WITH NOCHECK skips checking rows already in the table; the key makes any two rows
            ' equal on all seven columns (year, employee, contract, topic, subtopic, process and
            ' months) a duplicate.
            glbSQL = "ALTER TABLE  DirfTopicoRRAProcesso WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DirfTopicoRRAProcesso PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(dtAnoBase,cdMatricula,sqContrato,cdTopico,cdSubTopico,dsProcesso,nrMeses)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
        End If

        ' Checks each column separately, so a database that has only one of the two columns still
        ' gets the other.
        If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro", " ", 0) Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora", " ", 0) Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
        End If

        ' The base year comes from mskAnoCopia; an empty or non-numeric entry gives Val = 0, which
        ' falls back to 2015, while "2016" queries year 2016. Only rows with inEmpresaAGrupadora =
        ' 0 are read, in company-code order.
        glbSQL = "Select Distinct * from EmpresaAgrupadaDirf where dtAnoBase = " & If(Val(mskAnoCopia.Text) = 0, 2015, Val(mskAnoCopia.Text)) & " AND inEmpresaAGrupadora = 0 order by cdEmpresaAgrupada  "

        ' If the query fails there are no companies to visit, so control jumps straight to
        ' restoring the globals.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaSnapshot, glbPlataforma, rsTmp) Then
            GoTo RestauraBase
        End If
        Do While Not rsTmp.EOF
            ' A zero or non-numeric company code ends the whole loop, so any rows after it are not
            ' processed.
            If Val(rsTmp("cdempresaAgrupada").Value) = 0 Then
                Exit Do
            End If

            ' The translated name is used twice: to find the database on the server and to build
            ' its connection string.
            glbItemSelect = TraduzBancoDadosINI(CShort(rsTmp("cdempresaAgrupada").Value), "")

            ' Single quotes are doubled before the name is embedded, so a name such as O'X becomes
            ' 'O''X' in the SQL.
            glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"

            ' The lookup runs on the server connection (glbDatabase), not on the company one; on
            ' failure the method returns at once without passing through RestauraBase.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TabelaSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            ' A name with no matching database ends the loop for all remaining companies, not just
            ' this one.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Do
            Else
                glbSnapShot.Close()
                VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                ' Opens the grouped company's database through ODBC; if the open fails the method
                ' returns directly, without passing through RestauraBase.
                If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", dbBDSE) = False Then
                    Exit Sub
                End If

                'Aumentando o tempo para execução das inclusões no banco
                dbBDSE.QueryTimeout = 0

                'Variáveis com carga.
                glbDatabaseEmpresaODBC = dbBDSE

                'Alterações feitas nas tabelas da DirfTopico
                If Not AuditaBaseDados("GP", "DirfTopicoRRAProcesso", " ", " ", 0) Then
                    ' Same DDL as for the main company. Only the ODBC global was swapped, so
                    ' glbDataBaseEmpresa still holds the original database while
                    ' glbDatabaseEmpresaODBC holds the grouped one.
                    glbSQL = "CREATE TABLE DirfTopicoRRAProcesso ("
                    glbSQL = glbSQL & " dtAnoBase SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " cdMatricula INT NOT NULL,"
                    glbSQL = glbSQL & " sqContrato SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " cdTopico SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " cdSubTopico SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " dsProcesso VARCHAR(20) NOT NULL ,"
                    glbSQL = glbSQL & " nrMeses SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " vlPago FLOAT,"
                    glbSQL = glbSQL & " dtPagamento DATETIME"
                    glbSQL = glbSQL & ")"

                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)

                    glbSQL = "ALTER TABLE  DirfTopicoRRAProcesso WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_DirfTopicoRRAProcesso PRIMARY KEY CLUSTERED "
                    glbSQL = glbSQL & "(dtAnoBase,cdMatricula,sqContrato,cdTopico,cdSubTopico,dsProcesso,nrMeses)"
                    glbSQL = glbSQL & " ON [PRIMARY]"

                    supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
                End If

                If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro", " ", 0) Then
                    glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
                End If

                If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora", " ", 0) Then
                    glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
                End If

            End If

            ' Advances only after a company is handled; both Exit Do paths leave the loop before
            ' reaching this line.
            rsTmp.MoveNext()
        Loop

' Reached both after the loop and when the company query fails, so the original connections are
' put back on those paths.
RestauraBase:
        glbDataBaseEmpresa = dbBaseDadosEmpresaAux
        glbDatabaseEmpresaODBC = dbBaseDadosEmpresaODBCAux
    End Sub

    ''' <summary>
    ''' Applies the same DirfTopico and DIRFACERTO changes to the current company database only,
    ''' between supBeginTrans and either supCommitTrans or supRollback.
    ''' </summary>
    Private Function DIRF_Tabelas()

        ' Opens the transaction that ExitSub rolls back when a checked step fails.
        supBeginTrans()

        If Not AuditaBaseDados("GP", "DirfTopicoRRAProcesso", " ", " ", 0) Then
            glbSQL = "CREATE TABLE DirfTopicoRRAProcesso ("
            glbSQL = glbSQL & " dtAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdMatricula INT NOT NULL,"
            glbSQL = glbSQL & " sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdTopico SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdSubTopico SMALLINT NOT NULL,"
            glbSQL = glbSQL & " dsProcesso VARCHAR(20) NOT NULL ,"
            glbSQL = glbSQL & " nrMeses SMALLINT NOT NULL,"
            glbSQL = glbSQL & " vlPago FLOAT,"
            glbSQL = glbSQL & " dtPagamento DATETIME"
            glbSQL = glbSQL & ")"

            ' Unlike the loop routines, a failed CREATE here aborts and rolls back instead of
            ' going on to the key.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma) Then
                GoTo ExitSub
            End If

            glbSQL = "ALTER TABLE  DirfTopicoRRAProcesso WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DirfTopicoRRAProcesso PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(dtAnoBase,cdMatricula,sqContrato,cdTopico,cdSubTopico,dsProcesso,nrMeses)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            ' The key is only attempted after the table was created in this same pass.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma) Then
                GoTo ExitSub
            End If
        End If

        If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro", " ", 0) Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma) Then
                GoTo ExitSub
            End If
        End If

        If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora", " ", 0) Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma) Then
                GoTo ExitSub
            End If
        End If

        ' 156464 - Recadastramento
        ' Inclui novo campo na tabela de pagamento de DIRF

        If Not AuditaBaseDados("GP", "DIRFACERTO", "cdBeneficiario", " ", 0) Then
            ' These two statements are not checked, so a failure here still reaches the commit.
            glbSQL = "ALTER TABLE DIRFACERTO ADD COLUMN cdBeneficiario SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
            ' Fills the new column for rows that existed before it was added, so existing acerto
            ' rows read 0 instead of null.
            glbSQL = "UPDATE DIRFACERTO set cdBeneficiario = 0"
            glbSQL = glbSQL & " where cdBeneficiario is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
        End If

        ' Exit Function keeps the success path from falling into the rollback below.
        supCommitTrans()
        Exit Function

' Every checked failure lands here after the transaction has begun, so the DDL already run in this
' pass is rolled back.
ExitSub:
        supRollback()
    End Function

    ''' <summary>
    ''' Same flow as the 2015 routine, plus the DIRFACERTO column on the current company; the
    ''' grouped-company loop still adds only the DirfTopico changes.
    ''' </summary>
    Private Sub AtualizaDirfTopico2016()

        Dim rsTmp As DAORecordset
        Dim dbBDSE As DAODatabase

        Dim dbBaseDadosEmpresaAux As DAODatabase
        Dim dbBaseDadosEmpresaODBCAux As DAODatabase

        ' 156464 - Recadastramento
        ' Atualiza Dirf com nova estrutura e tabela implantada para Recadastramento 2016

        dbBaseDadosEmpresaAux = glbDataBaseEmpresa
        dbBaseDadosEmpresaODBCAux = glbDatabaseEmpresaODBC

        'Alterações feitas nas tabelas da DirfTopico
        If Not AuditaBaseDados("GP", "DirfTopicoRRAProcesso", " ", " ", 0) Then
            glbSQL = "CREATE TABLE DirfTopicoRRAProcesso ("
            glbSQL = glbSQL & " dtAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdMatricula INT NOT NULL,"
            glbSQL = glbSQL & " sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdTopico SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdSubTopico SMALLINT NOT NULL,"
            glbSQL = glbSQL & " dsProcesso VARCHAR(20) NOT NULL ,"
            glbSQL = glbSQL & " nrMeses SMALLINT NOT NULL,"
            glbSQL = glbSQL & " vlPago FLOAT,"
            glbSQL = glbSQL & " dtPagamento DATETIME"
            glbSQL = glbSQL & ")"

            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)

            glbSQL = "ALTER TABLE  DirfTopicoRRAProcesso WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DirfTopicoRRAProcesso PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(dtAnoBase,cdMatricula,sqContrato,cdTopico,cdSubTopico,dsProcesso,nrMeses)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro", " ", 0) Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora", " ", 0) Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
        End If

        ' 156464 - Recadastramento
        ' Inclui novo campo na tabela de pagamento de DIRF

        If Not AuditaBaseDados("GP", "DIRFACERTO", "cdBeneficiario", " ", 0) Then
            ' The column is added and then back-filled with 0 where null, in the same way as in
            ' DIRF_Tabelas; neither result is checked.
            glbSQL = "ALTER TABLE DIRFACERTO ADD COLUMN cdBeneficiario SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
            glbSQL = "UPDATE DIRFACERTO set cdBeneficiario = 0"
            glbSQL = glbSQL & " where cdBeneficiario is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
        End If

        ' The year still falls back to 2015 when mskAnoCopia is empty or zero, so this routine
        ' visits the same companies as the 2015 one for the same input.
        glbSQL = "Select Distinct * from EmpresaAgrupadaDirf where dtAnoBase = " & If(Val(mskAnoCopia.Text) = 0, 2015, Val(mskAnoCopia.Text)) & " AND inEmpresaAGrupadora = 0 order by cdEmpresaAgrupada  "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaSnapshot, glbPlataforma, rsTmp) Then
            GoTo RestauraBase
        End If
        ' The loop ends on the first zero company code or the first missing database, as in the
        ' 2015 routine.
        Do While Not rsTmp.EOF
            If Val(rsTmp("cdempresaAgrupada").Value) = 0 Then
                Exit Do
            End If

            glbItemSelect = TraduzBancoDadosINI(CShort(rsTmp("cdempresaAgrupada").Value), "")

            glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"

            ' A failed lookup returns directly, so execution never reaches RestauraBase on that
            ' path.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TabelaSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Do
            Else
                glbSnapShot.Close()
                VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", dbBDSE) = False Then
                    Exit Sub
                End If

                'Aumentando o tempo para execução das inclusões no banco
                dbBDSE.QueryTimeout = 0

                'Variáveis com carga.
                glbDatabaseEmpresaODBC = dbBDSE

                'Alterações feitas nas tabelas da DirfTopico
                If Not AuditaBaseDados("GP", "DirfTopicoRRAProcesso", " ", " ", 0) Then
                    ' The DirfTopico DDL is repeated for each grouped company; cdBeneficiario is
                    ' not added in this loop.
                    glbSQL = "CREATE TABLE DirfTopicoRRAProcesso ("
                    glbSQL = glbSQL & " dtAnoBase SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " cdMatricula INT NOT NULL,"
                    glbSQL = glbSQL & " sqContrato SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " cdTopico SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " cdSubTopico SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " dsProcesso VARCHAR(20) NOT NULL ,"
                    glbSQL = glbSQL & " nrMeses SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " vlPago FLOAT,"
                    glbSQL = glbSQL & " dtPagamento DATETIME"
                    glbSQL = glbSQL & ")"

                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)

                    glbSQL = "ALTER TABLE  DirfTopicoRRAProcesso WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_DirfTopicoRRAProcesso PRIMARY KEY CLUSTERED "
                    glbSQL = glbSQL & "(dtAnoBase,cdMatricula,sqContrato,cdTopico,cdSubTopico,dsProcesso,nrMeses)"
                    glbSQL = glbSQL & " ON [PRIMARY]"

                    supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
                End If

                If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro", " ", 0) Then
                    glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
                End If

                If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora", " ", 0) Then
                    glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TabelaTipo, glbPlataforma)
                End If

            End If

            rsTmp.MoveNext()
        Loop

' Restores the connections saved at entry, so code run after this routine sees the original
' company database again.
RestauraBase:
        glbDataBaseEmpresa = dbBaseDadosEmpresaAux
        glbDatabaseEmpresaODBC = dbBaseDadosEmpresaODBCAux
    End Sub

    ''' <summary>
    ''' Returns a fixed base year; the value does not depend on any form input or database content.
    ''' </summary>
    Private Function ObterAnoBaseDirf() As Short

        ' Alterado em 21/12/2021
        Return 2021

    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base class is disposed even if releasing the components
        ' throws.
        Try
            ' Components are released only when disposing is True; when it is False, only the base
            ' class is disposed.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
