' Seeds the TipoRelatorioXCampo link table with 51 rows, each pairing cdTipoRelatorio 7 with one
' cdCampo code from a fixed list. The single sub builds every INSERT by writing the shared globals
' glbSql1 and glbSql2. It passes their concatenation to supCreateRecordset from SULibrary,
' together with the database, ODBC and platform globals. Statements run one at a time in the
' listed order, and the result of a call never changes the flow. Each insert is its own call, and
' this sub begins no transaction around them.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no input and returns nothing. Its only effects are the 51 supCreateRecordset calls and
    ''' leaving glbSql1 and glbSql2 holding the text of the final insert. Every call passes the same
    ''' glbDatabase, glbDataBaseODBC and glbPlataforma values. This sub reads them but never assigns
    ''' them, so they must already describe the intended connection before it is called.
    ''' </summary>
    Public Sub subInsertTipoRelatorioXCampo2008()

        ' glbSql1 carries the fixed column list and ends with a space. It is reassigned to the
        ' same text before every insert, so each block stands alone and can be moved, copied or
        ' removed without depending on its neighbours.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' glbSql2 starts with a space too, so the joined statement reads "INSERT INTO
        ' TipoRelatorioXCampo(cdTipoRelatorio,cdCampo)  VALUES(7,2)" with two spaces before
        ' VALUES, which SQL treats as ordinary whitespace. Both values are integer literals, so no
        ' quoting or parameters are involved.
        glbSql2 = " VALUES(7,2)"
        ' An INSERT yields no rows to read, and the If body is empty, so True and False both fall
        ' through to the next block. A failed insert therefore leaves one pair absent rather than
        ' stopping the sequence, and nothing here records which pair it was.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        ' From here on each block differs from the first only in the cdCampo literal in glbSql2.
        ' cdTipoRelatorio stays 7 in all 51 statements.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,13)"
        ' No existence check precedes any insert, so a second call to this sub issues the same 51
        ' statements again. Whether that adds duplicate pairs or makes the calls return False
        ' depends on keys defined on the table itself, and in either case the flow continues to
        ' the end.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,169)"
        ' 169 and 170 are adjacent codes but still go through two separate calls, because each
        ' call sends exactly one VALUES row.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,170)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,207)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,212)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,213)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,214)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,215)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        ' From 223 the codes rise by one up to 240, eighteen blocks in all, each a separate trip
        ' through supCreateRecordset.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,223)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,224)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,225)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,226)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,227)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,228)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,229)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,230)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,231)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,232)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,233)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,234)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,235)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,236)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,237)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,238)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,239)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,240)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        ' The run resumes at 242 after 240, so 241 is not among the inserted codes, and a lookup
        ' of the pair (7,241) finds no row added by this sub.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,242)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,243)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,244)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,245)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,246)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,257)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        ' cdCampo 0 is inserted like any other code and sits between 257 and 273, so the list is
        ' not strictly ascending. Nothing in this sub reads the rows back, so its position has no
        ' effect on the other inserts.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,273)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        ' 284 through 290 form another consecutive run of seven codes, inserted in rising order.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,284)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,285)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,286)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,287)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,288)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,289)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,290)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        ' 304 through 312 are the last nine codes. With them the sub reaches its total of 51
        ' inserts, one for each identical If block.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,304)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,305)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,306)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,307)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,308)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,309)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,310)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,311)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

        ' This is the final insert, (7,312). After it runs, glbSql1 and glbSql2 keep this
        ' statement's text, so any code that reads those globals next sees this insert unless it
        ' assigns them first.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,312)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.R4, glbPlataforma) Then
        End If

    End Sub

End Module
