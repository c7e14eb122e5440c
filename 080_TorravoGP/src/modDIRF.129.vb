' Seeds the FormatacaoArquivoDirf table with the column layout of one fixed-width record for the
' format held in glbFormatoDestinoDirf. The single sub builds each row as an INSERT column list in
' glbSql1 plus a VALUES tuple in glbSql2, then passes the joined text to supCreateRecordset
' against glbDataBaseEmpresa and glbDatabaseEmpresaODBC. All 29 rows share cdTipoFormatacao 3,
' cdTipoRegistro 1, nrSequenciaTipoRegistro 0 and nrLinha 0. They differ in nrSequencia, cdCampo,
' width and starting column. The columns sit end to end, so the record spans positions 1 through
' 730.
Imports System.Data.Odbc
Imports SULibrary
Imports SULibrary.modSUGeral
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUTexto
Imports SULibrary.modSUCampo
Imports GP.Comum.modComum
Imports SULibrary.modSUMensagem

Partial Module modDIRF

    ''' <summary>
    ''' Inserts 29 layout rows in order, with nrSequencia 1 through 29. Each nrColuna equals the
    ''' previous nrColuna plus the previous nrTamanhoCampo, so changing one width means shifting
    ''' every later column. glbFormatoDestinoDirf is pasted unquoted into each VALUES list, so it
    ''' must already hold a numeric value. The sub neither deletes nor checks existing rows, so a
    ''' second call for the same format adds the rows again unless a table key rejects them.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2010_3()

        ' The column list is rebuilt before every insert and is the same each time. glbSql1 and
        ' glbSql2 are shared globals, so after the sub returns they hold the last statement. Each
        ' VALUES tuple must keep these 16 positions in this order: format, formatting type, record
        ' type, record-type sequence, sequence, field code, description, mask, width, line,
        ' column, decimals, type, repetitions, accumulator field, content.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
        "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
        "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' First field, code 9006: 8 wide at column 1 with mask '#0' and type 'N', filling
        ' positions 1 to 8. With glbFormatoDestinoDirf = 5, the statement ends
        ' VALUES(5,3,1,0,1,9006,...).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,1,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        ' Runs the INSERT at once through supCreateRecordset, using the company database names and
        ' glbPlataforma. The 128 and the read-only recordset type are passed the same way on every
        ' call. Nothing in this sub groups the calls, so if a later insert fails, the rows already
        ' written stay in the table.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
         "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
         "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 9008 takes the single position 9, right after the 8-wide first field. Its dsCampo
        ' is the one-character '1' and its mask is a blank.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,2,9008,'1',' ',1,0,9,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
         "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
         "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 215 is 14 wide and numeric at column 10, so it ends at position 23 (10 + 14 - 1).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,3,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
         "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
         "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 9011 is 4 wide at column 24, directly after the field ending at 23, and runs to 27.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,4,9011,'Nome do Arquivo',' ',4,0,24,0,'0',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
         "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
         "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 9010 is numeric and 4 wide, covering positions 28 to 31.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,5,9010,'Ano de Retenção','#0',4,0,28,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
         "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
         "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A one-position blank field (code 9004) at column 32. Every code 9004 row carries the
        ' description 'Brancos' and a blank mask; later ones differ only in width and column.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,6,9004,'Brancos',' ',1,0,32,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
         "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
         "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 9999 at position 33, whose dsCampo '1' matches its width of 1. This row sets
        ' nrRepeticoes to 1, where most rows use 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,7,9999,'1',' ',1,0,33,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
         "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
         "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 304 is a one-digit numeric field at position 34. Its mask is '#' rather than the
        ' '#0' used by the wider numeric fields.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,8,304,'Tipo Declarante','#',1,0,34,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
         "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
         "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A single blank at column 35, between the code 304 field and the next code 9999 field.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,9,9004,'Brancos',' ',1,0,35,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 9999 again: one position at column 36, with dsCampo '0' and nrRepeticoes 1.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,10,9999,'0',' ',1,0,36,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
         "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
         "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 9999 with a four-character dsCampo, matching its width of 4, fills positions 37 to
        ' 40. nrRepeticoes is 1, as in the code 9999 rows at 33 and 36.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,11,9999,'2009',' ',4,0,37,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
         "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
         "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' This code 9999 row at column 41 keeps nrRepeticoes at 0, so that flag does not follow
        ' from cdCampo 9999 alone.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,12,9999,'0',' ',1,0,41,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
         "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
         "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A single blank at column 42, just before the 60-wide text field.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,13,9004,'Brancos',' ',1,0,42,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
         "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
         "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 207 is 60-wide alphanumeric from column 43 to 102, the first wide field of the
        ' record.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,14,207,'Nome Empresa',' ',60,0,43,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' From here through sequence 19, the record is padded with blank fields of widths 11, 8,
        ' 29, 14 and 241. Together they cover positions 103 to 405 with no other field between
        ' them.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,15,9004,'Brancos',' ',11,0,103,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 8 blanks at column 114, which is 103 + 11 from the previous row.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,16,9004,'Brancos',' ',8,0,114,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 29 blanks at column 122, which is 114 + 8.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,17,9004,'Brancos',' ',29,0,122,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 14 blanks at column 151 (122 + 29), ending at 164.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,18,9004,'Brancos',' ',14,0,151,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The widest blank run, 241 positions from 165 to 405. Changing this width moves every
        ' field from column 406 onward.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,19,9004,'Brancos',' ',241,0,165,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 231 is 11-wide numeric with mask '#0', starting at 406, the first position after
        ' the 241 blanks.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,20,231,'CPF Responsável','#0',11,0,406,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 232 is 60-wide text at column 417 (406 + 11), ending at 476.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,21,232,'Nome Responsável',' ',60,0,417,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 233 is 4 wide at column 477, with type 'N' but a blank mask instead of '#0'.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,22,233,'DDD Responsável',' ',4,0,477,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 234 is 8-wide numeric at column 481 (477 + 4), covering positions 481 to 488.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,23,234,'Fone Responsável',' ',8,0,481,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 235 is 6 wide at column 489, ending at 494.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,24,235,'Ramal Responsável',' ',6,0,489,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 236 is 8 wide at column 495, ending at 502, the same width as the code 234 field.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,25,236,'Fax Responsável',' ',8,0,495,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 237 is 50-wide alphanumeric at column 503, ending at 552.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,26,237,'Email Responsável',' ',50,0,503,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 165 blanks at column 553 fill positions 553 to 717.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,27,9004,'Brancos',' ',165,0,553,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 12 more blanks at column 718 (553 + 165), ending at 729. This run is a separate row with
        ' its own sequence number 28.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,28,9004,'Brancos',' ',12,0,718,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro]," & _
       "[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo]," & _
       "[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Last row: code 9999 with dsCampo '9', one position at column 730, so the record is 730
        ' positions long. nrRepeticoes is 1 here too. A field added after it would take
        ' nrSequencia 30 and column 731.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,29,9999,'9',' ',1,0,730,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ENUM_SOMENTE_LEITURA, glbPlataforma)

    End Sub


End Module
