' Seeds report-configuration tables with fixed rows by building INSERT statements as text and
' running each one through supCreateRecordset. One routine writes five layout rows into
' PosicaoCampoRelatorio for a report number supplied by the caller, in the company database. The
' other links report type 7 to a fixed list of field codes in TipoRelatorioXCampo, in the database
' reached through glbDatabase. Both reuse the shared glbSql1 and glbSql2 strings: each block
' assigns the column list first, then the values, and concatenates them in the call. Every call's
' result is tested, but neither branch does anything, so each routine carries on through all its
' inserts whatever each one returns.
Imports GP.Comum.modComum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Partial Module modDIRF

  ''' <summary>
  ''' Writes five rows for report prelatorio under cdTipoRelatorio 2. Three are fixed text labels
  ''' carried in dsConteudoInformado with nrCampoBoletim 9999, and two are positioned fields, 214
  ''' and 207. prelatorio is concatenated unquoted, so its string form must already be a valid SQL
  ''' literal for cdRelatorio; for example, 15 produces VALUES(2,15,9999,0,0,...).
  ''' </summary>
  Public Sub subInsertPosicaoCampoRelatorio2005(ByVal prelatorio As Object)
    ' The column list names eighteen columns, and each VALUES string below supplies eighteen
    ' values in the same order, so adding or moving a column means editing both strings in every
    ' block.
    glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " &
              "cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, " &
              "vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, " &
              "cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
    glbSql2 = " VALUES(2," & prelatorio & ",9999,0,0,' ',' ',10,0,0,'#','DIRF:2005',0,0,0,' ',' ',' ')"

    ' Runs against the company database pair. The empty If means the Boolean outcome is ignored,
    ' and the next insert proceeds either way.
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " &
              "cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, " &
              "vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, " &
              "cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
    glbSql2 = " VALUES(2," & prelatorio & ",9999,450,30,' ',' ',5,0,0,'#','CNPJ:',0,0,0,' ',' ',' ')"

    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " &
              "cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, " &
              "vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, " &
              "cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
    ' Unlike the label rows, this row names field 214 in nrCampoBoletim and leaves
    ' dsConteudoInformado blank, with width 20 and mask '#0' instead of '#'.
    glbSql2 = " VALUES(2," & prelatorio & ",214,450,825,' ',' ',20,0,0,'#0',' ',0,0,0,' ',' ',' ')"

    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " &
              "cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, " &
              "vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, " &
              "cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
    glbSql2 = " VALUES(2," & prelatorio & ",207,900,15,' ',' ',45,0,0,'#',' ',0,0,0,' ',' ',' ')"

    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " &
              "cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, " &
              "vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, " &
              "cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
    glbSql2 = " VALUES(2," & prelatorio & ",9999,0,1530,' ',' ',20,0,0,'#','ANO CALENDARIO: 2005',0,0,0,' ',' ',' ')"

    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
    End If
  End Sub
  ''' <summary>
  ''' Inserts one TipoRelatorioXCampo row per field code, all with cdTipoRelatorio 7, against
  ''' glbDatabase/glbDataBaseODBC rather than the company database used above. No step checks for
  ''' rows already present, so on a repeat run, whether rows are duplicated or individual inserts
  ''' are rejected depends on the table's keys. Because results are ignored, the run reaches the
  ''' last code either way.
  ''' </summary>
  Public Sub subInsertTipoRelatorioXCampo()

    ' Each block reassigns the same column header, so only glbSql2 changes from one insert to the
    ' next.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,2)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,13)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,169)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,170)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    ' Codes 207 and 214 are also the two field numbers the routine above places on the report
    ' layout, though that routine files them under type 2, not 7.
    glbSql2 = " VALUES(7,207)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,212)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,213)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,214)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,215)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,223)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,224)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,225)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,226)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,227)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,228)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,229)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,230)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,231)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,232)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,233)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,234)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,235)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,236)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,237)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,238)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,239)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,240)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    ' The codes rise from 223 through 240 and resume at 242, so 241 is not in the list.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,242)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,243)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,244)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,245)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If


    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,246)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,257)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If
    ' Code 0 is inserted here, after 257 and before 273, so the codes are not in ascending order
    ' across the routine.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,0)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,273)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If

    ' The last seven inserts cover 284 through 290 consecutively, and 290 is the final code
    ' written.
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,284)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,285)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,286)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,287)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,288)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,289)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If
    glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
    glbSql2 = " VALUES(7,290)"
    If supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
    End If
  End Sub
End Module
