' Registers a fixed set of field codes against report type 7 by inserting one row per code into
' TipoRelatorioXCampo. The single procedure builds each INSERT in the shared string globals
' glbSql1 and glbSql2, joins them, and passes the text to supCreateRecordset together with the
' global database, ODBC and platform values. The statements run one after another with no check on
' earlier outcomes, so a failure in one does not stop the rest, and the table can end up with only
' some of the 43 pairs. Nothing reads existing rows first, so calling the procedure twice issues
' every insert again.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.TipoRecordset

Partial Module modDIRF

    ''' <summary>
    ''' All 43 (cdTipoRelatorio, cdCampo) pairs share cdTipoRelatorio 7, and only the cdCampo
    ''' literal changes between blocks. To add or drop a field for this report type, copy or remove
    ''' one whole four-line block, so that the glbSql1 and glbSql2 assignments stay together with
    ''' their call.
    ''' </summary>
    Public Sub subInsertTipoRelatorioXCampo2006()

        ' glbSql1 holds the fixed column list and glbSql2 the VALUES clause. The two are
        ' concatenated with no separator, so the trailing space here and the leading space in
        ' glbSql2 keep the SQL words apart, giving text such as "...cdCampo)  VALUES(7,2)".
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The pair is written straight into the SQL as integer literals, so no quoting or
        ' parameters are involved. A new code must be a bare number in the same VALUES(7,n) shape.
        glbSql2 = " VALUES(7,2)"
        ' The statement text goes in as the first argument, along with False, the connection
        ' globals and the read-only recordset type. The Boolean result is compared to False, but
        ' the If body is empty, so either outcome falls through to the next block and no error is
        ' reported from here.
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        ' Both globals are reassigned before every call, so each call sees only its own statement.
        ' After the procedure returns, they still hold the last INSERT, the one for cdCampo 304.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,13)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,169)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,170)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        ' The codes are not contiguous: after 170 the list jumps to 207 and then to 212. A simple
        ' range loop could therefore not replace these blocks without listing the gaps.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,207)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        ' Codes 212 to 215 run consecutively, four inserts, followed by a gap up to 223.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,212)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,213)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,214)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,215)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        ' From here through 240 the codes run consecutively, 223 to 240 inclusive, which makes 18
        ' inserts. Code 241 is skipped before 242.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,223)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,224)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,225)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,226)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,227)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,228)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,229)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,230)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,231)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,232)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,233)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,234)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,235)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,236)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,237)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,238)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,239)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,240)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        ' Codes 242 to 246 form another consecutive run of five inserts.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,242)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,243)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,244)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,245)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,246)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        ' Code 257 stands alone between the 242 to 246 run and the 0 row.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,257)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        ' cdCampo 0 is inserted as an ordinary value between 257 and 273, so the list is not in
        ' ascending order. No step here depends on that order, because each block builds and
        ' submits its statement on its own.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,0)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        ' Codes from 273 onward follow the 0 row, and 274 to 283 do not appear.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,273)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        ' Codes 284 through 290 are consecutive, seven inserts.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,284)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,285)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,286)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,287)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,288)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,289)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,290)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If
        ' Code 304 is the last pair, bringing the total to 43 inserts counting the 0 row. After
        ' this call the procedure ends with no return value and no record of which inserts
        ' succeeded, so a caller cannot tell from here whether all pairs were written.
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,304)"
        If supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, tpPadraoSomenteLeitura, glbPlataforma) = False Then
        End If

    End Sub

End Module
