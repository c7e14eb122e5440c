' Seeds the DirfColunaTopico table with the fixed column-to-topic layout for base year 2011. It
' inserts one row per statement, each tying a value type (cdTipoValor) and column number
' (nrColuna) to a topic and subtopic pair. Each statement is built in two shared globals: glbSql1
' holds the column list and glbSql2 holds the VALUES clause. The concatenated text then goes to
' supCreateRecordset in Execute mode, against the company database globals. Those connection
' globals must already be set when the routine runs, and nothing here checks for existing 2011
' rows before inserting.
Imports SULibrary

Module modDIRF

    ''' <summary>
    ''' Takes no arguments and returns nothing. Every effect comes from the seventeen inserts below,
    ''' which run one after another with no transaction or error handling in this routine.
    ''' </summary>
    Sub subInsertDirfColunaTopico2011()

        ':Efetua insert na tabela DirfColunaTopico, para o ano base 2011
        ':Obs:AC 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' Values follow the column list order: year, value type, column, topic, subtopic. Here
        ' value type 1, column 1 maps to topic 3, subtopic 1.
        glbSql2 = " VALUES(2011,1,1,3,1)"
        ' Every call passes the same arguments except the SQL text, so each row differs only in
        ' its VALUES clause.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Aluguel ou arrendamento de imoveis              
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2011,1,2,3,6)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Administração ou cessão de
        ':Bens móveis          
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2011,1,3,3,5)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' glbSql1 is reassigned with identical text before every insert, so each statement stays
        ' self-contained even if the globals are changed elsewhere between calls.
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' Column numbering restarts for value type 2, so a column number is unique only within its
        ' value type. Type 1 uses columns 1–7, all under topic 3, and type 2 uses columns 1–10.
        glbSql2 = " VALUES(2011,2,1,5,3)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Aluguel pago a pessoa fisica
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2011,2,2,5,4)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Imovel comprado ou vendido cuja escritura e lavrada por outro servidor de notas
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2011,2,3,5,5)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Clubes e associacoes 

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' Rows are not inserted in column order. Type 1 resumes at column 4 after type 2 columns
        ' 1–3 were written, and the statement order does not change the stored values.
        glbSql2 = " VALUES(2011,1,4,3,2)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' :Obs:Transporte de carga
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2011,1,5,3,3)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Servicos prestados por profissionais que não constituem pessoa juridica
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2011,1,6,3,4)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Auxiliares de serviços publicos
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2011,1,7,3,7)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Alimentando
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' Type 2 columns 1–7 all map to topic 5, with subtopics running 3 through 9 in column
        ' order; this is column 4, subtopic 6.
        glbSql2 = " VALUES(2011,2,4,5,6)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Titular ou empresario individual
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2011,2,5,5,7)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Pagado por meio do envolvido 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2011,2,6,5,8)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Multa por infração de transito
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2011,2,7,5,9)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Advogados
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' From column 8 on, type 2 leaves topic 5. Columns 8 and 9 map to topic 4, with subtopics
        ' 3 and 1.
        glbSql2 = " VALUES(2011,2,8,4,3)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Artistas
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2011,2,9,4,1)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ':Obs:Dependente quando o dependente e o proprio dirigido
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' Last row: type 2, column 10 maps to topic 7 with subtopic 0. It is the only row here
        ' that uses subtopic 0, so any lookup joining on subtopic must accept 0 for this column.
        glbSql2 = " VALUES(2011,2,10,7,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

    End Sub

End Module
