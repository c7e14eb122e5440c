' Links report type 7 to a fixed list of fields by sending 51 INSERT statements into
' TipoRelatorioXCampo, one after another. Each statement is built in the shared strings glbSql1
' and glbSql2. glbSql1 holds the column list and glbSql2 holds the value pair. Both are
' overwritten before every call, then joined and passed to supCreateRecordset together with the
' shared database handles, the T_RENDIMENTO recordset kind and glbPlataforma. Every call's result
' is tested, but no branch acts on it, so the routine carries on to the next insert whatever the
' outcome. Nothing checks for pairs already present, so a second run sends every statement again.
Partial Module modDIRF

    ''' <summary>
    ''' Takes no arguments and returns nothing. Its effects are the rows sent to the database and
    ''' the last statement left in glbSql1 and glbSql2, which any later code reading those globals
    ''' will see.
    ''' </summary>
    Sub subInsertTipoRelatorioXCampo2011()

        ' The column list ends with a space and the value string begins with one. The first joined
        ' statement therefore reads INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo)
        ' VALUES(7,2), with two spaces between the halves, which SQL accepts as a single
        ' separator.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The first number is 7 in every block and only the second number changes. Adding another
        ' field to this report type means copying one block and changing that second value.
        glbSql2 = " VALUES(7,2)"

        ' Apart from the joined SQL text, all 51 calls pass the same arguments: the literal 0,
        ' glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO and glbPlataforma. Any change
        ' to how these statements are executed has to be repeated in every block.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        ' glbSql1 gets the same text in every block, so each block carries its whole statement. A
        ' block can be removed, moved or copied without relying on the one before it.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,13)"

        ' The If body is empty, so a failed insert here is neither reported by this routine nor a
        ' reason to stop the inserts that follow.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        ' No block reads anything produced by an earlier one. Reordering blocks changes only the
        ' order in which statements reach the database, not which statements are sent.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,169)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,170)"

        ' From here the field codes mostly ascend with gaps. For example, 169 and 170 follow 13
        ' directly, and 207 follows 170 with nothing between.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,207)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        ' 212 through 215 form a short run of four consecutive codes. 216 to 222 are not in the
        ' list, and the next block starts at 223.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,212)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,213)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,214)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,215)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        ' 223 through 240 are consecutive, which makes 18 inserts in a row and the longest
        ' unbroken run in this routine.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,223)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,224)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,225)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,226)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,227)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,228)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,229)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        ' Each block in this run differs from its neighbour only by one in the second value. That
        ' makes it easy to check the run for a skipped or doubled code by reading the glbSql2
        ' lines.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,230)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,231)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,232)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,233)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,234)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,235)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,236)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,237)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,238)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,239)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,240)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        ' 241 is not in the list: the run that ended at 240 resumes here at 242 and continues to
        ' 246.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,242)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,243)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,244)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,245)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,246)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        ' 257 stands alone between the run ending at 246 and the entries that follow.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,257)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        ' This pair uses cdCampo 0 and breaks the ascending order, sitting between 257 and 273.
        ' Its place in the sequence affects only when the statement is sent, not which rows
        ' result.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,0)"

        ' Like every other call here, a failure on this pair is ignored and execution continues
        ' with 273.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,273)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        ' 284 through 290 form a run of seven consecutive field codes, from this block down to the
        ' one setting 290.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,284)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,285)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,286)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,287)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,288)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,289)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,290)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        ' The last run, 304 through 312, adds nine pairs and completes the 51 sent for report type
        ' 7.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,304)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,305)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,306)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,307)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,308)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,309)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,310)"

        ' Counting from the top, this is the 50th call. Only the block for 312 follows.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,311)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,312)"

        ' After this final call returns, glbSql1 and glbSql2 still hold the statement for the pair
        ' 7 and 312 when control goes back to the caller.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.T_RENDIMENTO, glbPlataforma) Then

        End If

    End Sub

End Module
