' Seeds the FormatacaoArquivoDirf table with layout rows, one INSERT per field, each giving a
' field's place in a fixed-width text record. Every row carries the format code held in
' glbFormatoDestinoDirf and formatting type 3. Each row also has a record type (2 for the first
' group, 3 for the closing group), an ascending nrSequencia, and a starting nrColuna equal to the
' previous field's column plus its width. Each statement is built in the shared globals glbSql1
' and glbSql2 and run through supCreateRecordset against the company database, its ODBC connection
' and the platform global. The inserts run in the written order, so nrSequencia values 36 through
' 86 are stored one after another.
Imports SULibrary

Partial Module modDIRF

  ''' <summary>
  ''' glbFormatoDestinoDirf must hold the numeric format code before this is called, because its
  ''' text is pasted unquoted as the first item of every VALUES list. That one code keys all 51 rows
  ''' written here. Nothing in this routine checks for rows already present, so a second run for the
  ''' same code issues the same 51 inserts again.
  ''' </summary>
  Public Sub subInsertFormatacaoArquivo20034()

    ' The column list is identical in every block and must stay in step with the VALUES order.
    ' That order is: format, formatting type, record type, record-type sequence, field sequence,
    ' field code, label, mask, width, line, column, decimals, type, repetitions, accumulator field
    ' and content.
    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Record type 2, nrSequencia 36: field 286 'Deduções', 15 wide with 2 decimals, starting at
    ' column 118. The mask holds 15 zeros, one per character of nrTamanhoCampo. The field covers
    ' columns 118 to 132, which is why the next row starts at 133.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,36,286,'Deduções','000000000000000',15,0,118,2,'N',0,0,0)"


    ' Both halves are joined into one statement and run with the SemRetorno recordset type. The
    ' same database, ODBC connection and platform globals are passed to every call in this
    ' routine, so all 51 rows go to the same company database.
    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' 'Imposto Retido' (field 287) starts at column 133 = 118 + 15. From here the fields 285, 286
    ' and 287 repeat in a fixed rotation, each 15 wide, so every full triple moves the column on
    ' by 45.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,37,287,'Imposto Retido','000000000000000',15,0,133,2,'N',0,0,0)"


    ' glbSql1 and glbSql2 are overwritten by each block. This call has to come before the next
    ' assignment, or the statement above would be lost unexecuted.
    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' 'Rendimentos' (field 285) at 148 = 133 + 15, sequence 38. Its field code is lower than the
    ' two before it, so the rotation follows position in the record rather than code order.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,38,285,'Rendimentos','000000000000000',15,0,148,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' A new cycle begins with Deduções at 163. For any row in the repeating run, column = 118 + 15
    ' × (nrSequencia − 36); for sequence 39 that gives 118 + 45 = 163.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,39,286,'Deduções','000000000000000',15,0,163,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Imposto Retido at 178 = 118 + 15 × 4. Width, mask, decimals and type 'N' never change within
    ' the run, so only nrSequencia, cdCampo, dsCampo and nrColuna vary from block to block.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,40,287,'Imposto Retido','000000000000000',15,0,178,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Rendimentos at 193, sequence 41. nrLinha is 0 in every row of this routine, so all fields of
    ' a record share one line and are placed by nrColuna alone.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,41,285,'Rendimentos','000000000000000',15,0,193,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Deduções at 208 = 118 + 15 × 6. If a field is added or removed inside this run, every later
    ' nrColuna and nrSequencia in the record-type-2 part must shift by the same amount. That
    ' includes the filler and the closing '9' marker.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,42,286,'Deduções','000000000000000',15,0,208,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Imposto Retido at 223, sequence 43; the triple that began at 193 ends at column 237.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,43,287,'Imposto Retido','000000000000000',15,0,223,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Rendimentos at 238 = 223 + 15. nrSequenciaTipoRegistro is 0 in every row of this routine, in
    ' both record types.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,44,285,'Rendimentos','000000000000000',15,0,238,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Deduções at 253, sequence 45: 118 + 15 × 9 = 253.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,45,286,'Deduções','000000000000000',15,0,253,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Imposto Retido at 268. nrCampoAcumulador is 0 for all record-type-2 fields; only the
    ' record-type-3 totalizers further down point at an accumulator.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,46,287,'Imposto Retido','000000000000000',15,0,268,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Rendimentos at 283, sequence 47: 118 + 15 × 11 = 283.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,47,285,'Rendimentos','000000000000000',15,0,283,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Deduções at 298, covering 298 to 312.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,48,286,'Deduções','000000000000000',15,0,298,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Imposto Retido at 313, sequence 49. vlConteudo is 0 for every row here, numeric and
    ' alphanumeric alike.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,49,287,'Imposto Retido','000000000000000',15,0,313,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Rendimentos at 328 = 313 + 15.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,50,285,'Rendimentos','000000000000000',15,0,328,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Deduções at 343, sequence 51: 118 + 15 × 15 = 343.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,51,286,'Deduções','000000000000000',15,0,343,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Imposto Retido at 358, ending at column 372.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,52,287,'Imposto Retido','000000000000000',15,0,358,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Rendimentos at 373, sequence 53. Column 373 is exactly five triples (5 × 45 = 225) past the
    ' Rendimentos at 148.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,53,285,'Rendimentos','000000000000000',15,0,373,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Deduções at 388 = 373 + 15.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,54,286,'Deduções','000000000000000',15,0,388,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Imposto Retido at 403, sequence 55: 118 + 15 × 19 = 403.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,55,287,'Imposto Retido','000000000000000',15,0,403,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Rendimentos at 418.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,56,285,'Rendimentos','000000000000000',15,0,418,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Deduções at 433, sequence 57.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,57,286,'Deduções','000000000000000',15,0,433,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Imposto Retido at 448 = 433 + 15, ending at column 462.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,58,287,'Imposto Retido','000000000000000',15,0,448,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Rendimentos at 463, sequence 59: 118 + 15 × 23 = 463.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,59,285,'Rendimentos','000000000000000',15,0,463,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Deduções at 478.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,60,286,'Deduções','000000000000000',15,0,478,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Imposto Retido at 493, sequence 61.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,61,287,'Imposto Retido','000000000000000',15,0,493,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Rendimentos at 508 = 493 + 15.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,62,285,'Rendimentos','000000000000000',15,0,508,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Deduções at 523, sequence 63: 118 + 15 × 27 = 523.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,63,286,'Deduções','000000000000000',15,0,523,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Imposto Retido at 538, ending at column 552.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,64,287,'Imposto Retido','000000000000000',15,0,538,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Rendimentos at 553, sequence 65.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,65,285,'Rendimentos','000000000000000',15,0,553,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Deduções at 568 = 553 + 15.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,66,286,'Deduções','000000000000000',15,0,568,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Imposto Retido at 583, sequence 67: 118 + 15 × 31 = 583.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,67,287,'Imposto Retido','000000000000000',15,0,583,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Rendimentos at 598.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,68,285,'Rendimentos','000000000000000',15,0,598,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Deduções at 613, sequence 69.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,69,286,'Deduções','000000000000000',15,0,613,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' The last plain Imposto Retido sits at 628, sequence 70, covering 628 to 642; 118 + 15 × 34 =
    ' 628 confirms no gap or overlap in the run.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,70,287,'Imposto Retido','000000000000000',15,0,628,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' The rotation of 285/286/287 stops here. Fields 288, 289 and 290 keep the same width,
    ' decimals, mask and type, and continue the column arithmetic at 643 = 628 + 15.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,71,288,'Rendimentos 13º Salário','000000000000000',15,0,643,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Field 289 at 658 = 643 + 15, sequence 72.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,72,289,'Deduções 13º Salário','000000000000000',15,0,658,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Field 290 at 673, sequence 73. It ends at column 687, so the filler below starts at 688.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,73,290,'Imposto Retido 13º Salário','000000000000000',15,0,673,2,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Field 9004, a 42-wide 'A' filler with a single-space mask and 0 decimals, starting at 688.
    ' Since 688 + 42 = 730, it pads record type 2 exactly up to the one-character marker that
    ' follows.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,74,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Field 9999, labelled '9', is one character at column 730, the last position filled in record
    ' type 2, so that record spans 730 characters. This is the only row in the routine with
    ' nrRepeticoes set to 1; every other row has 0.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,75,9999,'9',' ',1,0,730,0,'A',1,0,0)"


    ' This is the last insert for record type 2. The next block switches the record type to 3
    ' while the field sequence continues at 76.
    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Record type 3 restarts its column count at 1. Field 9006 is an 8-character numeric with mask
    ' '#0', while nrSequencia keeps counting on from record type 2 and does not restart.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,76,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Field 9008, labelled '3', is one 'A' character at column 9 = 1 + 8, directly after the
    ' 8-character field before it.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,77,9008,'3',' ',1,0,9,0,'A',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Field 215 is 14 numeric characters with mask '#0', at column 10 = 9 + 1, covering 10 to 23.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,78,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Field 257 is 4 characters at column 24 = 10 + 14, ending at 27.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,79,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Field 9014 is 8 characters at column 28 = 24 + 4. It is the one row in this routine whose
    ' tpCampo is stored as '0' rather than 'N' or 'A'.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,80,9014,'Total de Registros','#0',8,0,28,0,'0',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' A 67-wide filler from column 36 = 28 + 8, reaching column 102, so the totalizers below begin
    ' at 103.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,81,9004,'Brancos',' ',67,0,36,0,'A',0,0,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' First totalizer: field 9005, 15 wide with 2 decimals and accumulator 241, at column 103. The
    ' five totalizers sit at 103, 118, 133, 148 and 163, each 15 past the previous. Their
    ' accumulator codes cycle 241, 242, 243, 241, 242.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,82,9005,'Campo Totalizador','000000000000000',15,0,103,2,'N',0,241,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Second totalizer at 118, accumulator 242. All five totalizers share field code 9005 and
    ' label, so their rows differ only in nrSequencia, nrColuna and nrCampoAcumulador.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,83,9005,'Campo Totalizador','000000000000000',15,0,118,2,'N',0,242,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Third totalizer at 133, accumulator 243, which completes one 241–243 cycle.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,84,9005,'Campo Totalizador','000000000000000',15,0,133,2,'N',0,243,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' The accumulator cycle restarts with 241, now at column 148, sequence 85.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,85,9005,'Campo Totalizador','000000000000000',15,0,148,2,'N',0,241,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

    glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
    ' Last row of the routine: accumulator 242 at 163, sequence 86, ending at column 177. A field
    ' appended after it would start at 178 and take sequence 87.
    glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,86,9005,'Campo Totalizador','000000000000000',15,0,163,2,'N',0,242,0)"


    If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
    End If

  End Sub

End Module
