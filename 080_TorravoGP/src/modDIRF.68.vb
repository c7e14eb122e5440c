' Inserts fifty fixed rows into the FormatacaoArquivo table, all under cdFormatacao 3 and
' cdTipoFormatacao 3. Each row describes one field of a fixed-width record by its sequence, field
' code, label, mask, width, starting column, decimals and type. Every statement is built the same
' way: the globals glbSql1 and glbSql2 receive the column list and a literal VALUES clause, and
' their concatenation goes to supCreateRecordset with the company database, its ODBC connection,
' dbUseODBCCursor and the platform global. Within each record type, each field starts at the
' column where the previous one ends.
Imports SULibrary

Partial Module modDIRF

  ''' <summary>
  ''' Takes no arguments and returns nothing. Its effects are the fifty inserts, plus leaving
  ''' glbSql1 and glbSql2 holding the text of the last statement. Rows with cdTipoRegistro 2 take
  ''' nrSequencia 36 to 73, and rows with cdTipoRegistro 3 take 74 to 85, with no gaps. Every value
  ''' is a literal, so changing one field's width means shifting nrColuna by hand in every later row
  ''' of the same record type. Calling the method twice submits the same rows again, and nothing
  ''' here acts on whether the table accepts or rejects them.
  ''' </summary>
  Public Sub subInsertFormatacaoArquivo20014()

    ' These sixteen columns fix the order that every VALUES clause below must follow by position.
    ' Adding, removing or reordering a column means editing all fifty VALUES strings to match.
    ' Otherwise values land in the wrong columns, or the counts differ and the insert fails.
    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                          "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                          "nrCampoAcumulador,vlConteudo) "
    glbSql2 = " VALUES(3,3,2,0,36,287,'Imposto Retido','000000000000000',15,0,133,2,'N',0,0,0)"
    ' The boolean result is tested, but the Then branch is empty. Execution therefore continues to
    ' the next block whether or not this insert succeeded. All six arguments are the same on every
    ' call in the method; only the SQL text changes.
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    ' Assigning glbSql1 again in each block keeps each statement self-contained. If a block left
    ' out this step, it would reuse whatever the previous block left in the global.
    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' From sequence 37 the field codes come in groups of 285, 286 and 287, with the labels
    ' Rendimentos, Deduções and Imposto Retido. Every member has width 15, 2 decimals, type 'N'
    ' and the fifteen-zero mask, so the mask length equals the field width. This field starts at
    ' 148 = 133 + 15.
    glbSql2 = " VALUES(3,3,2,0,37,285,'Rendimentos','000000000000000',15,0,148,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Code 286 at column 163 = 148 + 15, covering 163 to 177.
    glbSql2 = " VALUES(3,3,2,0,38,286,'Deduções','000000000000000',15,0,163,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' For record type 2, the starting column follows nrColuna = 133 + 15 × (nrSequencia − 36).
    ' Here that gives 133 + 15 × 3 = 178. A new row inserted into this run must keep the formula,
    ' or every later row needs renumbering.
    glbSql2 = " VALUES(3,3,2,0,39,287,'Imposto Retido','000000000000000',15,0,178,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Code 285 again, which starts the second full group; column 193 = 133 + 15 × 4.
    glbSql2 = " VALUES(3,3,2,0,40,285,'Rendimentos','000000000000000',15,0,193,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 208 = 193 + 15, covering 208 to 222.
    glbSql2 = " VALUES(3,3,2,0,41,286,'Deduções','000000000000000',15,0,208,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Code 287 at sequence 42 gives column 133 + 15 × 6 = 223.
    glbSql2 = " VALUES(3,3,2,0,42,287,'Imposto Retido','000000000000000',15,0,223,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Sequence 43 gives column 133 + 15 × 7 = 238, the start of the fourth group.
    glbSql2 = " VALUES(3,3,2,0,43,285,'Rendimentos','000000000000000',15,0,238,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 253 = 238 + 15.
    glbSql2 = " VALUES(3,3,2,0,44,286,'Deduções','000000000000000',15,0,253,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 268 = 253 + 15; the fourth group ends at 282.
    glbSql2 = " VALUES(3,3,2,0,45,287,'Imposto Retido','000000000000000',15,0,268,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Sequence 46 gives 133 + 15 × 10 = 283.
    glbSql2 = " VALUES(3,3,2,0,46,285,'Rendimentos','000000000000000',15,0,283,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 298 = 283 + 15.
    glbSql2 = " VALUES(3,3,2,0,47,286,'Deduções','000000000000000',15,0,298,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 313 = 298 + 15.
    glbSql2 = " VALUES(3,3,2,0,48,287,'Imposto Retido','000000000000000',15,0,313,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Sequence 49 gives 133 + 15 × 13 = 328.
    glbSql2 = " VALUES(3,3,2,0,49,285,'Rendimentos','000000000000000',15,0,328,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Sequence 50 gives 133 + 15 × 14 = 343, covering 343 to 357.
    glbSql2 = " VALUES(3,3,2,0,50,286,'Deduções','000000000000000',15,0,343,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 358 = 343 + 15.
    glbSql2 = " VALUES(3,3,2,0,51,287,'Imposto Retido','000000000000000',15,0,358,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Sequence 52 gives 133 + 15 × 16 = 373.
    glbSql2 = " VALUES(3,3,2,0,52,285,'Rendimentos','000000000000000',15,0,373,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 388 = 373 + 15.
    glbSql2 = " VALUES(3,3,2,0,53,286,'Deduções','000000000000000',15,0,388,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 403 = 388 + 15.
    glbSql2 = " VALUES(3,3,2,0,54,287,'Imposto Retido','000000000000000',15,0,403,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Sequence 55 gives 133 + 15 × 19 = 418.
    glbSql2 = " VALUES(3,3,2,0,55,285,'Rendimentos','000000000000000',15,0,418,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 433 = 418 + 15.
    glbSql2 = " VALUES(3,3,2,0,56,286,'Deduções','000000000000000',15,0,433,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Sequence 57 gives 133 + 15 × 21 = 448.
    glbSql2 = " VALUES(3,3,2,0,57,287,'Imposto Retido','000000000000000',15,0,448,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 463 = 448 + 15.
    glbSql2 = " VALUES(3,3,2,0,58,285,'Rendimentos','000000000000000',15,0,463,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 478 = 463 + 15.
    glbSql2 = " VALUES(3,3,2,0,59,286,'Deduções','000000000000000',15,0,478,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Sequence 60 gives 133 + 15 × 24 = 493.
    glbSql2 = " VALUES(3,3,2,0,60,287,'Imposto Retido','000000000000000',15,0,493,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 508 = 493 + 15.
    glbSql2 = " VALUES(3,3,2,0,61,285,'Rendimentos','000000000000000',15,0,508,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 523 = 508 + 15.
    glbSql2 = " VALUES(3,3,2,0,62,286,'Deduções','000000000000000',15,0,523,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Sequence 63 gives 133 + 15 × 27 = 538.
    glbSql2 = " VALUES(3,3,2,0,63,287,'Imposto Retido','000000000000000',15,0,538,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Sequence 64 gives 133 + 15 × 28 = 553.
    glbSql2 = " VALUES(3,3,2,0,64,285,'Rendimentos','000000000000000',15,0,553,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 568 = 553 + 15.
    glbSql2 = " VALUES(3,3,2,0,65,286,'Deduções','000000000000000',15,0,568,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 583 = 568 + 15.
    glbSql2 = " VALUES(3,3,2,0,66,287,'Imposto Retido','000000000000000',15,0,583,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Sequence 67 gives 133 + 15 × 31 = 598.
    glbSql2 = " VALUES(3,3,2,0,67,285,'Rendimentos','000000000000000',15,0,598,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Column 613 = 598 + 15.
    glbSql2 = " VALUES(3,3,2,0,68,286,'Deduções','000000000000000',15,0,613,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' This is the last row of the repeating run. From 36 to 69 there are 34 rows: one lone 287
    ' followed by eleven full groups. That makes code 287 appear twelve times and codes 285 and
    ' 286 eleven times each. Sequence 69 gives 133 + 15 × 33 = 628, covering 628 to 642.
    glbSql2 = " VALUES(3,3,2,0,69,287,'Imposto Retido','000000000000000',15,0,628,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' The three 13º Salário rows use new codes 288, 289 and 290. They keep the width, mask,
    ' decimals and type of the run above, so only the code and label change. Sequence 70 gives 133
    ' + 15 × 34 = 643.
    glbSql2 = " VALUES(3,3,2,0,70,288,'Rendimentos 13º Salário','000000000000000',15,0,643,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Code 289 at 658 = 643 + 15.
    glbSql2 = " VALUES(3,3,2,0,71,289,'Deduções 13º Salário','000000000000000',15,0,658,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Code 290 at 673 = 658 + 15, covering 673 to 687. This is the last amount field of record
    ' type 2.
    glbSql2 = " VALUES(3,3,2,0,72,290,'Imposto Retido 13º Salário','000000000000000',15,0,673,2,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Code 9004 fills the rest of record type 2 with a 30-wide field at 688 = 673 + 15. It uses a
    ' single-space mask, 0 decimals and type 'A' instead of the 'N' used by the amounts. Record
    ' type 2 therefore ends at column 717 (688 + 30 − 1).
    glbSql2 = " VALUES(3,3,2,0,73,9004,'Brancos',' ',30,0,688,0,'A',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Record type 3 begins here. cdTipoRegistro becomes 3 and nrColuna restarts at 1, so each
    ' record type has its own column numbering. nrSequencia does not restart: it continues at 74,
    ' so sequences are unique across both record types within formatting 3. This field is 8 wide
    ' with mask '#0' and covers columns 1 to 8.
    glbSql2 = " VALUES(3,3,3,0,74,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Code 9008 is 1 wide at column 9 = 1 + 8, with a single-space mask and type 'A'. Its dsCampo
    ' holds '3', the same digit as this row's cdTipoRegistro. Any label containing an apostrophe
    ' would have to be written as two quotes to keep the SQL literal valid.
    glbSql2 = " VALUES(3,3,3,0,75,9008,'3',' ',1,0,9,0,'A',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Code 215 is 14 wide at column 10 = 9 + 1 and covers 10 to 23, with mask '#0' and no
    ' decimals.
    glbSql2 = " VALUES(3,3,3,0,76,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Code 257 is 4 wide at column 24 = 10 + 14 and covers 24 to 27.
    glbSql2 = " VALUES(3,3,3,0,77,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Code 9014 is 8 wide at column 28 = 24 + 4 and covers 28 to 35, with mask '#0'.
    glbSql2 = " VALUES(3,3,3,0,78,9014,'Total de Registros','#0',8,0,28,0,'0',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Code 9004 appears again, here 67 wide at column 36 = 28 + 8, covering 36 to 102. The same
    ' code carries width 30 in record type 2, so each row sets its own width independently of the
    ' code. It ends at 102 so the totalizers can start at 103.
    glbSql2 = " VALUES(3,3,3,0,79,9004,'Brancos',' ',67,0,36,0,'A',0,0,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' The six totalizer rows all use code 9005. They are the only rows in the method with a
    ' nonzero nrCampoAcumulador, which cycles 241, 242, 243 and then repeats. Each is 15 wide with
    ' 2 decimals and type 'N', at columns 103, 118, 133, 148, 163 and 178, each the previous plus
    ' 15.
    glbSql2 = " VALUES(3,3,3,0,80,9005,'Campo Totalizador','000000000000000',15,0,103,2,'N',0,241,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Accumulator 242 at column 118 = 103 + 15.
    glbSql2 = " VALUES(3,3,3,0,81,9005,'Campo Totalizador','000000000000000',15,0,118,2,'N',0,242,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Accumulator 243 at column 133 = 118 + 15. Column 133 is also where the first record type 2
    ' amount starts, but the numbering is separate because cdTipoRegistro differs.
    glbSql2 = " VALUES(3,3,3,0,82,9005,'Campo Totalizador','000000000000000',15,0,133,2,'N',0,243,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' The cycle restarts with accumulator 241. Each accumulator number therefore backs two
    ' totalizer fields, 45 columns apart: 103 and 148 for 241.
    glbSql2 = " VALUES(3,3,3,0,83,9005,'Campo Totalizador','000000000000000',15,0,148,2,'N',0,241,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' Accumulator 242 again, at 163 = 148 + 15, pairing with the field at 118.
    glbSql2 = " VALUES(3,3,3,0,84,9005,'Campo Totalizador','000000000000000',15,0,163,2,'N',0,242,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo," & _
                                            "dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes," & _
                                            "nrCampoAcumulador,vlConteudo) "
    ' This is the last row. Accumulator 243 sits at 178 = 163 + 15, so record type 3 ends at
    ' column 192 (178 + 15 − 1). After this call the method returns, and glbSql1 and glbSql2 still
    ' hold this statement's text.
    glbSql2 = " VALUES(3,3,3,0,85,9005,'Campo Totalizador','000000000000000',15,0,178,2,'N',0,243,0)"
    If Not supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, glbPlataforma) Then
    End If

  End Sub

End Module
