' Seeds the DirfVerbaTopico table with a fixed set of rows for base year 2011. Each row links a
' verba code to a topic and subtopic, with a '+' or '-' operation and a month number. For each
' row, the single sub puts the column list in the shared global glbSql1 and the values in glbSql2,
' then passes their concatenation to supCreateRecordset against the company database over ODBC.
' Each row is sent by its own call, in the order written, and no existing rows are read
' beforehand.
Imports SULibrary

Partial Module modDIRF
    ''' <summary>
    ''' Sends 25 separate INSERT statements in sequence and returns nothing. Because it never
    ''' queries the table first, a second call sends all 25 inserts again.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2011_1()


        ' glbSql1 and glbSql2 are globals shared beyond this sub, so whatever they held before is
        ' overwritten. The column order in glbSql1 fixes the meaning of the six values in glbSql2:
        ' (2011,'+',0,1,1,3155) gives dtAnoBase 2011, inOperacao '+', nrMes 0, cdTopico 1,
        ' cdSubTopico 1 and cdVerba 3155.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,1,1,3155)"

        ' The empty If discards the Boolean result, so a False return is not reported and the sub
        ' moves on to the next row. The other arguments are the same in every call: the company
        ' database, its ODBC connection, the server ODBC recordset type and the current platform.
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        ' Verbas 527 and 528 appear here under topic 1, subtopic 2, and again below under topic 3,
        ' subtopic 2. The same verba is therefore mapped to more than one topic.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,1,2,527)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,1,2,528)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        ' Verba 531 is likewise listed twice: here under topic 1, subtopic 6, and later under
        ' topic 3, subtopic 5.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,1,6,531)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        ' The topic 3 rows begin here and cover subtopics 2, 4, 1 and 5 in that order. They are
        ' not sorted by subtopic, and nothing in this sub depends on their order.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,3,2,527)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,3,2,528)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,3,2,553)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,3,2,554)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,3,4,450)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,3,4,451)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,3,1,3120)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,3,1,3121)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        ' This is one of only two rows with inOperacao '-'; the other is verba 561. Every other
        ' row uses '+', and the sign is stored as a one-character string literal.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'-',0,3,1,1377)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,3,5,530)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,3,5,531)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'-',0,3,5,561)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,3,5,1189)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        ' All four topic 4 rows share subtopic 6 and nrMes 0.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,4,6,524)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,4,6,525)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,4,6,510)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',0,4,6,536)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        ' The last four rows (topic 5, subtopic 3) use nrMes 13, while every earlier row uses 0.
        ' Changing the month here changes only the stored value, not how the insert is issued.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',13,5,3,548)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',13,5,3,549)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',13,5,3,551)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

        ' Verba 550 is inserted after 551, so insertion order within a subtopic does not follow
        ' verba code order.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2011,'+',13,5,3,550)"

        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.pgsSERVER_ODBC, glbPlataforma) Then
        End If

    End Sub

End Module
