' Seeds the DirfColunaTopico table with a fixed layout for base year 2012, linking each column
' number of a value type to a topic and subtopic. One sub builds each INSERT from two shared
' global strings, glbSql1 with the column list and glbSql2 with the literal values. It passes the
' joined text to supCreateRecordset as a command against the company database. The seventeen
' statements run one after another, and nothing checks whether rows already exist, so every call
' issues all of them again.
Imports SULibrary

Partial Module modDIRF
    ''' <summary>
    ''' Takes no parameters. The SQL text and the connection values glbDataBaseEmpresa,
    ''' glbDatabaseEmpresaODBC and glbPlataforma all come from module-level globals, which have to
    ''' hold usable values before this runs.
    ''' </summary>
    Public Sub subInsertDirfColunaTopico2012()

        '01
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' The values follow the column list order, so this row is year 2012, value type 1, column
        ' 1, topic 3, subtopic 1.
        glbSql2 = " VALUES(2012,1,1,3,1)"

        ' The two globals are concatenated at call time, and each piece carries a space at the
        ' join. The If body is empty, so a False return takes no action and the next insert runs
        ' anyway.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '02
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2012,1,2,3,6)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '03
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2012,1,3,3,5)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '04
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' Type 2 rows start here. For columns 1 to 7 they all use topic 5, and the subtopic is the
        ' column plus 2: column 1 gives 3, column 3 gives 5, column 7 gives 9.
        glbSql2 = " VALUES(2012,2,1,5,3)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '05
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2012,2,2,5,4)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '06
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2012,2,3,5,5)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '07
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' Type 1 resumes at column 4, so the numbered blocks are not in column order. Across both
        ' runs, type 1 columns 1 to 7 all map to topic 3, with subtopics 1, 6, 5, 2, 3, 4, 7 in
        ' column order.
        glbSql2 = " VALUES(2012,1,4,3,2)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '08
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2012,1,5,3,3)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '09
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2012,1,6,3,4)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '10
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2012,1,7,3,7)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '11
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' Type 2 continues at column 4, where subtopic 6 keeps the column plus 2 pattern seen in
        ' blocks 04 to 06.
        glbSql2 = " VALUES(2012,2,4,5,6)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '12
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2012,2,5,5,7)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '13
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2012,2,6,5,8)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '14
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2012,2,7,5,9)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If

        '15
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' Columns 8 and 9 of type 2 leave the topic 5 pattern and point at topic 4, with subtopics
        ' 3 and 1.
        glbSql2 = " VALUES(2012,2,8,4,3)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '16
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2012,2,9,4,1)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


        '17
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' Column 10 is the only row on topic 7 and the only one with subtopic 0.
        glbSql2 = " VALUES(2012,2,10,7,0)"

        ' This is the last insert. The sub returns no status, so a caller cannot learn from it how
        ' many of the seventeen rows were written.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If


    End Sub

End Module
