''' <summary>
''' Brings the company database up to the schema needed for consignable-margin data, creating each
''' of six tables when it is missing and adjusting two existing ones. Each routine asks
''' AuditaBaseDados whether a table or column exists, builds DDL in the shared glbSQL string and
''' runs it through supCreateRecordset against glbDataBaseEmpresa. The dialect follows
''' glbPlataforma: value 2 gets SMALLINT columns and a named clustered key constraint, value 1 gets
''' Jet-style CREATE INDEX ... WITH PRIMARY plus a TableDefs refresh, and other values get plain
''' ALTER TABLE ADD PRIMARY KEY. AtualizaTabelas runs all six checks in sequence.
''' </summary>
Module modMARGEM

    ''' <summary>
    ''' Runs the six checks in a fixed order, each independent of the others; a second call finds
    ''' every table present and, once the column adjustments are done, issues no further DDL.
    ''' </summary>
    Public Sub AtualizaTabelas()
        VerificaCriacaoTabelaMargemConsignavel()
        VerificaCriacaoTabelaInstMargemCons()
        VerificaCriacaoTabMargemConsiVerbas()
        VerificaCriacaoTabelaEntExternaMargem()
        VerificaCriacaoTabelaVerbaEntExt()
        VerificaCriacaoTabelaMargemLogImporta()
    End Sub

    ''' <summary>
    ''' Creates EntidadeExternaMargem when missing, keyed on CdEntidade alone, so each entity code
    ''' can appear in at most one row.
    ''' </summary>
    Public Sub VerificaCriacaoTabelaEntExternaMargem()
        Dim numBytes As Long

        Dim Nome As String = "EntidadeExternaMargem"
        ' The code treats a zero result as the table being absent; the blank column argument asks
        ' about the table itself, and when the table is found nothing below runs.
        If AuditaBaseDados("GP", Nome, " ", " ", 0) = 0 Then
            ' Platform 2 declares CdEntidade as SMALLINT while the other platforms use INTEGER;
            ' the remaining column definitions are identical.
            If glbPlataforma = 2 Then
                glbSQL = " CREATE TABLE " & Nome & " ("
                glbSQL = glbSQL + " CdEntidade SMALLINT NOT NULL, "
                glbSQL = glbSQL + " LoginMargemWeb varchar (10),"
                glbSQL = glbSQL + " SenhaMargemWeb varchar (12),"
                glbSQL = glbSQL + " DtFimValidade DATETIME NOT NULL,"
                glbSQL = glbSQL + " IdBloqueio smallint)"
            Else
                glbSQL = " CREATE TABLE " & Nome & " ( "
                glbSQL = glbSQL + " CdEntidade INTEGER NOT NULL, "
                glbSQL = glbSQL + " LoginMargemWeb varchar (10),"
                glbSQL = glbSQL + " SenhaMargemWeb varchar (12),"
                glbSQL = glbSQL + " DtFimValidade DATETIME NOT NULL,"
                glbSQL = glbSQL + " IdBloqueio smallint)"
            End If
            ' glbSQL is not declared in this routine, so each statement must be built and executed
            ' before the next one overwrites it.
            numBytes = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)
            ' numBytes is a Long, so this test passes only when supCreateRecordset returns the
            ' numeric value of True (-1); the refresh, done only on platform 1, makes the new
            ' table visible in the TableDefs collection.
            If numBytes = True Then
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The primary key is added in a second statement after CREATE TABLE, and it is
            ' attempted even when the create result did not equal True.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON " & Nome & " "
                glbSQL = glbSQL + "(CdEntidade) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE " & Nome & " WITH NOCHECK ADD"
                glbSQL = glbSQL + " CONSTRAINT PK_" & Nome & " PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL + "(CdEntidade)"
                glbSQL = glbSQL + " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE " & Nome & " ADD PRIMARY KEY (CdEntidade)"
            End If

            ' The key statement passes 640 as the second argument where CREATE TABLE passed 128;
            ' the refresh afterwards targets glbDataBaseEmpresa rather than glbDatabase.
            numBytes = supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)

            If numBytes = True Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps InstalacaoMargemConsignavel in its two-column form: a missing table is created, a
    ''' table that has the NrRelatorio column is dropped and rebuilt, and any other existing table
    ''' is left untouched. This table gets no primary key.
    ''' </summary>
    Public Sub VerificaCriacaoTabelaInstMargemCons()
        Dim numBytes As Long

        Dim Nome As String = "InstalacaoMargemConsignavel"

        ' A nonzero result is taken as the table existing.
        If AuditaBaseDados("GP", Nome, " ", " ", 0) Then

            ' A table containing NrRelatorio does not match the layout built below, so it is
            ' dropped, discarding all its rows, and recreated empty.
            If AuditaBaseDados("GP", Nome, "NrRelatorio", " ", 0) Then
                glbSQL = "drop table " & Nome
                numBytes = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)
                If numBytes = True Then
                    If glbPlataforma = 1 Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
                ' Jumps forward to the create code shared with the missing-table case.
                GoTo crianova
            End If
            ' Reached only when the table exists without NrRelatorio, which is the layout this
            ' routine produces.
            Exit Sub
        End If
