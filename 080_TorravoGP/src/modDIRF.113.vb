' Links report type 7 to a fixed list of field codes by inserting one row per pair into
' TipoRelatorioXCampo. Each INSERT is built from two shared module-level strings: glbSql1 holds
' the table and column list, and glbSql2 holds the values. Their concatenation goes to
' supCreateRecordset from SULibrary, together with the global database handles and the platform
' setting. Those globals must be initialised before the sub is called. The statements then run one
' call at a time, in the order written. Partial Module lets modDIRF keep other members in other
' files that share this module scope.
Imports SULibrary

Partial Module modDIRF


    ''' <summary>
    ''' Sends 43 inserts, every one with cdTipoRelatorio 7. The sub takes no parameters and returns
    ''' nothing, so its only effects are on the database and on glbSql1 and glbSql2, which still
    ''' hold the last statement afterwards. It reads no existing rows first, so a second call sends
    ''' the same 43 inserts again, and the table's own constraints decide what happens to repeated
    ''' pairs. There is no Try block, so an exception from supCreateRecordset leaves the sub at
    ''' once. Rows already inserted remain, and the pairs after the failing one are never sent.
    ''' </summary>
    Public Sub subInsertTipoRelatorioXCampo2004()

        ' The column list is reassigned before every insert even though it never changes. Each
        ' block is therefore self-contained and can be copied, moved or deleted on its own without
        ' touching its neighbours.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The leading space keeps the closing parenthesis of the column list apart from VALUES
        ' once glbSql1 and glbSql2 are joined. For example, the result is
        ' "...(cdTipoRelatorio,cdCampo)  VALUES(7,2)".
        glbSql2 = " VALUES(7,2)"

        ' Both numbers are literals written into the text, so no quoting or parameter handling is
        ' needed. TipoRecordset.Insert_Record selects supCreateRecordset's insert mode. The
        ' remaining arguments are the same shared globals for every call.
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,13)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,169)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,170)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        ' The codes are not one range. They jump from 170 to 207 and then to 212, so adding a code
        ' means adding a new assignment pair and call rather than widening a loop.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,207)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,212)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,213)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,214)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,215)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        ' From here, cdCampo runs without gaps from 223 up to 240, one block per value.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,223)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,224)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,225)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,226)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,227)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,228)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,229)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,230)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,231)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,232)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,233)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,234)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,235)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,236)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,237)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,238)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,239)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,240)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        ' The sequence resumes at 242, so 241 is not linked. It then continues through 246.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,242)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,243)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,244)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,245)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,246)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        ' 257 stands alone between the 242–246 run and the later codes.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,257)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' cdCampo 0 is inserted like any other code. It sits out of ascending order, between 257
        ' and 273. Any rule that reads these rows in insertion order would see it in that
        ' position.
        glbSql2 = " VALUES(7,0)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)


        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' 273 is another single code, followed by the consecutive run that starts at 284.
        glbSql2 = " VALUES(7,273)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' 284 through 290 are linked one block per value, giving seven consecutive rows.
        glbSql2 = " VALUES(7,284)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,285)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,286)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,287)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,288)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,289)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,290)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' 304 is the final pair. After this call, glbSql1 and glbSql2 hold this statement's text
        ' until other code reassigns them.
        glbSql2 = " VALUES(7,304)"

        ' The method's last call. If it succeeds, all 43 pairs have been sent in the order listed
        ' above.
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Insert_Record, glbPlataforma)


    End Sub


End Module
