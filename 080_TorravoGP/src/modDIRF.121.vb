' Registers a fixed set of field codes against report type 7 by writing one row per code into the
' TipoRelatorioXCampo link table. The single Sub builds each INSERT in two module-level strings,
' glbSql1 and glbSql2, then passes their concatenation to supCreateRecordset together with the
' shared database, ODBC, recordset-type and platform globals. Because glbSql1 and glbSql2 are
' overwritten before every call, whatever text they held before the Sub runs is lost, and
' afterwards they hold the last statement. The statements run one after another in source order,
' and nothing here checks whether a pair already exists before inserting it.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Issues 51 INSERT statements, all with cdTipoRelatorio = 7, so report type 7 ends up linked
    ''' to 51 cdCampo values. The codes are: 2, 13, 169, 170, 207, 212–215, 223–240, 242–246, 257,
    ''' 0, 273, 284–290 and 304–312. Calling the Sub a second time sends the same 51 statements
    ''' again, and whether that raises errors or leaves duplicate pairs depends on the table's keys,
    ''' not on this code.
    ''' </summary>
    Public Sub subInsertTipoRelatorioXCampo2012()

        ' glbSql1 is reassigned to the same column list before every insert, so each statement is
        ' rebuilt from scratch rather than appended to the previous one. glbSql1 ends with a space
        ' and glbSql2 starts with one, so the joined text has two spaces before VALUES, which SQL
        ' parsing ignores. For example, the first pair joins to INSERT INTO
        ' TipoRelatorioXCampo(cdTipoRelatorio,cdCampo)  VALUES(7,2).
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,2)"

        ' Each call passes the same trailing arguments, so only the SQL text changes from one
        ' insert to the next. Nothing in this Sub wraps the calls in one unit, so each row is sent
        ' on its own. If a call throws, the Sub stops there, and the rows already sent are not
        ' undone by anything in this method.
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,13)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' Codes 169 and 170 are a consecutive pair, added one statement each in ascending order.
        glbSql2 = " VALUES(7,169)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,170)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' Code 207 stands alone. The next run starts at 212, so 208 through 211 are not linked to
        ' type 7 by this Sub.
        glbSql2 = " VALUES(7,207)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' Codes 212 to 215 form a run of four consecutive inserts.
        glbSql2 = " VALUES(7,212)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,213)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,214)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,215)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' This begins the longest run, 223 to 240 inclusive. That is 240 − 223 + 1 = 18
        ' statements, each differing from the last only by one in cdCampo.
        glbSql2 = " VALUES(7,223)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,224)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,225)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,226)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,227)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,228)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,229)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,230)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,231)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,232)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,233)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,234)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,235)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,236)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,237)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,238)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,239)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,240)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        ' Code 241 is not in the list, so after the run ending at 240 the sequence resumes at 242
        ' and continues through 246.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,242)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,243)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,244)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,245)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,246)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        ' Code 257 is a single entry between the 242–246 run and the rows that follow.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,257)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        ' This row writes cdCampo = 0 and breaks the otherwise ascending order, sitting between
        ' 257 and 273. The database receives it as just another pair (7,0), because this method
        ' treats every value the same way.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,0)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        ' Code 273 is another single entry. The next run begins at 284.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,273)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        ' Codes 284 to 290 form a run of seven consecutive inserts, since 290 − 284 + 1 = 7.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,284)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,285)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,286)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,287)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,288)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,289)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,290)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        ' The last run, 304 to 312, adds nine more rows (312 − 304 + 1 = 9). 1 + 1 + 2 + 1 + 4 +
        ' 18 + 5 + 1 + 1 + 1 + 7 + 9 = 51 statements in total.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,304)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,305)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,306)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,307)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,308)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,309)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,310)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,311)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

        ' Code 312 is the final pair written. After this assignment, glbSql1 and glbSql2 keep this
        ' statement's text once the Sub returns.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,312)"

        ' This is the last of the 51 calls. When it returns, the Sub ends without reading any
        ' recordset and without reporting how many rows were affected, so callers see no count or
        ' status from this method.
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TipoRSBDk, glbPlataforma)

    End Sub

End Module
