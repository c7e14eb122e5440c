' Links report type 7 to a fixed list of field codes by running 42 INSERT statements, one per
' code, against the TipoRelatorioXCampo table. Each statement is assembled in the module-level
' strings glbSql1 and glbSql2 and handed to supCreateRecordset in direct-execution mode, using the
' shared glbDatabase, glbDataBaseODBC and glbPlataforma values. The calls run strictly one after
' another. Because those connection globals are read at each call, they must already be set up
' before the sub runs. The sub is self-contained, with no parameters and no return value.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Writes a fixed set of rows, all with cdTipoRelatorio 7, one statement per field code.
    ''' Nothing here checks whether a pair already exists before inserting, so running it again
    ''' sends the same 42 INSERTs again. What the database does with repeats depends on the table's
    ''' own constraints.
    ''' </summary>
    Public Sub subInsertTipoRelatorioXCampo2002()
        ' The column list is rebuilt into glbSql1 for every statement even though it never
        ' changes. Every block overwrites glbSql1 and glbSql2, so they only ever hold the
        ' statement being sent at that moment.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' Only the VALUES part differs between blocks. The first number, 7, is the report type
        ' shared by every row. The second number is the field code, 2 in this case.
        glbSql2 = " VALUES(7,2)"
        ' The result of supCreateRecordset is tested, but the Then branch is empty. A failed
        ' insert therefore neither stops the sub nor is reported here, and the next block runs
        ' regardless. The 0 and the trsExecutarDireto option are passed the same way on every
        ' call.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        ' The blocks that follow repeat the same three steps and change only the field code. The
        ' resulting order is 2, 13, 169, 170, 207, then runs of consecutive codes.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,13)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,169)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,170)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,207)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        ' Starts the run 212 through 215, four consecutive codes, one block each.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,212)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,213)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,214)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,215)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        ' Starts the longest consecutive run, 223 through 240, which is 18 blocks. Each block
        ' inserts the next code up.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,223)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,224)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,225)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,226)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,227)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,228)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,229)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,230)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,231)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,232)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,233)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,234)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,235)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,236)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,237)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,238)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,239)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,240)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        ' The list jumps from 240 to 242, so 241 is not linked by this sub. The run continues
        ' through 246.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,242)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,243)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,244)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,245)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,246)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        ' Code 257 stands alone between the 242–246 run and the codes that follow.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,257)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        ' Field code 0 is inserted like any other value, and it breaks the otherwise ascending
        ' order. The inserts are independent of each other, so where it sits in the sequence does
        ' not change which rows are written.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        ' Code 273 is inserted on its own, before the final consecutive run.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,273)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        ' Begins the last run, 284 through 290, seven blocks ending the sub.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,284)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,285)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,286)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,287)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,288)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,289)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If

        ' This final block adds the 42nd row, (7, 290). After it, glbSql1 and glbSql2 still hold
        ' this statement's text when the sub returns.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,290)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsExecutarDireto, glbPlataforma) Then
        End If
    End Sub
End Module
