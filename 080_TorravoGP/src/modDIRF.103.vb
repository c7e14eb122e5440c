' Adds fixed-position field definitions to the FormatacaoArquivo table in the company database.
' Each step puts the column list into the shared global glbSql1 and one VALUES tuple into glbSql2,
' then passes their concatenation to supCreateRecordset. The rows first continue layout 1
' (cdFormatacao 1) from sequence 101 with fifteen-character totalizer fields and a closing blank
' filler. They then start layout 2 with all of its record type 1 fields and the first fields of
' its record type 2. The only link between steps is the two globals, so each pair of assignments
' must come directly before the call that uses it.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no parameters, always sends the same 36 inserts in source order, and nothing here
    ''' checks for rows that already exist. Calling it again therefore sends the same cdFormatacao
    ''' and nrSequencia pairs a second time. How the database handles that depends on its keys, not
    ''' on this method.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo3()

        ' The sixteen names here set the order that every VALUES tuple must follow position by
        ' position. Adding, removing or reordering a name means changing all 36 glbSql2 strings to
        ' match. The trailing space here and the leading space in glbSql2 keep the two halves
        ' apart once they are joined.
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,3,0,101,9005,'Campo Totalizador','000000000000000',15,0,478,2,'N',0,242,0)"
        ' Every call in this method passes the same arguments after the SQL text: 0, both company
        ' database globals, a forward-only recordset type and glbPlataforma. The call is made as a
        ' statement, so nothing it may return is kept or checked.
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Positions chain from one field to the next: the previous field started at 478 with size
        ' 15, so this one starts at 478 + 15 = 493. Changing any size in the totalizer run means
        ' shifting every later nrColuna in the same record.
        glbSql2 = " VALUES(1,3,3,0,102,9005,'Campo Totalizador','000000000000000',15,0,493,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The nrCampoAcumulador values run in the cycle 242, 243, 241 for sequences 101 to 111,
        ' then become 244, 245 and 246 for sequences 112 to 114. Each value belongs to its own
        ' sequence, so keep it with that row when moving or copying rows.
        glbSql2 = " VALUES(1,3,3,0,103,9005,'Campo Totalizador','000000000000000',15,0,508,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The cycle restarts here at 242. Its column, 523, is again the previous start of 508 plus
        ' 15.
        glbSql2 = " VALUES(1,3,3,0,104,9005,'Campo Totalizador','000000000000000',15,0,523,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,3,0,105,9005,'Campo Totalizador','000000000000000',15,0,538,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,3,0,106,9005,'Campo Totalizador','000000000000000',15,0,553,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,3,0,107,9005,'Campo Totalizador','000000000000000',15,0,568,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,3,0,108,9005,'Campo Totalizador','000000000000000',15,0,583,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,3,0,109,9005,'Campo Totalizador','000000000000000',15,0,598,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 110 at column 613 is the last row that follows the 242, 243, 241 cycle of
        ' accumulators before the break at sequence 112.
        glbSql2 = " VALUES(1,3,3,0,110,9005,'Campo Totalizador','000000000000000',15,0,613,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,3,0,111,9005,'Campo Totalizador','000000000000000',15,0,628,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The accumulator leaves the cycle here and takes 244, although the field code, size, mask
        ' and 2 decimals stay the same as the earlier totalizers.
        glbSql2 = " VALUES(1,3,3,0,112,9005,'Campo Totalizador','000000000000000',15,0,643,2,'N',0,244,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,3,0,113,9005,'Campo Totalizador','000000000000000',15,0,658,2,'N',0,245,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This is the last totalizer field. It spans columns 673 to 687, so the filler that
        ' follows starts at 673 + 15 = 688.
        glbSql2 = " VALUES(1,3,3,0,114,9005,'Campo Totalizador','000000000000000',15,0,673,2,'N',0,246,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This filler, field 9004 with type 'A', a one-space mask and no accumulator, spans
        ' columns 688 to 729. It is the last row for layout 1 in this method.
        glbSql2 = " VALUES(1,3,3,0,115,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Layout 2 starts here. nrSequencia restarts at 1 because the numbering runs within each
        ' cdFormatacao. nrSequenciaTipoRegistro and nrLinha stay 0 throughout, as in layout 1.
        ' This 8-character numeric field occupies columns 1 to 8 of record type 1.
        glbSql2 = " VALUES(2,3,1,0,1,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Field 9008 takes a one-character slot at column 9, and its dsCampo holds '1'. The
        ' matching row for record type 2 at sequence 28 uses the same column with dsCampo '2'.
        glbSql2 = " VALUES(2,3,1,0,2,9008,'1',' ',1,0,9,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The mask '#0' is used on the numeric identifier fields of this layout. This 14-character
        ' field runs from column 10 to 23.
        glbSql2 = " VALUES(2,3,1,0,3,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This field starts at 10 + 14 = 24 and is 4 characters wide, so the next field begins at
        ' column 28.
        glbSql2 = " VALUES(2,3,1,0,4,9011,'Nome do Arquivo',' ',4,0,24,0,'0',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This numeric field covers columns 28 to 31. A one-character filler follows at 32.
        glbSql2 = " VALUES(2,3,1,0,5,9010,'Ano de Retenção','#0',4,0,28,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,1,0,6,9004,'Brancos',' ',1,0,32,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' From here to sequence 11, rows with field code 9999 have nrRepeticoes set to 1, unlike
        ' the other rows, which have 0. Their dsCampo holds digit text whose length equals
        ' nrTamanhoCampo. These two rows fill single columns 33 and 34.
        glbSql2 = " VALUES(2,3,1,0,7,9999,'1',' ',1,0,33,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,1,0,8,9999,'2',' ',1,0,34,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' A one-character filler at 35 separates the two 9999 runs, placing the next one at column
        ' 36.
        glbSql2 = " VALUES(2,3,1,0,9,9004,'Brancos',' ',1,0,35,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This row has size 1 at column 36, so the four-character row that follows begins at 37.
        glbSql2 = " VALUES(2,3,1,0,10,9999,'0',' ',1,0,36,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The dsCampo text '2001' has four characters, matching nrTamanhoCampo 4. The field fills
        ' columns 37 to 40, and the two-character filler at 41 brings the position to 43.
        glbSql2 = " VALUES(2,3,1,0,11,9999,'2001',' ',4,0,37,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,1,0,12,9004,'Brancos',' ',2,0,41,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The company name takes 60 characters from column 43, ending at 102. The next filler that
        ' follows the chain starts at 103.
        glbSql2 = " VALUES(2,3,1,0,13,207,'Nome Empresa',' ',60,0,43,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,1,0,14,9004,'Brancos',' ',1,0,43,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This filler starts at 43 + 60 = 103 and fills 11 columns, ending at 113.
        glbSql2 = " VALUES(2,3,1,0,15,9004,'Brancos',' ',11,0,103,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This filler starts at 103 + 11 = 114. Its 37 columns bring the next field to 151.
        glbSql2 = " VALUES(2,3,1,0,16,9004,'Brancos',' ',37,0,114,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This field is another 14-character numeric identifier with mask '#0', occupying columns
        ' 151 to 164.
        glbSql2 = " VALUES(2,3,1,0,17,214,'Número do Cgc da Empresa','#0',14,0,151,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This filler is the widest in the method at 241 characters. It spans columns 165 to 405,
        ' and the row after it starts at 165 + 241 = 406.
        glbSql2 = " VALUES(2,3,1,0,18,9004,'Brancos',' ',241,0,165,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This 11-character numeric field fills columns 406 to 416.
        glbSql2 = " VALUES(2,3,1,0,19,231,'CPF Responsável','#0',11,0,406,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This 60-character alphanumeric field runs from 417 to 476.
        glbSql2 = " VALUES(2,3,1,0,20,232,'Nome Responsável',' ',60,0,417,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This field is stored as type 'A' with a one-space mask, although its neighbour at
        ' sequence 19 is 'N' with '#0'. It covers 477 to 480.
        glbSql2 = " VALUES(2,3,1,0,21,233,'DDD Responsável',' ',4,0,477,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This field starts at 477 + 4 = 481 and is 8 wide, so the next field begins at 489.
        glbSql2 = " VALUES(2,3,1,0,22,234,'Fone Responsável',' ',8,0,481,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This field takes columns 489 to 494, ending where the following 8-character field
        ' starts.
        glbSql2 = " VALUES(2,3,1,0,23,235,'Ramal Responsável',' ',6,0,489,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This 8-character field runs from 495 to 502. The next field starts at 503.
        glbSql2 = " VALUES(2,3,1,0,24,236,'Fax Responsável',' ',8,0,495,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This 50-character field covers columns 503 to 552.
        glbSql2 = " VALUES(2,3,1,0,25,237,'Email Responsável',' ',50,0,503,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The final filler of record type 1 spans 553 to 717 (553 + 165 − 1). Changing any earlier
        ' size in this record means adjusting this width or its start column.
        glbSql2 = " VALUES(2,3,1,0,26,9004,'Brancos',' ',165,0,553,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Record type 2 starts here, but nrSequencia continues at 27 instead of restarting. The
        ' sequence therefore runs in one series across all record types of a layout. Its first
        ' three fields repeat the sizes and columns of record type 1: 8 at column 1, 1 at column 9
        ' and 14 at column 10.
        glbSql2 = " VALUES(2,3,2,0,27,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This row is the counterpart of the record type 1 row at sequence 2. It has the same
        ' column and size, with dsCampo '2' instead of '1'.
        glbSql2 = " VALUES(2,3,2,0,28,9008,'2',' ',1,0,9,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This row has the same field code 215, mask, size 14 and column 10 as sequence 3, so both
        ' record types share columns 10 to 23 for this identifier.
        glbSql2 = " VALUES(2,3,2,0,29,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This four-digit numeric field fills columns 24 to 27, the same slot used in record type
        ' 1 by the four-character field at sequence 4.
        glbSql2 = " VALUES(2,3,2,0,30,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This single-character field sits at column 28. The 14-character field after it therefore
        ' starts at 29.
        glbSql2 = " VALUES(2,3,2,0,31,9013,'Espécie de Beneficiário','#0',1,0,28,0,'0',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This 14-character numeric field spans columns 29 to 42. The name that follows therefore
        ' starts at column 43, the same start column as the company name in record type 1.
        glbSql2 = " VALUES(2,3,2,0,32,13,'Número Cpf','#0',14,0,29,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This 60-character name fills columns 43 to 102. The first value field of this record
        ' therefore begins at 103.
        glbSql2 = " VALUES(2,3,2,0,33,2,'Nome funcionario',' ',60,0,43,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This value field uses the same fifteen-zero mask, size 15 and 2 decimals as the layout 1
        ' totalizers, but its nrCampoAcumulador is 0. It spans columns 103 to 117.
        glbSql2 = " VALUES(2,3,2,0,34,285,'Rendimentos','000000000000000',15,0,103,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This is the last row the method inserts, at sequence 35. It continues the chain at 103 +
        ' 15 = 118 and covers columns 118 to 132.
        glbSql2 = " VALUES(2,3,2,0,35,286,'Deduções','000000000000000',15,0,118,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

    End Sub

End Module
