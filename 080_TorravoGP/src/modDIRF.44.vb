' Seeds the DirfColunaTopico table with the 2009 layout, mapping column numbers 1 to 7 of value
' types 1 and 2 onto a topic and subtopic. Each row is built in the shared globals glbSql1 (column
' list) and glbSql2 (values), whose concatenation goes to supCreateRecordset with the company
' database settings. No existing rows are read or deleted first.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Sends fourteen separate INSERT statements, seven per value type, all from literals, so
    ''' changing the 2009 layout means editing these lines.
    ''' </summary>
    Public Sub subInsertDirfColunaTopico2009()

        ' glbSql1 and glbSql2 are overwritten before every call, so after the subroutine returns
        ' they hold only the last statement's text.
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,1,1,3,1)"
        ' Every insert passes 128 and Opcao2 with the same database, ODBC and platform globals, so
        ' all rows go to one company database.
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,1,2,3,6)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,1,3,3,5)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)

        ' Value type 2 rows use topic 5, and column n maps to subtopic n + 2, so columns 1 to 3
        ' take subtopics 3, 4 and 5.
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,2,1,5,3)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,2,2,5,4)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)


        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,2,3,5,5)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)

        ' Value type 1 resumes at column 4. With the first three rows, columns 1 to 7 take
        ' subtopics 1, 6, 5, 2, 3, 4 and 7 of topic 3, each used once.
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,1,4,3,2)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,1,5,3,3)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,1,6,3,4)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,1,7,3,7)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)

        ' Value type 2 keeps the n + 2 rule, for example column 6 maps to subtopic 8.
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,2,4,5,6)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,2,5,5,7)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,2,6,5,8)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)

        ' Last row, column 7 to subtopic 9.
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2009,2,7,5,9)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Opcao2, glbPlataforma)

    End Sub

End Module
