' Backs a maintenance form that rebuilds the payroll installation in one of two ways: it replaces
' the current setup with a standard one, or it copies a chosen year's Dirf or RAIS setup into
' another year. The Grava handler checks the input and asks for confirmation before each
' destructive step, then hands the work to AtualizaRotinas or modDIRF.AtualizaRotinasAnterior. The
' AtualizaDirfTopico routines bring the DirfTopico schema up to date, first in the current company
' database and then in each grouped company database. While they run, they point the shared
' glbDatabaseEmpresaODBC handle at each grouped database in turn, and afterwards they put back the
' saved handles.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmAtualizaRotinas
	Inherits frmBase

    ''' <summary>
    ''' Runs the checks, then the standard install, then the copy, in that order. When both boxes
    ''' are ticked, both operations run in sequence, each with its own confirmation.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Const C_Grava As String = "grava"

        Try

            ' Both year fields are checked only in copy mode. Val of blank or non-numeric text is
            ' 0, so an entry such as "" or "abc" is rejected and focus returns to that field.
            If chkAnterior.Value <> 0 Then
                If Val(mskAno.Text) = 0 Then
                    Call supSMsgBox("Informe o Ano Base.", vbExclamation)
                    Call supVoltaCampo(mskAno)
                    Exit Sub
                End If

                If Val(mskAnoCopia.Text) = 0 Then
                    Call supSMsgBox("Informe o Ano.", vbExclamation)
                    Call supVoltaCampo(mskAnoCopia)
                    Exit Sub
                End If

                If Val(CStr(mskAno)) > locAnoRefGeracaoArq Then
                    Call supSMsgBox("Ano Informado para cópia não está liberado para gerar a Dirf/Rais.", vbExclamation)
                    Call supVoltaCampo(mskAno)
                    Exit Sub
                End If

            End If


            ' On confirmation, the current installation is replaced by a standard one built for
            ' locAnoRefGeracaoArq. Answering No skips this step but still lets the copy step below
            ' run.
            If chkUltima.Value <> 0 Then
                If (supFMsgBox("Sua instalação ATUAL (verbas, tópicos, etc...) será Toda eliminada e, no lugar desta será instalada uma PADRÃO. Confirma a instalação PADRÃO?", vbYesNo + vbQuestion, 0) = vbYes) Then
                    Call AtualizaRotinas(locAnoRefGeracaoArq)
                End If
            End If


            If chkAnterior.Value <> 0 Then
                If (supFMsgBox("Se houver alguma instalação com este ano (verbas, tópicos, etc...) será Toda eliminada e no lugar desta será feita uma cópia da indicada. Confirma o processo cópia?", vbYesNo + vbQuestion, 0) = vbYes) Then

                    ' The check boxes are reset and then set again from the option buttons, so the
                    ' booleans passed to the copy always match the option chosen, whatever the
                    ' boxes showed before.
                    chkDirf.Value = 0
                    If OpDirf.Value Then
                        chkDirf.Value = 1
                    End If

                    chkRAIS.Value = 0
                    If OpRais.Value Then
                        chkRAIS.Value = 1
                    End If

                    ' The DirfTopico schema is updated before the copy only when the Dirf option
                    ' is chosen, so the copy can rely on the updated columns and table.
                    If chkDirf.Value <> 0 Then
                        Call AtualizaDirfTopico2015()
                    End If

                    ' The copy receives both year fields as raw text, the source from mskAno and
                    ' the target from mskAnoCopia, along with flags that say which of Dirf and
                    ' RAIS to copy.
                    Call modDIRF.AtualizaRotinasAnterior(chkDirf.Value <> 0, chkRAIS.Value <> 0, mskAno.Text, mskAnoCopia.Text)

                End If
            End If

            ' Grava is disabled whenever the handler gets this far, even if the user declined both
            ' confirmations. It stays enabled after a validation exit or an exception, because
            ' those paths skip this line.
            sbbButtonBar.Buttons(C_Grava).Enabled = False

        Catch ex As Exception
            ' The error is reported through the VB Err object rather than ex, and nothing after
            ' the failing step runs.
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Resets the form by disabling Grava and clearing the Dirf, RAIS and copy check boxes.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa


        Const C_Grava As String = "grava"

        Try

            sbbButtonBar.Buttons(C_Grava).Enabled = False
            chkRAIS.Value = 0
            chkDirf.Value = 0

            chkAnterior.Value = 0
            If chkAnterior.Value <> 0 Then
                mskAno.Text = ""
                mskAnoCopia.Text = ""
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' The handler has an empty body, so button bar events other than Grava and Limpa cause no
    ''' action on this form.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

    End Sub

    ''' <summary>
    ''' Brings the DirfTopico schema up to date for the current company, then for each grouped
    ''' company listed in EmpresaAgrupadaDirf for the target year. It creates DirfTopicoRRAProcesso
    ''' and adds cdTipoRegistro and cdOperadora wherever they are missing.
    ''' </summary>
    Private Sub AtualizaDirfTopico2013()
        Dim rsEmpresaAgrupada As DAORecordset
        Dim EmpresaDatabase As DAODatabase
        Dim Database As DAODatabase
        Dim DatabaseODBC As DAODatabase

        Database = glbDataBaseEmpresa
        DatabaseODBC = glbDatabaseEmpresaODBC

        ' Each schema step runs only when AuditaBaseDados reports that the object is absent.
        ' Running the routine again therefore skips the steps already applied.
        If Not AuditaBaseDados("GP", "DirfTopicoRRAProcesso") Then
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

            ' The table is created first and gets its key in a separate pass-through statement.
            ' The clustered primary key spans seven columns, so a row must differ from existing
            ' rows in at least one of them, for example in nrMeses, to be inserted.
            Call supCreateRecordset(glbSQL, dbFlat, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)

            glbSQL = "ALTER TABLE  DirfTopicoRRAProcesso WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DirfTopicoRRAProcesso PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(dtAnoBase,cdMatricula,sqContrato,cdTopico,cdSubTopico,dsProcesso,nrMeses)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            Call supCreateRecordset(glbSQL, dbSQLPassThrough, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)

        End If

        If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro") Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
            Call supCreateRecordset(glbSQL, dbSQLPassThrough, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)
        End If

        If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora") Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
            Call supCreateRecordset(glbSQL, dbSQLPassThrough, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)
        End If

        ' The base year comes from mskAnoCopia, with 2013 used when that field is 0. For example,
        ' a blank field queries dtAnoBase = 2013 and "2016" queries 2016. Only non-grouping rows
        ' (inEmpresaAgrupadora = 0) are read, in order of company code.
        glbSQL = "Select Distinct * from EmpresaAgrupadaDirf where dtAnoBase = " & IIf(Val(mskAnoCopia.Text) = 0, 2013, Val(mskAnoCopia.Text)) & " AND inEmpresaAgrupadora = 0 order by cdEmpresaAgrupada  "
        If Not supCreateRecordset(glbSQL, dbOpenDynaset, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela, , rsEmpresaAgrupada) Then
            Exit Sub
        End If

        Do While Not rsEmpresaAgrupada.EOF
            ' A row with a zero company code ends the whole walk rather than being skipped, so
            ' rows after it in the ordered set are not visited.
            If Val(rsEmpresaAgrupada!cdEmpresaAgrupada) <> 0 Then
                glbItemSelect = TraduzBancoDadosINI(rsEmpresaAgrupada!cdEmpresaAgrupada)
                ' The translated name is compared in upper case against the server's database
                ' list, so differences in letter case still match. The result is then read from
                ' glbSnapShot.
                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(glbItemSelect) & "'"
                If Not (supCreateRecordset(glbSQL, dbOpenSnapshot, glbDatabase, glbDataBaseODBC, Tabela)) Then
                    Exit Sub
                End If
                ' When no database has that name, the snapshot is closed and the loop moves on to
                ' the next grouped company without changing anything.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                Else
                    glbSnapShot.Close()
                    DBEngine.CreateWorkspace("", "Admin", "", dbUseODBC)
                    If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", EmpresaDatabase) Then
                        ' A QueryTimeOut of 0 removes the DAO time limit, so long ALTER or CREATE
                        ' statements on this database are not cut off.
                        EmpresaDatabase.QueryTimeOut = 0
                        ' The shared ODBC handle is pointed at this grouped company's database, so
                        ' the schema steps below, which pass glbDatabaseEmpresaODBC, run against
                        ' it.
                        glbDatabaseEmpresaODBC = EmpresaDatabase

                        If Not AuditaBaseDados("GP", "DirfTopicoRRAProcesso") Then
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

                            Call supCreateRecordset(glbSQL, dbFlat, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)

                            glbSQL = "ALTER TABLE  DirfTopicoRRAProcesso WITH NOCHECK ADD"
                            glbSQL = glbSQL & " CONSTRAINT PK_DirfTopicoRRAProcesso PRIMARY KEY CLUSTERED "
                            glbSQL = glbSQL & "(dtAnoBase,cdMatricula,sqContrato,cdTopico,cdSubTopico,dsProcesso,nrMeses)"
                            glbSQL = glbSQL & " ON [PRIMARY]"

                            Call supCreateRecordset(glbSQL, dbSQLPassThrough, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)

                        End If

                        If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro") Then
                            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
                            Call supCreateRecordset(glbSQL, dbSQLPassThrough, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)
                        End If

                        If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora") Then
                            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
                            Call supCreateRecordset(glbSQL, dbSQLPassThrough, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)
                        End If

                    Else
                        Exit Sub
                    End If
                End If
            Else
                Exit Do
            End If
            rsEmpresaAgrupada.MoveNext()
        Loop

        ' After the loop finishes, or stops at a zero code, the saved handles are restored so that
        ' later code works on the original company again.
        glbDataBaseEmpresa = Database
        glbDatabaseEmpresaODBC = DatabaseODBC

    End Sub

    ''' <summary>
    ''' Performs the same schema updates as AtualizaDirfTopico2013, in the same order and with the
    ''' same handle swapping. The only difference is the default year: 2014 is used when mskAnoCopia
    ''' is 0.
    ''' </summary>
    Private Sub AtualizaDirfTopico2014()
        Dim rsEmpresaAgrupada As DAORecordset
        Dim EmpresaDatabase As DAODatabase
        Dim Database As DAODatabase
        Dim DatabaseODBC As DAODatabase

        Database = glbDataBaseEmpresa
        DatabaseODBC = glbDatabaseEmpresaODBC

        If Not AuditaBaseDados("GP", "DirfTopicoRRAProcesso") Then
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

            Call supCreateRecordset(glbSQL, dbFlat, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)

            glbSQL = "ALTER TABLE  DirfTopicoRRAProcesso WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DirfTopicoRRAProcesso PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(dtAnoBase,cdMatricula,sqContrato,cdTopico,cdSubTopico,dsProcesso,nrMeses)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            Call supCreateRecordset(glbSQL, dbSQLPassThrough, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)

        End If

        If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro") Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
            Call supCreateRecordset(glbSQL, dbSQLPassThrough, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)
        End If

        If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora") Then
            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
            Call supCreateRecordset(glbSQL, dbSQLPassThrough, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)
        End If

        ' A blank or zero mskAnoCopia selects grouped companies for dtAnoBase 2014. Any other
        ' value selects that year's rows instead.
        glbSQL = "Select Distinct * from EmpresaAgrupadaDirf where dtAnoBase = " & IIf(Val(mskAnoCopia.Text) = 0, 2014, Val(mskAnoCopia.Text)) & " AND inEmpresaAgrupadora = 0 order by cdEmpresaAgrupada  "
        If Not supCreateRecordset(glbSQL, dbOpenDynaset, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela, , rsEmpresaAgrupada) Then
            Exit Sub
        End If

        ' Each grouped database that exists on the server gets the same three conditional schema
        ' steps as the current company. Missing databases are skipped, and a zero company code
        ' stops the loop.
        Do While Not rsEmpresaAgrupada.EOF
            If Val(rsEmpresaAgrupada!cdEmpresaAgrupada) <> 0 Then
                glbItemSelect = TraduzBancoDadosINI(rsEmpresaAgrupada!cdEmpresaAgrupada)
                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(glbItemSelect) & "'"
                If Not (supCreateRecordset(glbSQL, dbOpenSnapshot, glbDatabase, glbDataBaseODBC, Tabela)) Then
                    Exit Sub
                End If
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                Else
                    glbSnapShot.Close()
                    DBEngine.CreateWorkspace("", "Admin", "", dbUseODBC)
                    If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", EmpresaDatabase) Then
                        EmpresaDatabase.QueryTimeOut = 0
                        glbDatabaseEmpresaODBC = EmpresaDatabase

                        If Not AuditaBaseDados("GP", "DirfTopicoRRAProcesso") Then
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

                            Call supCreateRecordset(glbSQL, dbFlat, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)

                            glbSQL = "ALTER TABLE  DirfTopicoRRAProcesso WITH NOCHECK ADD"
                            glbSQL = glbSQL & " CONSTRAINT PK_DirfTopicoRRAProcesso PRIMARY KEY CLUSTERED "
                            glbSQL = glbSQL & "(dtAnoBase,cdMatricula,sqContrato,cdTopico,cdSubTopico,dsProcesso,nrMeses)"
                            glbSQL = glbSQL & " ON [PRIMARY]"

                            Call supCreateRecordset(glbSQL, dbSQLPassThrough, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)

                        End If

                        If Not AuditaBaseDados("GP", "DirfTopico", "cdTipoRegistro") Then
                            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdTipoRegistro VARCHAR(8)"
                            Call supCreateRecordset(glbSQL, dbSQLPassThrough, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)
                        End If

                        If Not AuditaBaseDados("GP", "DirfTopico", "cdOperadora") Then
                            glbSQL = "ALTER TABLE DirfTopico ADD COLUMN cdOperadora SMALLINT"
                            Call supCreateRecordset(glbSQL, dbSQLPassThrough, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tabela)
                        End If

                    Else
                        Exit Sub
                    End If
                End If
            Else
                Exit Do
            End If
            rsEmpresaAgrupada.MoveNext()
        Loop

        glbDataBaseEmpresa = Database
        glbDatabaseEmpresaODBC = DatabaseODBC

    End Sub


End Class
