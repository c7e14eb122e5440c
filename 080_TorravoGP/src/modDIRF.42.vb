' Seeds two lookup tables in the company database with fixed rows for given base years. DirfColuna
' gets a label and a field code for each numbered column of each value type. DirfColunaTopico maps
' a base year, value type and column number to a topic and subtopic. Every routine follows one
' pattern: it puts the column list in glbSql1 and the VALUES clause in glbSql2, then passes their
' concatenation to supCreateRecordset along with the shared database, ODBC and platform globals.
' The routines take no arguments and read no existing rows, so each call issues all of its inserts
' again, and the outcome of a repeat depends on the table's own constraints.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Inserts fourteen DirfColuna rows for base year 2009, columns 1 to 7 for each of value types
    ''' 1 and 2. The first six rows are exactly the 2005 and 2006 layout, with field codes 285 to
    ''' 290. The rows are not grouped by type: column 3 of type 2 is inserted before column 4 of
    ''' type 1.
    ''' </summary>
    Public Sub subInsertDirfColuna2009()
        ' The column list fixes five fields in this order, so every VALUES clause must supply
        ' year, value type, column number, label and field code in the same order.
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' The label is a quoted SQL text literal, so an apostrophe added to any label would end
        ' the literal early unless it is doubled.
        glbSql2 = " VALUES(2009,1,1,'Rendimentos',285)"
        ' The statement is glbSql1 followed by glbSql2. glbSql1 ends with a space and glbSql2
        ' begins with one, so the words do not run together. The 128 passed here differs from the
        ' 0 that the DirfColunaTopico routines pass, so keep each routine's value when adding
        ' rows.
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        ' glbSql1 is reassigned before every insert even though its text never changes. Each
        ' statement is therefore built without relying on what the previous call left in the
        ' globals.
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2009,1,2,'Deduções',286)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2009,1,3,'Imposto Retido',287)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2009,2,1,'Rendimentos 13º Salário',288)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2009,2,2,'Deduções 13º Salário',289)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2009,2,3,'Imposto Retido 13º Salário',290)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' From here the 2009 rows go past the six-row layout of earlier years. Field codes jump
        ' from 290 to 305, so codes are not contiguous across the two groups.
        glbSql2 = " VALUES(2009,1,4,'Contrib. Previdência Oficial',305)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2009,1,5,'Contrib. Prev. Privada e FAPI',306)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2009,1,6,'Pensão Alimentícia',307)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2009,1,7,'Dependentes',308)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' Type 2 reuses the four extra items of type 1, but in a different column order.
        ' Dependentes is column 7 for type 1 and column 4 for type 2, so pairing the two types by
        ' column number matches different items. Field codes still rise with column number, from
        ' 309 to 312.
        glbSql2 = " VALUES(2009,2,4,'Dependentes 13°',309)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' The 13 labels in these last rows use the degree sign, while the earlier 13º Salário
        ' labels use the ordinal indicator, so an exact text match on labels treats them
        ' differently.
        glbSql2 = " VALUES(2009,2,5,'Contrib. Prev. Oficial 13°',310)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2009,2,6,'Cont. Prev. Privada e FAPI 13°',311)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2009,2,7,'Pensão Alimentícia 13°',312)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Inserts the six-row DirfColuna layout for base year 2006: columns 1 to 3 for each of value
    ''' types 1 and 2, with field codes 285 to 290 in insertion order.
    ''' </summary>
    Public Sub subInsertDirfColuna2006()
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2006,1,1,'Rendimentos',285)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2006,1,2,'Deduções',286)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2006,1,3,'Imposto Retido',287)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2006,2,1,'Rendimentos 13º Salário',288)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2006,2,2,'Deduções 13º Salário',289)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2006,2,3,'Imposto Retido 13º Salário',290)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Inserts the same six rows as the 2006 routine with only the year changed. For example, value
    ''' type 2, column 3 gets field code 290 in both years.
    ''' </summary>
    Public Sub subInsertDirfColuna2005()
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2005,1,1,'Rendimentos',285)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2005,1,2,'Deduções',286)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2005,1,3,'Imposto Retido',287)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2005,2,1,'Rendimentos 13º Salário',288)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2005,2,2,'Deduções 13º Salário',289)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2005,2,3,'Imposto Retido 13º Salário',290)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Inserts DirfColunaTopico mappings for two base years, 1999 and 2000, six rows each. Both
    ''' years use one mapping: value type 1 columns 1, 2 and 3 go to topic 3 with subtopics 1, 6 and
    ''' 5, and value type 2 columns 1, 2 and 3 go to topic 5 with subtopics 3, 4 and 5.
    ''' </summary>
    Public Sub subInsertDirfColunaTopico()
        '/* Scripts para incluir registros a tabela DirfColunaTopico */
        glbSql1 = "INSERT INTO DirfColunaTopico (dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        ' The first three values pick a column by year, value type and column number, the same
        ' leading triple that DirfColuna rows carry. The last two give the topic and subtopic.
        glbSql2 = " VALUES (1999,1,1,3,1)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico (dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        ' In 1999 the type 2 rows are written before the last two type 1 rows. The 2000 block
        ' lists them in column order, and both blocks produce the same set of rows apart from the
        ' year.
        glbSql2 = " VALUES (1999,2,1,5,3)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico (dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES (1999,2,2,5,4)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico (dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES (1999,2,3,5,5)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico (dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES (1999,1,2,3,6)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico (dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        ' Subtopic 5 appears for column 3 of both value types, once under topic 3 and once under
        ' topic 5, so a subtopic code needs its topic to identify a single column.
        glbSql2 = " VALUES (1999,1,3,3,5)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        ' The 2000 rows repeat the 1999 mapping in plain order: type 1 columns 1 to 3, then type 2
        ' columns 1 to 3.
        glbSql1 = "INSERT INTO DirfColunaTopico (dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES (2000,1,1,3,1)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico (dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES (2000,1,2,3,6)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico (dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES (2000,1,3,3,5)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico (dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES (2000,2,1,5,3)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico (dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES (2000,2,2,5,4)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico (dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES (2000,2,3,5,5)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Inserts the same six topic mappings for base year 2001; only the year differs from the 2000
    ''' block.
    ''' </summary>
    Public Sub subInsertDirfColunaTopico2001()
        glbSql1 = "INSERT INTO DirfColunaTopico(dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES(2001,1,1,3,1)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico(dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES(2001,1,2,3,6)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico(dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES(2001,1,3,3,5)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico(dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES(2001,2,1,5,3)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico(dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES(2001,2,2,5,4)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico(dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico) "
        glbSql2 = " VALUES(2001,2,3,5,5)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)


    End Sub

    ''' <summary>
    ''' Inserts the six topic mappings for base year 2002. The extra spaces around the column names
    ''' are ignored by SQL, so these statements match the 2001 ones apart from the year.
    ''' </summary>
    Public Sub subInsertDirfColunaTopico2002()
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2002,1,1,3,1)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2002,1,2,3,6)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2002,1,3,3,5)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2002,2,1,5,3)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2002,2,2,5,4)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(2002,2,3,5,5)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

    End Sub

End Module
