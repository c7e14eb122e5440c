' Adds the 2012 base-year rows to the DirfVerbaTopico table, one INSERT per row, from a single
' parameterless Sub in the partial module modDIRF. Each row ties a verba code (cdVerba) to a topic
' and subtopic (cdTopico, cdSubTopico), with a month number (nrMes) and a '+' or '-' in
' inOperacao. Every statement is built in the shared globals glbSql1 and glbSql2 and handed to
' supCreateRecordset with the same company database, ODBC and platform globals. No step reads the
' result of an earlier one, so the 36 inserts are independent and the order only sets the order in
' which rows are written.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Runs the same three-step pattern 36 times: set the column list, set the VALUES clause,
    ''' execute the pair. It takes no input and does not check whether the rows already exist, so
    ''' calling it again sends the same INSERTs again; whether that fails or duplicates rows depends
    ''' on the table's keys. When it returns, glbSql1 and glbSql2 still hold the last statement, so
    ''' code that reads those globals afterwards sees that text.
    ''' </summary>
    Sub subInsertDirfVerbaTopico2012_2()

        ' The column list is identical in every step and is reassigned each time rather than set
        ' once. That keeps each block self-contained if one is copied or removed, but any column
        ' change must be repeated in all 36 places.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Values are literal text in column order: year 2012, the operation sign as a quoted
        ' string, then nrMes, cdTopico, cdSubTopico and cdVerba as unquoted numbers. The leading
        ' space in glbSql2 keeps the concatenated SQL valid after the closing parenthesis of
        ' glbSql1.
        glbSql2 = " VALUES(2012,'+',13,5,3,567)"
        ' Executes the joined statement as an exec-type call (TipoRecordset.tpEXEC) against the
        ' company database. The other arguments are the same in every call here, including the
        ' literal 128.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,3,568)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'-',13,5,3,1377)"
        ' The same verba can appear with different signs under different subtopics. 1377 is
        ' subtracted under topic 5 subtopic 3 here, added under subtopic 4 below, and subtracted
        ' again under subtopic 1 further down.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,4,526)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,4,552)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,4,1299)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,4,1377)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Rows with nrMes 0 start here. In this Sub, every nrMes 0 row uses topic 3 or 4, and
        ' every nrMes 13 row uses topic 5.
        glbSql2 = " VALUES(2012,'+',0,3,6,527)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,6,528)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,6,553)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,6,554)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,6,1158)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,6,1197)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Topic 5 subtopic 1 mixes signs. Verbas 548–551, 567, 568 and 556 are added. 526, 1299,
        ' 529, 552, 1377, 452, 455 and 458 are subtracted, in this block and in the closing block.
        glbSql2 = " VALUES(2012,'+',13,5,1,548)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,1,549)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,1,550)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,1,551)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,1,567)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,1,568)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'-',13,5,1,526)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'-',13,5,1,1299)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'-',13,5,1,529)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,1,556)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' 529 and 556 swap signs between subtopics. 529 is '-' under subtopic 1 but '+' under
        ' subtopic 5, and 556 is '+' under subtopic 1 but '-' under subtopic 5.
        glbSql2 = " VALUES(2012,'+',13,5,5,529)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'-',13,5,5,556)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 1158 is also inserted under topic 3 subtopic 6 above, so it is listed in two
        ' subtopics of topic 3 with the same '+' sign.
        glbSql2 = " VALUES(2012,'+',0,3,7,1158)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Several verbas added under topic 5 subtopics 4, 6, 7 and 9 (for example 1299, 526, 552,
        ' 452) are subtracted under topic 5 subtopic 1 elsewhere in this Sub. Changing a verba's
        ' sign or subtopic therefore means checking every row that uses that verba, not just one.
        glbSql2 = " VALUES(2012,'+',13,5,6,1299)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,7,526)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,7,552)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,9,452)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This is the only row that uses topic 4. It pairs verba 1377 with nrMes 0, while the
        ' other 1377 rows sit under topic 5 with nrMes 13.
        glbSql2 = " VALUES(2012,'+',0,4,1,1377)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'-',13,5,1,552)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'-',13,5,1,1377)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'-',13,5,1,452)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'-',13,5,1,455)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This is the last of the 36 statements, so its text is what glbSql1 and glbSql2 hold when
        ' the Sub ends.
        glbSql2 = " VALUES(2012,'-',13,5,1,458)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpEXEC, glbPlataforma)

    End Sub

End Module
