' Writes the fixed field layout for formatting 1, formatting type 3, into the FormatacaoArquivo
' table of the company database, one INSERT per field. Each field is built by putting the shared
' column list in glbSql1 and that field's VALUES tuple in glbSql2, then passing the joined text to
' supCreateRecordset along with glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma.
' Those globals must therefore be set before the sub runs. Record type 1 gets 22 rows (nrSequencia
' 1 to 22) and record type 2 gets 28 rows (nrSequencia 23 to 50). Within each record type, start
' column plus width gives the next field's start column.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Runs all 50 inserts in a fixed order. Nothing is deleted or checked beforehand, so a second
    ''' call submits the same rows again. Whether that adds duplicates or fails depends on keys of
    ''' FormatacaoArquivo that are not defined in this sub.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo1()
        ' Receives the negation of each supCreateRecordset result and is overwritten by the next
        ' call. No statement in the sub branches on it, so a failing insert does not stop the
        ' inserts after it, and the layout is left with that field missing.
        Dim bOk As Boolean

        '***** LINHA 3 REGISTRO "1"**************************************

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,1,0,1,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        ' The two strings are joined with no separator. The trailing space of glbSql1 and the
        ' leading space of glbSql2 keep the closing parenthesis apart from VALUES. Every insert in
        ' this sub uses the same second argument 0 and the same TipoRecordset.Execucao mode.
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' The identical column list is reassigned before every insert. If a column is added,
        ' removed or reordered here, all 50 VALUES tuples must change with it, since values are
        ' matched by position only.
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Field code 9008 carries the literal '1' in dsCampo, the same value as this block's
        ' cdTipoRegistro. The record type 2 block repeats the row at the same column 9 with '2'.
        glbSql2 = " VALUES(1,3,1,0,2,9008,'1',' ',1,0,9,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' A numeric field with mask '#0' and width 14 starting at column 10 fills columns 10 to
        ' 23. That puts sequence 4 at column 24.
        glbSql2 = " VALUES(1,3,1,0,3,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This row and the next use tpCampo '0' instead of 'N' or 'A'; field 9013 in record type 2
        ' does the same. Width 4 from column 24 ends at 27.
        glbSql2 = " VALUES(1,3,1,0,4,9011,'Nome do Arquivo',' ',4,0,24,0,'0',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Width 2 from column 28 covers 28 and 29, so the one-character rows begin at column 30.
        glbSql2 = " VALUES(1,3,1,0,5,9010,'Ano de Retenção',' ',2,0,28,0,'0',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequences 6 to 9 share field code 9999 and are the only rows with nrRepeticoes 1. Each
        ' is one character wide, at columns 30, 31, 32 and 33, with dsCampo '0', '1', '2' and '2'.
        ' Because cdCampo is identical, only nrSequencia, nrColuna and dsCampo tell them apart.
        glbSql2 = " VALUES(1,3,1,0,6,9999,'O',' ',1,0,30,0,'A',1,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,1,0,7,9999,'1',' ',1,0,31,0,'A',1,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,1,0,8,9999,'2',' ',1,0,32,0,'A',1,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,1,0,9,9999,'2',' ',1,0,33,0,'A',1,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Rows with field code 9004, described as 'Brancos', fill column gaps. Width 9 from column
        ' 34 ends at 42, so the name field can start at 43. The other 9004 rows in this record use
        ' widths 48, 241 and 165.
        glbSql2 = " VALUES(1,3,1,0,10,9004,'Brancos',' ',9,0,34,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Width 60 from column 43 reaches 102. Record type 2 reuses this start and width for its
        ' name field (code 2), so the two record types line up at this point.
        glbSql2 = " VALUES(1,3,1,0,11,207,'Nome Empresa',' ',60,0,43,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Width 48 from column 103 ends at 150, placing the next field at 151.
        glbSql2 = " VALUES(1,3,1,0,12,9004,'Brancos',' ',48,0,103,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Code 214 differs from code 215 at column 10, so the two 14-wide numeric fields at
        ' columns 10 and 151 are filled from different field codes.
        glbSql2 = " VALUES(1,3,1,0,13,214,'Número do Cgc da Empresa','#0',14,0,151,0,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The widest filler: 241 characters from column 165 end at 405, so the fields described as
        ' Responsável begin at 406.
        glbSql2 = " VALUES(1,3,1,0,14,9004,'Brancos',' ',241,0,165,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Field codes 231 to 237 sit back to back with no filler between them: 406+11=417,
        ' 417+60=477, 477+4=481, 481+8=489, 489+6=495, 495+8=503, 503+50=553. Changing any width
        ' here shifts every later nrColuna in this record.
        glbSql2 = " VALUES(1,3,1,0,15,231,'CPF Responsável','#0',11,0,406,0,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,1,0,16,232,'Nome Responsável',' ',60,0,417,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' DDD, phone, extension and fax are typed 'A' with mask ' '. This differs from the CPF row
        ' at column 406, which uses 'N' and '#0'.
        glbSql2 = " VALUES(1,3,1,0,17,233,'DDD Responsável',' ',4,0,477,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,1,0,18,234,'Fone Responsável',' ',8,0,481,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,1,0,19,235,'Ramal Responsável',' ',6,0,489,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,1,0,20,236,'Fax Responsável',' ',8,0,495,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Width 50 from column 503 ends at 552, leaving 553 for the closing filler.
        glbSql2 = " VALUES(1,3,1,0,21,237,'Email Responsável',' ',50,0,503,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Last row of record type 1: 165 blanks from column 553 end at 717. The record type 1
        ' layout therefore spans columns 1 to 717.
        glbSql2 = " VALUES(1,3,1,0,22,9004,'Brancos',' ',165,0,553,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        '***** LINHA 3 REGISTRO "2"**************************************

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Record type 2 continues nrSequencia at 23 instead of restarting at 1. As a result,
        ' nrSequencia is distinct across both records of this formatting, while cdTipoRegistro
        ' separates them. Columns 1 to 23 repeat record type 1's first three fields.
        glbSql2 = " VALUES(1,3,2,0,23,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,24,9008,'2',' ',1,0,9,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,25,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Field 257 takes columns 24 to 27, the same four columns that record type 1 gives to
        ' field 9011.
        glbSql2 = " VALUES(1,3,2,0,26,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' A single column at 28 with mask '#0' and tpCampo '0'. The next field therefore starts at
        ' 29.
        glbSql2 = " VALUES(1,3,2,0,27,9013,'Espécie de Beneficiário','#0',1,0,28,0,'0',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Width 14 from column 29 ends at 42. This keeps the name at 43, the same column as in
        ' record type 1.
        glbSql2 = " VALUES(1,3,2,0,28,13,'Número Cpf','#0',14,0,29,0,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,29,2,'Nome funcionario',' ',60,0,43,0,'A',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Each value field has width 15, 2 decimals and a mask of 15 zeros, one zero per width
        ' position. Sequence 30 starts the first set of codes 241, 242 and 243, at columns 103,
        ' 118 and 133.
        glbSql2 = " VALUES(1,3,2,0,30,241,'Rendimentos','000000000000000',15,0,103,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,31,242,'Deduções','000000000000000',15,0,118,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,32,243,'Imposto Retido','000000000000000',15,0,133,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The set of codes 241, 242 and 243 repeats seven times, each set shifted 45 columns
        ' (three widths of 15). The set starts are 103, 148, 193, 238, 283, 328 and 373. These
        ' rows keep nrRepeticoes 0 and nrCampoAcumulador 0, so each repeat is a separate row with
        ' its own nrSequencia and nrColuna.
        glbSql2 = " VALUES(1,3,2,0,33,241,'Rendimentos','000000000000000',15,0,148,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,34,242,'Deduções','000000000000000',15,0,163,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,35,243,'Imposto Retido','000000000000000',15,0,178,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Third set: 148+45=193, giving columns 193, 208 and 223.
        glbSql2 = " VALUES(1,3,2,0,36,241,'Rendimentos','000000000000000',15,0,193,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,37,242,'Deduções','000000000000000',15,0,208,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,38,243,'Imposto Retido','000000000000000',15,0,223,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Fourth set: 193+45=238, giving columns 238, 253 and 268.
        glbSql2 = " VALUES(1,3,2,0,39,241,'Rendimentos','000000000000000',15,0,238,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,40,242,'Deduções','000000000000000',15,0,253,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,41,243,'Imposto Retido','000000000000000',15,0,268,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Fifth set: 238+45=283, giving columns 283, 298 and 313.
        glbSql2 = " VALUES(1,3,2,0,42,241,'Rendimentos','000000000000000',15,0,283,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,43,242,'Deduções','000000000000000',15,0,298,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,44,243,'Imposto Retido','000000000000000',15,0,313,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sixth set: 283+45=328, giving columns 328, 343 and 358.
        glbSql2 = " VALUES(1,3,2,0,45,241,'Rendimentos','000000000000000',15,0,328,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,46,242,'Deduções','000000000000000',15,0,343,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,47,243,'Imposto Retido','000000000000000',15,0,358,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Seventh and last set: 328+45=373, giving columns 373, 388 and 403. Adding an eighth set
        ' would continue at 418 with nrSequencia 51.
        glbSql2 = " VALUES(1,3,2,0,48,241,'Rendimentos','000000000000000',15,0,373,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(1,3,2,0,49,242,'Deduções','000000000000000',15,0,388,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Final row: 403+15-1=417, so record type 2 ends at column 417. Unlike record type 1, this
        ' record has no trailing 'Brancos' row.
        glbSql2 = " VALUES(1,3,2,0,50,243,'Imposto Retido','000000000000000',15,0,403,2,'N',0,0,0)"
        bOk = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

End Module
