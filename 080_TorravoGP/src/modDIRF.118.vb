' Registers a fixed set of field codes for report type 7 by inserting rows into the
' TipoRelatorioXCampo link table, one row per cdTipoRelatorio/cdCampo pair. Each row is built as a
' literal INSERT statement in the shared globals glbSql1 and glbSql2, and handed to
' supCreateRecordset in execute mode. Every call passes the same connection globals, so the caller
' must have glbDatabase, glbDataBaseODBC and glbPlataforma pointing at the target database first.
' The rows are written in the order they appear in the code, with no lookup beforehand.
Partial Module modDIRF

    ''' <summary>
    ''' Runs 51 separate INSERT statements, all with cdTipoRelatorio 7. The comment headings split
    ''' them into eight groups of 9, 7, 6, 7, 5, 5, 5 and 7 rows. Nothing here checks whether a pair
    ''' already exists, so whether a second run adds duplicates or fails depends on the table's
    ''' constraints. The sub has no error handler of its own, so if a call raises an exception, the
    ''' later inserts are not run and the earlier ones stay written.
    ''' </summary>
    Public Sub subInsertTipoRelatorioXCampo2009()

        'linha 1
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The full statement is glbSql1 followed by glbSql2. glbSql1 ends with a space and glbSql2
        ' starts with one, so here the result is "INSERT INTO
        ' TipoRelatorioXCampo(cdTipoRelatorio,cdCampo)  VALUES(7,2)". The doubled space does not
        ' change the SQL. Both operands are strings, so + concatenates them.
        glbSql2 = " VALUES(7,2)"
        ' The statement text is the first argument, and the other arguments are the same on every
        ' call in this sub. TipoRecordset.rsExecute selects the action-statement mode, and the
        ' call's return value is not used.
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        ' Both globals are reassigned before each call even though glbSql1 never changes. That way
        ' each statement stands on its own and does not depend on what any earlier step left in
        ' the shared variables.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,13)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,169)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,170)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,207)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,212)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,213)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,214)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,215)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        'linha2
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The second group adds the consecutive codes 223 through 229, one statement per code.
        glbSql2 = " VALUES(7,223)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,224)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,225)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,226)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,227)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,228)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,229)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        'Linha3
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The third group continues straight on with 230 through 235, six rows. So from 223 up to
        ' 235 there is no gap across the group boundary.
        glbSql2 = " VALUES(7,230)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,231)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,232)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,233)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,234)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,235)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        'linha4
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The fourth group runs 236 to 240 and then 242 and 243. Code 241 is not inserted for type
        ' 7 anywhere in this sub.
        glbSql2 = " VALUES(7,236)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,237)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,238)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,239)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,240)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,242)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,243)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        'Linha5
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The fifth group starts with 244 to 246, continuing the run from the fourth group.
        glbSql2 = " VALUES(7,244)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,245)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,246)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' After 246 the next code written is 257, so 247 through 256 are not linked to type 7 by
        ' this sub.
        glbSql2 = " VALUES(7,257)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The value 0 is inserted as a literal cdCampo exactly like the other codes, with no
        ' special handling. It is the last row of the fifth group, written after 257 and before
        ' 273.
        glbSql2 = " VALUES(7,0)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        'Linha6
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The sixth group writes 273 and then the run 284 to 287.
        glbSql2 = " VALUES(7,273)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,284)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,285)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,286)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,287)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        'Linha 7
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The seventh group continues from 287 with 288 to 290 and then jumps to 304 and 305.
        glbSql2 = " VALUES(7,288)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,289)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,290)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,304)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,305)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        'linha8

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The eighth group writes the consecutive codes 306 through 312, seven rows. It carries on
        ' directly from 305 in the group before.
        glbSql2 = " VALUES(7,306)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,307)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,308)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,309)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,310)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,311)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' This is the last statement. When the sub returns, glbSql1 and glbSql2 still hold its
        ' text, so any code that reads those globals before reassigning them sees the
        ' VALUES(7,312) insert.
        glbSql2 = " VALUES(7,312)"
        supCreateRecordset(glbSql1 + glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsExecute, glbPlataforma)

        'Fim 

    End Sub

End Module
