' Seeds layout rows into the FormatacaoArquivo table of the company database, with one INSERT for
' each fixed-width field, giving its column, width, mask, decimals and type. Every statement is
' built in the shared globals glbSql1 (the column list) and glbSql2 (the VALUES clause). It is
' then sent through supCreateRecordset as an Insert against glbDataBaseEmpresa, together with its
' ODBC name and glbPlataforma. The rows extend record type 2 of layout 2/3 with a run of 15-wide,
' two-decimal amounts and a blank filler, then define record type 3, whose totalizers sit at the
' same columns as amounts in type 2. nrSequencia runs without gaps from 36 to 85.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Runs the inserts strictly in order, with no branching, no error handling and no existence
    ''' test. Calling it twice therefore issues every INSERT again, and how the table reacts depends
    ''' on keys this code never reads. Afterwards the two globals hold only the last statement
    ''' built.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo4()

        ' The column list is reassigned before every VALUES clause although its text never
        ' changes. The VALUES order must match these sixteen columns exactly, because the two
        ' strings are simply concatenated and nothing here checks the pairing.
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' nrColuna is a 1-based start column and the field spans nrTamanhoCampo characters, so
        ' this amount covers 133 to 147 and the next one starts at 133 + 15 = 148. The mask has
        ' fifteen zeros, matching the width, with 2 in nrDecimaisCampo; nrLinha and
        ' nrSequenciaTipoRegistro stay 0 on every row.
        glbSql2 = " VALUES(2,3,2,0,36,287,'Imposto Retido','000000000000000',15,0,133,2,'N',0,0,0)"
        ' glbSql1 ends with a space and glbSql2 begins with one, so the joined text keeps a gap
        ' before VALUES. The remaining arguments, including the 0 and TipoRecordset.Insert, are
        ' identical on every call in this method.
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' From here cdCampo cycles 287, 285, 286 (Imposto Retido, Rendimentos, Deduções), and each
        ' row adds 1 to nrSequencia and 15 to nrColuna. Widening any one amount means shifting the
        ' start column of every later field in this record by the same amount.
        glbSql2 = " VALUES(2,3,2,0,37,285,'Rendimentos','000000000000000',15,0,148,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Descriptions are single-quoted SQL literals, so a label containing an apostrophe would
        ' need it doubled to keep the statement valid. This Deduções at 163 follows Rendimentos at
        ' 148 (148 + 15).
        glbSql2 = " VALUES(2,3,2,0,38,286,'Deduções','000000000000000',15,0,163,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Column and sequence advance in lockstep, so column = 133 + (nrSequencia − 36) × 15 for
        ' every amount from 36 to 72. Here 133 + 3 × 15 = 178, the same start as the last trailer
        ' totalizer.
        glbSql2 = " VALUES(2,3,2,0,39,287,'Imposto Retido','000000000000000',15,0,178,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 133 + 4 × 15 = 193, the fifth amount of the run and the first Rendimentos of the second
        ' triple.
        glbSql2 = " VALUES(2,3,2,0,40,285,'Rendimentos','000000000000000',15,0,193,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Every row in this method passes 0 for both nrRepeticoes and vlConteudo. Between amounts
        ' only cdCampo, label, column and sequence change; 208 = 133 + 5 × 15.
        glbSql2 = " VALUES(2,3,2,0,41,286,'Deduções','000000000000000',15,0,208,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 42 lands at 133 + 6 × 15 = 223, keeping the formula exact.
        glbSql2 = " VALUES(2,3,2,0,42,287,'Imposto Retido','000000000000000',15,0,223,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Rendimentos again at 238, three columns-steps of 15 after the Rendimentos at 193.
        glbSql2 = " VALUES(2,3,2,0,43,285,'Rendimentos','000000000000000',15,0,238,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 253 = 133 + 8 × 15.
        glbSql2 = " VALUES(2,3,2,0,44,286,'Deduções','000000000000000',15,0,253,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Every amount repeats the same mask, width and decimals. A change to amount precision
        ' therefore has to be made row by row, including the 13º Salário amounts and the trailer
        ' totalizers, which use the same mask.
        glbSql2 = " VALUES(2,3,2,0,45,287,'Imposto Retido','000000000000000',15,0,268,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 46 at 283 = 133 + 10 × 15.
        glbSql2 = " VALUES(2,3,2,0,46,285,'Rendimentos','000000000000000',15,0,283,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 298 ends this Deduções at 312; the next start, 313, is checked by 133 + 12 × 15.
        glbSql2 = " VALUES(2,3,2,0,47,286,'Deduções','000000000000000',15,0,298,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 48 at 313.
        glbSql2 = " VALUES(2,3,2,0,48,287,'Imposto Retido','000000000000000',15,0,313,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Each triple spans 45 columns, so Rendimentos starts recur every 45: 148, 193, 238, 283
        ' and here 328.
        glbSql2 = " VALUES(2,3,2,0,49,285,'Rendimentos','000000000000000',15,0,328,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 343 = 328 + 15.
        glbSql2 = " VALUES(2,3,2,0,50,286,'Deduções','000000000000000',15,0,343,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 358 = 133 + 15 × 15.
        glbSql2 = " VALUES(2,3,2,0,51,287,'Imposto Retido','000000000000000',15,0,358,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 373 = 328 + 45, continuing the 45-column rhythm of Rendimentos starts.
        glbSql2 = " VALUES(2,3,2,0,52,285,'Rendimentos','000000000000000',15,0,373,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 53 at 388 = 133 + 17 × 15.
        glbSql2 = " VALUES(2,3,2,0,53,286,'Deduções','000000000000000',15,0,388,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 403 = 358 + 45.
        glbSql2 = " VALUES(2,3,2,0,54,287,'Imposto Retido','000000000000000',15,0,403,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 55 at 418 = 133 + 19 × 15.
        glbSql2 = " VALUES(2,3,2,0,55,285,'Rendimentos','000000000000000',15,0,418,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 433 = 418 + 15.
        glbSql2 = " VALUES(2,3,2,0,56,286,'Deduções','000000000000000',15,0,433,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 57 at 448 = 133 + 21 × 15.
        glbSql2 = " VALUES(2,3,2,0,57,287,'Imposto Retido','000000000000000',15,0,448,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 463 = 418 + 45.
        glbSql2 = " VALUES(2,3,2,0,58,285,'Rendimentos','000000000000000',15,0,463,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 59 at 478 = 133 + 23 × 15.
        glbSql2 = " VALUES(2,3,2,0,59,286,'Deduções','000000000000000',15,0,478,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 493 = 448 + 45.
        glbSql2 = " VALUES(2,3,2,0,60,287,'Imposto Retido','000000000000000',15,0,493,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 61 at 508 = 133 + 25 × 15.
        glbSql2 = " VALUES(2,3,2,0,61,285,'Rendimentos','000000000000000',15,0,508,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 523 = 508 + 15.
        glbSql2 = " VALUES(2,3,2,0,62,286,'Deduções','000000000000000',15,0,523,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 63 at 538 = 133 + 27 × 15.
        glbSql2 = " VALUES(2,3,2,0,63,287,'Imposto Retido','000000000000000',15,0,538,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 553 = 508 + 45.
        glbSql2 = " VALUES(2,3,2,0,64,285,'Rendimentos','000000000000000',15,0,553,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 65 at 568 = 133 + 29 × 15.
        glbSql2 = " VALUES(2,3,2,0,65,286,'Deduções','000000000000000',15,0,568,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 583 = 538 + 45.
        glbSql2 = " VALUES(2,3,2,0,66,287,'Imposto Retido','000000000000000',15,0,583,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 67 at 598 = 133 + 31 × 15.
        glbSql2 = " VALUES(2,3,2,0,67,285,'Rendimentos','000000000000000',15,0,598,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 613 = 598 + 15.
        glbSql2 = " VALUES(2,3,2,0,68,286,'Deduções','000000000000000',15,0,613,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This is the last row of the repeating three-code pattern. The single Imposto Retido at
        ' 36 plus eleven full triples (sequences 37 to 69) give 34 amounts, covering columns 133
        ' through 642.
        glbSql2 = " VALUES(2,3,2,0,69,287,'Imposto Retido','000000000000000',15,0,628,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The codes switch here to 288, 289 and 290 for the 13º Salário amounts. They keep the
        ' width of 15, two decimals and the step of 15, at columns 643, 658 and 673.
        glbSql2 = " VALUES(2,3,2,0,70,288,'Rendimentos 13º Salário','000000000000000',15,0,643,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 658 = 643 + 15; sequence 71 still fits 133 + 35 × 15.
        glbSql2 = " VALUES(2,3,2,0,71,289,'Deduções 13º Salário','000000000000000',15,0,658,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This last amount spans 673 to 687, so the filler that follows starts at 688.
        glbSql2 = " VALUES(2,3,2,0,72,290,'Imposto Retido 13º Salário','000000000000000',15,0,673,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The filler is alphanumeric ('A'), 30 characters wide, with a single-space mask and no
        ' decimals, covering 688 to 717. Record type 2 as laid out therefore ends at 717, and any
        ' earlier width change has to move this start too.
        glbSql2 = " VALUES(2,3,2,0,73,9004,'Brancos',' ',30,0,688,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Record type 3 starts here: cdTipoRegistro becomes 3 and the column restarts at 1, while
        ' nrSequencia continues from 73 without resetting. This 8-wide field covers 1 to 8 and
        ' uses the '#0' mask shared by the integer fields of this record.
        glbSql2 = " VALUES(2,3,3,0,74,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' A one-character alphanumeric field at column 9 fills the gap between the field ending at
        ' 8 and the one starting at 10. Its description is the single character 3.
        glbSql2 = " VALUES(2,3,3,0,75,9008,'3',' ',1,0,9,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 14 wide from 10, ending at 23, which is why the next field starts at 24.
        glbSql2 = " VALUES(2,3,3,0,76,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 4 wide, covering 24 to 27.
        glbSql2 = " VALUES(2,3,3,0,77,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 8 wide from 28, ending at 35, with no decimals.
        glbSql2 = " VALUES(2,3,3,0,78,9014,'Total de Registros','#0',8,0,28,0,'0',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Blank filler of 67 characters from 36 to 102, which places the first totalizer at 103.
        glbSql2 = " VALUES(2,3,3,0,79,9004,'Brancos',' ',67,0,36,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This is the first of six totalizers. All use code 9005 and the same label, and they
        ' differ only in column and nrCampoAcumulador. Of the rows in this method, only these six
        ' carry a non-zero nrCampoAcumulador, and its values cycle 241, 242, 243.
        glbSql2 = " VALUES(2,3,3,0,80,9005,'Campo Totalizador','000000000000000',15,0,103,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' 118 = 103 + 15; the accumulator moves to 242.
        glbSql2 = " VALUES(2,3,3,0,81,9005,'Campo Totalizador','000000000000000',15,0,118,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Column 133 with accumulator 243 lines up with the record-type-2 Imposto Retido (287)
        ' that also starts at 133.
        glbSql2 = " VALUES(2,3,3,0,82,9005,'Campo Totalizador','000000000000000',15,0,133,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The accumulator cycle restarts at 148 with 241, the column of Rendimentos (285) in
        ' record type 2. By column, 241, 242 and 243 pair with 285, 286 and 287.
        glbSql2 = " VALUES(2,3,3,0,83,9005,'Campo Totalizador','000000000000000',15,0,148,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The pairing holds at 163: 242 sits where record type 2 has Deduções (286).
        glbSql2 = " VALUES(2,3,3,0,84,9005,'Campo Totalizador','000000000000000',15,0,163,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The final totalizer spans 178 to 192 and aligns with the Imposto Retido at 178, again
        ' with 243. No filler follows, so record type 3 as inserted ends at 192, while type 2 runs
        ' to 717.
        glbSql2 = " VALUES(2,3,3,0,85,9005,'Campo Totalizador','000000000000000',15,0,178,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    End Sub

End Module
