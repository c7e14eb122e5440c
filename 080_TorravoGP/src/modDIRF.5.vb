' Creates three WEB_ tables in the company database, each only when AuditaBaseDados, called with
' "GP" and that table's name, returns False. Every block follows the same two steps: it builds a
' CREATE TABLE statement in the shared glbSQL string and runs it through supCreateRecordset, then
' overwrites glbSQL with an ALTER TABLE that adds a clustered primary key and runs that. The key
' statement must come second, since ALTER TABLE needs the table to exist.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUTexto

Partial Module modDIRF

    ''' <summary>
    ''' Each of the three blocks is independent, so one table can be created while the others are
    ''' skipped.
    ''' </summary>
    Private Sub zzz_CriaTabelaComprovanteWEB()
        '-----------------------------------------------------------------------------------------------
        If Not (AuditaBaseDados("GP", "WEB_Comprovante_InternetLibera", " ", " ", 0)) Then

            'Montagem do SQL para criação da estrutura
            glbSQL = "CREATE TABLE WEB_Comprovante_InternetLibera ("
            ' nrAnoBase is the only key column here, so this table holds at most one inAcesso
            ' value per base year.
            glbSQL = glbSQL & "nrAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inAcesso VARCHAR(1) NOT NULL"
            glbSQL = glbSQL & ")"

            'Criação do recordset
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If

            'Montagem do sql para criação de indice
            glbSQL = "ALTER TABLE WEB_Comprovante_InternetLibera WITH NOCHECK ADD"
            ' WITH NOCHECK skips validating existing rows, and the table was just created empty,
            ' so the constraint is added without scanning data.
            glbSQL = glbSQL & " CONSTRAINT PK_WEB_Comprovante_InternetLibera PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(nrAnoBase)"
            ' ON [PRIMARY] places the clustered index on the database's primary filegroup.
            glbSQL = glbSQL & " ON [PRIMARY]"

            'Criação do recordset
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If

        End If
        '-----------------------------------------------------------------------------------------------
        If Not (AuditaBaseDados("GP", "WEB_Comprovante_Rendimentos", " ", " ", 0)) Then

            'Montagem do SQL para criação da estrutura
            glbSQL = "CREATE TABLE WEB_Comprovante_Rendimentos ("
            ' The four-column key set below lets one company, person and year hold many rows, each
            ' told apart by sqRegistro. For example, sqRegistro 1, 2 and 3 give three separate
            ' dsLinha rows for the same person and year.
            glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdPessoa FLOAT NOT NULL,"
            glbSQL = glbSQL & "nrAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL & "sqRegistro SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsLinha MEMO"
            glbSQL = glbSQL & ")"

            'Criação do recordset
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If

            'Montagem do sql para criação de indice
            glbSQL = "ALTER TABLE WEB_Comprovante_Rendimentos WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_WEB_Comprovante_Rendimentos PRIMARY KEY CLUSTERED"
            ' Inserting a second row with the same four key values fails once this constraint
            ' exists.
            glbSQL = glbSQL & "(cdEmpresa,cdPessoa,nrAnoBase,sqRegistro)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            'Criação do recordset
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If

        End If
        '-----------------------------------------------------------------------------------------------
        If Not (AuditaBaseDados("GP", "WEB_Comprovante_Rendimentos_xml", " ", " ", 0)) Then

            'Montagem do SQL para criação da estrutura
            glbSQL = "CREATE TABLE WEB_Comprovante_Rendimentos_xml ("
            glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdPessoa FLOAT NOT NULL,"
            glbSQL = glbSQL & "nrAnoBase SMALLINT NOT NULL,"
            ' cdArquivo is not part of the key built below.
            glbSQL = glbSQL & "cdArquivo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "xml xml,"
            glbSQL = glbSQL & ")"

            'Criação do recordset
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If

            'Montagem do sql para criação de indice
            glbSQL = "ALTER TABLE WEB_Comprovante_Rendimentos_xml WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_WEB_Comprovante_Rendimentos_xml PRIMARY KEY CLUSTERED"
            ' Because the key covers only company, person and year, a second row for that trio is
            ' rejected even when its cdArquivo differs.
            glbSQL = glbSQL & "(cdEmpresa,cdPessoa,nrAnoBase)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            'Criação do recordset
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If

        End If

    End Sub

End Module
