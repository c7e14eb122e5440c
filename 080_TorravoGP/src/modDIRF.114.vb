' Adds 51 rows to the TipoRelatorioXCampo table, each pairing cdTipoRelatorio 7 with one fixed
' cdCampo value. The single routine builds every INSERT by joining two shared global strings:
' glbSql1 holds the column list and glbSql2 holds the VALUES clause. It then hands the text to
' supCreateRecordset from SULibrary, along with the global connection settings. Statements go out
' one at a time in the order written, with no loop, lookup or condition. The caller must therefore
' set up the database globals first and decide whether the rows are already present.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no arguments and returns nothing, relying on glbDatabase, glbDataBaseODBC and
    ''' glbPlataforma being set before the call. Because the three-line blocks run strictly top to
    ''' bottom, the rows are sent in exactly the order listed here. The routine opens no transaction
    ''' and does no rollback of its own, so if a later statement fails, the rows from the blocks
    ''' before it have already been sent.
    ''' </summary>
    Public Sub subInsertTipoRelatorioXCampo2007()

        ' glbSql1 and glbSql2 are shared globals rather than locals, so every block overwrites
        ' them. Any other code that reads them after this routine returns sees the column list and
        ' " VALUES(7,312)" from the last block.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The trailing space in glbSql1 and the leading space in glbSql2 join into a double space,
        ' which SQL ignores. For this block the text sent is "INSERT INTO
        ' TipoRelatorioXCampo(cdTipoRelatorio,cdCampo)  VALUES(7,2)".
        glbSql2 = " VALUES(7,2)"
        ' The fixed second argument, the two database globals, TipoRecordset.Padrao and
        ' glbPlataforma are the same in every block. Only the concatenated statement changes
        ' between calls. Any value the call might produce is not examined here, so nothing in this
        ' routine reacts to a failed insert.
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        ' Each block is self-contained. To add a field for cdTipoRelatorio 7, copy one three-line
        ' block and change only the second number in glbSql2. To remove one, delete its whole
        ' block so that no stale glbSql2 is sent.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,13)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        ' The statement text is built only from literals, so no outside input is inserted into the
        ' SQL string.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,169)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,170)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,207)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        ' The values 212 through 215 form a consecutive run. The blocks otherwise follow the order
        ' in which the numbers appear, and nothing in the code depends on that order.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,212)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,213)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,214)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,215)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        ' From here, consecutive cdCampo values from 223 up to 240 follow one per block. Each
        ' block differs from its neighbour only in the last digit or two of glbSql2.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,223)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,224)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,225)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,226)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,227)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,228)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,229)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,230)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        ' No check against existing rows is made before sending. If the routine runs a second
        ' time, the same (7, cdCampo) pairs are sent again, and whether that adds duplicates or
        ' raises an error depends on the table's keys.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,231)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,232)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,233)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,234)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,235)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,236)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,237)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,238)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,239)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,240)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        ' The run restarts at 242 after 240. The list covers only the numbers written out here and
        ' is not generated from a range.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,242)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,243)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,244)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,245)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,246)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        ' The cdTipoRelatorio value 7 is repeated as a literal in every glbSql2. Changing the
        ' target type means editing all 51 VALUES clauses, not just one.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,257)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,273)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        ' The values 284 through 290 form another consecutive run, one block each.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,284)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,285)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,286)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,287)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,288)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,289)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,290)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        ' The final run covers 304 through 312 consecutively and ends the list.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,304)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,305)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,306)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,307)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,308)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,309)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,310)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,311)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        ' This is the last insert. After it, glbSql1 still holds the column list and glbSql2 holds
        ' " VALUES(7,312)" when control returns to the caller.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,312)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

    End Sub

End Module