crianova:
        ' Both platforms get the same two NOT NULL verba code columns; only the integer type
        ' differs.
        If glbPlataforma = 2 Then
            glbSQL = " CREATE TABLE " & Nome & " ("
            glbSQL = glbSQL + " cdVerbasalarioBase SMALLINT NOT NULL, "
            glbSQL = glbSQL + " cdVerbaPercentual SMALLINT NOT NULL) "
        Else
            glbSQL = " CREATE TABLE " & Nome & " ( "
            glbSQL = glbSQL + " cdVerbasalarioBase INTEGER NOT NULL, "
            glbSQL = glbSQL + " cdVerbaPercentual INTEGER NOT NULL) "
        End If

        numBytes = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)
        If numBytes = True Then
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Creates MargemConsignavel with a four-column primary key when it is missing; when it already
    ''' exists, the only change made is adding NrContrato if that column is absent.
    ''' </summary>
    Public Sub VerificaCriacaoTabelaMargemConsignavel()
        Dim numBytes As Long

        Dim Nome As String = "MargemConsignavel"

        If AuditaBaseDados("GP", Nome, " ", " ", 0) Then

            ' Zero from the column check means NrContrato is missing; the added column is
            ' nullable, so existing rows receive NULL in it and no default is needed.
            If AuditaBaseDados("GP", Nome, "NrContrato", " ", 0) = 0 Then
                glbSQL = "ALTER TABLE " & Nome &
                    " ADD NrContrato varchar(30)"
                numBytes = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)
                If numBytes = True Then
                    If glbPlataforma = 1 Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If
            ' Exits for any existing table, whether or not a column was added, so the key creation
            ' below runs only for a table created in this call.
            Exit Sub

        End If

        ' Platform 2 uses float, char and varchar, while other platforms use DOUBLE and text(n);
        ' CdMatricula is a floating-point column either way.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE " & Nome & " ("
            glbSQL = glbSQL + "CdMatricula float NOT NULL,"
            glbSQL = glbSQL + "SqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL + "DtCompetencia DATETIME NOT NULL,"
            glbSQL = glbSQL + "DtFimValidade DATETIME NOT NULL,"
            glbSQL = glbSQL + "cdVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL + "Status char(1),"
            glbSQL = glbSQL + "NrContrato varchar (30),"
            glbSQL = glbSQL + "VlMovimento float)"
        Else
            glbSQL = "CREATE TABLE " & Nome & " ("
            glbSQL = glbSQL + "CdMatricula DOUBLE NOT NULL,"
            glbSQL = glbSQL + "SqContrato INTEGER NOT NULL,"
            glbSQL = glbSQL + "DtCompetencia DATETIME NOT NULL,"
            glbSQL = glbSQL + "DtFimValidade DATETIME NOT NULL,"
            glbSQL = glbSQL + "cdVerba INTEGER NOT NULL,"
            glbSQL = glbSQL + "Status text(1),"
            glbSQL = glbSQL + "NrContrato text(30),"
            glbSQL = glbSQL + "VlMovimento DOUBLE)"
        End If

        ' This CREATE passes 0 as the second argument where the other table creations in this
        ' module pass 128.
        numBytes = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)
        If numBytes = True Then
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        ' Key on CdMatricula, SqContrato, DtCompetencia and cdVerba: two rows may share a
        ' matricula and date only if SqContrato or cdVerba differ, and a row repeating all four
        ' values is rejected.
        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON " & Nome
            glbSQL = glbSQL + "(CdMatricula,SqContrato,DtCompetencia,cdVerba) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE " & Nome & " WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_" & Nome & " PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(CdMatricula,SqContrato,DtCompetencia,cdVerba)"
            glbSQL = glbSQL + " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE " & Nome & " ADD PRIMARY KEY (CdMatricula,SqContrato,DtCompetencia,cdVerba)"
        End If

        numBytes = supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)

        If numBytes = True Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates MargemLogImportacao when missing; unlike the other routines here, the primary key is
    ''' only attempted after the CREATE TABLE result equals True.
    ''' </summary>
    Public Sub VerificaCriacaoTabelaMargemLogImporta()
        Dim numBytes As Long

        Dim Nome As String = "MargemLogImportacao"
        If AuditaBaseDados("GP", Nome, " ", " ", 0) = 0 Then
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE " & Nome & " ("
                glbSQL = glbSQL + "DtImortacao DATETIME NOT NULL,"
                glbSQL = glbSQL + "Cdentidade  integer not null,"
                glbSQL = glbSQL + "cdMatricula float not null,"
                glbSQL = glbSQL + "DtInicioMovimento DATETIME NOT NULL,"
                glbSQL = glbSQL + "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL + "NmArquivo varchar(30) not null,"
                glbSQL = glbSQL + "VlMovimento float,"
                glbSQL = glbSQL + "Diagnostico char(1),"
                glbSQL = glbSQL + "motivo varchar(30))"
            Else
                glbSQL = "CREATE TABLE " & Nome & " ("
                glbSQL = glbSQL + "DtImortacao DATETIME NOT NULL,"
                glbSQL = glbSQL + "Cdentidade integer not null,"
                glbSQL = glbSQL + "cdMatricula DOUBLE not null,"
                glbSQL = glbSQL + "DtInicioMovimento DATETIME NOT NULL,"
                glbSQL = glbSQL + "cdVerba INTEGER NOT NULL,"
                glbSQL = glbSQL + "NmArquivo text(30) not null,"
                glbSQL = glbSQL + "VlMovimento DOUBLE,"
                glbSQL = glbSQL + "Diagnostico text(1),"
                glbSQL = glbSQL + "motivo text(30))"
            End If

            numBytes = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)
            If numBytes = True Then
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

                ' Five-column key on DtImortacao, Cdentidade, cdMatricula, DtInicioMovimento and
                ' cdVerba, so a row repeating all five is rejected; NmArquivo, VlMovimento,
                ' Diagnostico and motivo are not part of it.
                If glbPlataforma = 1 Then
                    glbSQL = "CREATE INDEX PrimaryKey ON " & Nome
                    glbSQL = glbSQL + "(DtImortacao,Cdentidade, cdMatricula,DtInicioMovimento,cdVerba) WITH PRIMARY"
                ElseIf glbPlataforma = 2 Then
                    glbSQL = "ALTER TABLE " & Nome & " WITH NOCHECK ADD"
                    glbSQL = glbSQL + " CONSTRAINT PK_" & Nome & " PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL + "(DtImortacao,Cdentidade, cdMatricula,DtInicioMovimento,cdVerba)"
                    glbSQL = glbSQL + " ON [PRIMARY]"
                Else
                    glbSQL = "ALTER TABLE " & Nome & " ADD PRIMARY KEY (DtImortacao,Cdentidade, cdMatricula,DtInicioMovimento,cdVerba)"
                End If

                numBytes = supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)

                If numBytes = True Then
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If


        End If

    End Sub

    ''' <summary>
    ''' Creates MargemVerbaEntidadeExterna when missing, with a composite key on cdEntidade and
    ''' cdVerba so each pair appears at most once; an existing table is not inspected further.
    ''' </summary>
    Public Sub VerificaCriacaoTabelaVerbaEntExt()
        Dim numBytes As Long

        Dim Nome As String = "MargemVerbaEntidadeExterna"
        If AuditaBaseDados("GP", Nome, " ", " ", 0) = 0 Then
            If glbPlataforma = 2 Then
                glbSQL = " CREATE TABLE " & Nome & " ("
                glbSQL = glbSQL + " cdEntidade SMALLINT NOT NULL, "
                glbSQL = glbSQL + " cdVerba SMALLINT NOT NULL) "
            Else
                glbSQL = " CREATE TABLE " & Nome & " ( "
                glbSQL = glbSQL + " cdEntidade INTEGER NOT NULL, "
                glbSQL = glbSQL + " cdVerba INTEGER NOT NULL) "
            End If
            numBytes = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)
            If numBytes = True Then
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The key is attempted whether or not the CREATE TABLE result equalled True.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON " & Nome & " "
                glbSQL = glbSQL + "(cdEntidade,cdVerba) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE " & Nome & " WITH NOCHECK ADD"
                glbSQL = glbSQL + " CONSTRAINT PK_" & Nome & " PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL + "(cdEntidade,cdVerba)"
                glbSQL = glbSQL + " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE " & Nome & " ADD PRIMARY KEY (cdEntidade,cdVerba)"
            End If

            numBytes = supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)

            If numBytes = True Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates MargemConsignavelVerbas when missing: a single-column table keyed on cdVerba, so
    ''' each verba code appears at most once.
    ''' </summary>
    Public Sub VerificaCriacaoTabMargemConsiVerbas()
        Dim numBytes As Long

        Dim Nome As String = "MargemConsignavelVerbas"
        If AuditaBaseDados("GP", Nome, " ", " ", 0) = 0 Then
            If glbPlataforma = 2 Then
                glbSQL = " CREATE TABLE " & Nome & " ("
                glbSQL = glbSQL + " cdVerba SMALLINT NOT NULL) "
            Else
                glbSQL = " CREATE TABLE " & Nome & " ( "
                glbSQL = glbSQL + " cdVerba INTEGER NOT NULL) "
            End If
            numBytes = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)
            If numBytes = True Then
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' cdVerba alone is the key; on platform 2 the constraint is named
            ' PK_MargemConsignavelVerbas, following the PK_ plus table name pattern used
            ' throughout.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON " & Nome & " "
                glbSQL = glbSQL + "(cdVerba) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE " & Nome & " WITH NOCHECK ADD"
                glbSQL = glbSQL + " CONSTRAINT PK_" & Nome & " PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL + "(cdVerba)"
                glbSQL = glbSQL + " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE " & Nome & " ADD PRIMARY KEY (cdVerba)"
            End If

            numBytes = supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)

            If numBytes = True Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
    End Sub

End Module
