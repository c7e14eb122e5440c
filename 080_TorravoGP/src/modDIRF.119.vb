' Links report type 7 to a fixed series of field codes by running one INSERT into
' TipoRelatorioXCampo per field. Each statement is built in the shared globals glbSql1 and
' glbSql2, joined, and passed to supCreateRecordset from SULibrary along with the module-wide
' glbDatabase, glbDataBaseODBC and glbPlataforma values. The inserts run strictly in source order,
' one call per block, and the result of one call does not change which statements follow. Because
' glbSql1 and glbSql2 are overwritten here, any text they held before the call is gone when it
' returns.
Imports SULibrary

Partial Module modDIRF


  ''' <summary>
  ''' Takes no arguments and returns nothing; its whole effect is the rows it sends, each pairing
  ''' cdTipoRelatorio 7 with the cdCampo number written in that block. No code here checks whether a
  ''' pair already exists, so whether calling this twice adds duplicate rows or fails is up to the
  ''' table, not to this method.
  ''' </summary>
  Public Sub subInsertTipoRelatorioXCampo2010()

    ' The fixed head ends in a space and the tail starts with one, so the joined text has two
    ' spaces before VALUES, which SQL treats the same as one.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    ' The & operator turns the integer literal into its decimal text, so this block yields
    ' VALUES(7,2) and the full statement INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo)
    ' VALUES(7,2).
    glbSql2 = " VALUES(7," & 2 & ")"

    ' The If body is empty, so a False result leads to no action and the next block still runs.
    ' The literal 0 and TipoRecordset.Somente_leitura are passed identically in every block, so
    ' any change to how the statement is sent must be made in each call.
    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    ' Every block repeats the same head string and changes only the number in glbSql2, so adding a
    ' field to report type 7 means copying one block and editing the number after 7.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 13 & ")"

    ' glbSql1 & glbSql2 is concatenated again at each call, so the statement sent always reflects
    ' the two assignments just above it and never text left from an earlier block.
    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    ' 169 and 170 are sent as two separate statements; each row is its own call, not a multi-row
    ' VALUES list.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 169 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 170 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    ' The codes are not contiguous: after 207 the next block is 212, so 208 through 211 get no row
    ' for report type 7.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 207 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    ' 212 through 215 are a consecutive run, one block and one call per code.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 212 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 213 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 214 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 215 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    ' From 223 to 240 every code in the range gets its own block, an unbroken run that continues
    ' down to the block for 240.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 223 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 224 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 225 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 226 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 227 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 228 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 229 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    ' The run goes on with 230, still in ascending order, so the order of rows sent matches
    ' numeric order in this stretch.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 230 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 231 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 232 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 233 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 234 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 235 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 236 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 237 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 238 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 239 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 240 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    ' 241 has no block, so the sequence resumes at 242 after the block for 240.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 242 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 243 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 244 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    ' 242 through 246 form another short consecutive run before the jump to 257.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 245 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 246 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    ' 257 stands alone; the blocks for 247 through 256 are not present, so those codes get no row.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 257 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    ' This block sends cdCampo 0, placed between 257 and 273, so the rows are not sent in
    ' ascending order; the statement ends in VALUES(7,0).
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 0 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    ' After the 0 block the ascending order resumes with 273.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 273 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    ' 284 through 290 follow as a consecutive run of seven single-row inserts.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 284 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 285 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 286 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 287 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 288 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 289 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 290 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    ' 304 through 312 form the last run, nine blocks in ascending order.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 304 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 305 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 306 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 307 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    ' Like every block before it, this one overwrites both globals before the call, so nothing
    ' carries over from the 307 statement.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 308 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 309 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 310 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 311 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If

    ' Last insert; after it returns, glbSql1 and glbSql2 still hold this statement's text, ending
    ' in VALUES(7,312), for any later code that reads them before assigning them.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7," & 312 & ")"

    If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma) Then

    End If


  End Sub


End Module
