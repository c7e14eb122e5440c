' Links report type 7 to a fixed list of field codes by inserting one row per code into the
' TipoRelatorioXCampo table. Every insert is built from the shared module-level strings glbSql1
' and glbSql2 and then handed to supCreateRecordset from SULibrary, which executes it against the
' connection described by the glbDatabase, glbDataBaseODBC and glbPlataforma globals. The
' statements run strictly one after another in the written order, 51 in total. Nothing is read
' back, checked or rolled back by this code.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no arguments and returns nothing, so its only effect is on the database and on the
    ''' shared SQL globals. Whatever glbDatabase, glbDataBaseODBC and glbPlataforma hold when it
    ''' starts is passed unchanged to every call, so they must already describe a usable connection.
    ''' No check is made for rows that already exist, so running the sub again sends the same 51
    ''' inserts a second time, and the table's own keys decide the outcome.
    ''' </summary>
    Public Sub subInsertTipoRelatorioXCampo2015()

        ' The column list is the same in every block. It ends with a space and glbSql2 begins with
        ' one, so the joined text always has a gap between the closing parenthesis and VALUES.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' Worked example: glbSql1 + glbSql2 gives "INSERT INTO
        ' TipoRelatorioXCampo(cdTipoRelatorio,cdCampo)  VALUES(7,2)". The double space is legal
        ' SQL, and both parts are String, so + simply concatenates them.
        glbSql2 = " VALUES(7,2)"
        ' The result of supCreateRecordset is ignored, and the same 0, connection globals,
        ' TipoRecordset.Execucao and glbPlataforma are passed each time. With no Try block or On
        ' Error here, an exception from any call ends the sub, and the later pairs are never sent.
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        ' Each block overwrites glbSql1 and glbSql2 before executing. Any other code that reads
        ' these globals afterwards sees only the statement written last, not one it built itself.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,13)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,169)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,170)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,207)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,212)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,213)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,214)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,215)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        ' Codes 223 through 240 follow as consecutive blocks, each differing only in the second
        ' number of VALUES.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,223)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,224)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,225)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,226)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,227)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,228)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,229)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,230)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,231)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,232)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,233)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,234)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,235)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,236)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,237)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,238)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,239)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,240)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        ' The list jumps from 240 to 242, so no row for code 241 is inserted. The inserted pairs
        ' are exactly the literals written here, with no range or loop behind them.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,242)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,243)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,244)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,245)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,246)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,257)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        ' The codes are written as literals, so a typo in any number is inserted just as written.
        ' This sub applies no range or validity check to them.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' Code 0 is sent like every other value, as the 34th insert.
        glbSql2 = " VALUES(7,0)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        ' Rows are sent in the written order rather than sorted order, so the pair with 0 goes in
        ' between the pairs for 257 and 273.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,273)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,284)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,285)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,286)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,287)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,288)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,289)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,290)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        ' To add a code, copy one three-line block and change only the second number in VALUES.
        ' Keeping the first value at 7 ties the new row to the same report type as all the others.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,304)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,305)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,306)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,307)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,308)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,309)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,310)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,311)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        ' This is the last statement. After it runs, glbSql1 and glbSql2 keep the (7,312) insert
        ' text until some other code assigns them.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,312)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

End Module
