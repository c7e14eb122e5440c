' Adds a fixed set of rows to the TipoRelatorioXCampo table, linking report type 7 to a list of
' field codes. The single routine builds each statement in the shared globals glbSql1 and glbSql2
' and sends it through supCreateRecordset, using the global connection values glbDatabase,
' glbDataBaseODBC and glbPlataforma. Those globals must already be set before the routine is
' called. The routine runs one statement per row, all of the same shape, and has no loop or list
' of codes that could be changed in one place.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GP.Comum.modComum

Partial Module modDIRF

#Region "Scripts SQL: DIRF 2014"

    ''' <summary>
    ''' Runs 51 separate INSERT statements, every one with cdTipoRelatorio 7, each followed by an If
    ''' with an empty body. The Boolean from supCreateRecordset is never read, so a False return
    ''' from one insert does not stop the inserts after it. The routine does not check for existing
    ''' rows before inserting, so whether a second run adds duplicate rows or fails depends on the
    ''' table. When it ends, glbSql1 and glbSql2 still hold the text of the last statement.
    ''' </summary>
    Public Sub subInsertTipoRelatorioXCampo2013()

        ' glbSql1 holds the fixed column list and is reassigned before every insert, even though
        ' its text never changes. Any code that reads glbSql1 later will see this text, not
        ' whatever it held before the call.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' glbSql2 carries only the VALUES part, with the report type first and the field code
        ' second, in the order the column list gives. Joined with glbSql1 here it reads "INSERT
        ' INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo)  VALUES(7,2)". The space at the end of
        ' glbSql1 and the space at the start of glbSql2 leave two spaces between the parts.
        glbSql2 = " VALUES(7,2)"
        ' The complete statement is passed as one string, followed by 0, the two global database
        ' values, the RS_SOMENTE_LEITURA recordset type and glbPlataforma. The same argument list
        ' is repeated for every insert below, so a change to the connection or the recordset type
        ' has to be made in all 51 calls.
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        ' Each block repeats the pattern above and changes only the second number in VALUES. To
        ' add a field to report type 7, copy one whole block: both assignments and the call.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,13)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        ' Codes 169 and 170 are consecutive, but they are still sent as two separate statements,
        ' not as one multi-row insert.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,169)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,170)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        ' The codes jump here from 170 to 207. Only the codes written out in these statements are
        ' linked, and there is no range logic that fills the gaps.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,207)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        ' Starts a run of four consecutive codes, 212 through 215, each with its own block.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,212)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,213)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,214)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,215)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        ' Starts the longest unbroken run, 223 through 240, 18 statements in a row that differ
        ' only in the second value.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,223)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,224)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,225)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,226)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,227)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,228)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,229)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,230)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,231)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,232)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,233)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,234)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,235)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,236)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,237)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,238)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,239)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        ' 240 ends that run. The next block uses 242, so code 241 is not among the codes this
        ' routine inserts for report type 7.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,240)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        ' Starts the run 242 through 246. After 246 the codes jump to 257.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,242)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,243)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,244)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,245)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,246)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        ' 257 is the only code between 246 and 273, and the statement after it breaks the
        ' ascending order.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,257)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        ' This statement inserts field code 0 for report type 7 and sits between 257 and 273,
        ' outside the otherwise ascending order. Because every insert is a separate statement, its
        ' position only affects the order in which the rows are sent, not which rows end up being
        ' added.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        ' 273 stands alone, between the code 0 insert and the run that starts at 284.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,273)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        ' Starts the run 284 through 290, seven consecutive codes inserted one statement at a
        ' time.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,284)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,285)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,286)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,287)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,288)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,289)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,290)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        ' Starts the last run, 304 through 312, nine consecutive codes. It follows 290 directly,
        ' with no inserts for the codes in between.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,304)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,305)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,306)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,307)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,308)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,309)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,310)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,311)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

        ' This last insert uses code 312. After the sub returns, glbSql2 still holds "
        ' VALUES(7,312)" and glbSql1 the column list, until other code overwrites them.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,312)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_SOMENTE_LEITURA, glbPlataforma) Then

        End If

    End Sub

#End Region

End Module
