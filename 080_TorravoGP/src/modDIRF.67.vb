' Inserts the fixed-width layout of a 2001 DIRF export file into the FormatacaoArquivo table, one
' row per field. Each row gives the field's code, description, mask, width, starting column,
' decimals and type. All rows share cdFormatacao 3 and cdTipoFormatacao 3. cdTipoRegistro
' separates record type 1 (company and responsible-person data) from record type 2 (beneficiary
' data), and nrSequencia numbers fields in one ascending series across both records. Each insert
' is assembled in the shared globals glbSql1 (column list) and glbSql2 (VALUES clause) and sent
' through supCreateRecordset against the company database.
Imports SULibrary

Partial Module modDIRF

    '*************************************************************************************
    '**** COMANDOS PARA INSERIR A FORMATACAO DO ARQUIVO DA DIRF DO ANO 2001  **
    '*************************************************************************************

    Public Sub subInsertFormatacaoArquivo2001()

        ' Runs the three part routines one after another. Each writes its own rows, and nothing is
        ' returned or checked here, so the caller cannot tell whether any insert failed.
        Call subInsertFormatacaoArquivo20013()
        Call subInsertFormatacaoArquivo20014()
        Call subInsertFormatacaoArquivo20015()

    End Sub

    ''' <summary>
    ''' Writes 25 field rows for record type 1 and nine rows for record type 2 (sequences 27 to 35).
    ''' Every statement reuses the same column list in glbSql1; only the VALUES text in glbSql2
    ''' changes from row to row.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo20013()

        '**** LAYOUTS DO ARQUIVO DA DIRF DO ANO 2001 ****
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Each row's nrColuna equals the previous row's nrColuna plus its nrTamanhoCampo, so
        ' fields tile the line with no gap or overlap: this field starts at column 1 with width 8,
        ' and the next starts at 1 + 8 = 9. Changing one width means shifting every later nrColuna
        ' in the same record.
        glbSql2 = " VALUES(3,3,1,0,1,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        ' The If body is empty, so a failed insert is neither reported here nor stops the inserts
        ' that follow; the remaining rows are still written.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Field code 9008 holds '1' in dsCampo at column 9. The record type 2 row at the same
        ' column uses the same code with '2'.
        glbSql2 = " VALUES(3,3,1,0,2,9008,'1',' ',1,0,9,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The 14-digit numeric CGC complement fills columns 10 to 23 with mask '#0'. Record type 2
        ' repeats it at the same position.
        glbSql2 = " VALUES(3,3,1,0,3,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Width 4 covers columns 24 to 27, ending just before the year field at column 28.
        glbSql2 = " VALUES(3,3,1,0,4,9011,'Nome do Arquivo',' ',4,0,24,0,'0',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The retention year is a four-digit numeric field at columns 28 to 31.
        glbSql2 = " VALUES(3,3,1,0,5,9010,'Ano de Retenção','#0',4,0,28,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Field code 9004 ('Brancos') marks filler rows whose width equals the gap to the next
        ' data field. Here the filler is one column at 32, between the year and the fixed texts at
        ' 33.
        glbSql2 = " VALUES(3,3,1,0,6,9004,'Brancos',' ',1,0,32,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Rows with cdCampo 9999 are the only ones here with nrRepeticoes set to 1. Each carries
        ' its text in dsCampo, and the width matches that text's length: '1', '2' and '0' are one
        ' column each (33, 34, 36), and '2001' is four.
        glbSql2 = " VALUES(3,3,1,0,7,9999,'1',' ',1,0,33,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,1,0,8,9999,'2',' ',1,0,34,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,1,0,9,9004,'Brancos',' ',1,0,35,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,1,0,10,9999,'0',' ',1,0,36,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' '2001' spans columns 37 to 40. The two-column filler that follows (41 to 42) brings the
        ' line up to the company name at 43.
        glbSql2 = " VALUES(3,3,1,0,11,9999,'2001',' ',4,0,37,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,1,0,12,9004,'Brancos',' ',2,0,41,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The company name is a 60-column alphanumeric field at columns 43 to 102. The next row
        ' picks up exactly at 103.
        glbSql2 = " VALUES(3,3,1,0,13,207,'Nome Empresa',' ',60,0,43,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' This filler and the next one cover 11 + 37 = 48 columns (103 to 150) before the company
        ' CGC at 151.
        glbSql2 = " VALUES(3,3,1,0,15,9004,'Brancos',' ',11,0,103,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,1,0,16,9004,'Brancos',' ',37,0,114,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The company CGC takes 14 numeric columns, 151 to 164, the same width as the complement
        ' at column 10.
        glbSql2 = " VALUES(3,3,1,0,17,214,'Número do Cgc da Empresa','#0',14,0,151,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' A 241-column filler spans columns 165 to 405, so the responsible-person block starts at
        ' 406.
        glbSql2 = " VALUES(3,3,1,0,18,9004,'Brancos',' ',241,0,165,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The responsible-person block starts here: an 11-digit numeric CPF at 406 to 416, then
        ' alphanumeric name (60), area code (4), phone (8), extension (6), fax (8) and email (50).
        ' Their start columns are 417, 477, 481, 489, 495 and 503, and the block ends at 552.
        glbSql2 = " VALUES(3,3,1,0,19,231,'CPF Responsável','#0',11,0,406,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,1,0,20,232,'Nome Responsável',' ',60,0,417,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,1,0,21,233,'DDD Responsável',' ',4,0,477,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,1,0,22,234,'Fone Responsável',' ',8,0,481,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,1,0,23,235,'Ramal Responsável',' ',6,0,489,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,1,0,24,236,'Fax Responsável',' ',8,0,495,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,1,0,25,237,'Email Responsável',' ',50,0,503,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The closing filler starts at 553 and is 165 wide, so record type 1 ends at column 553 +
        ' 165 - 1 = 717.
        glbSql2 = " VALUES(3,3,1,0,26,9004,'Brancos',' ',165,0,553,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        '*************************************************************************************
        '**** COMANDOS PARA O REGISTRO TIPO 2 - BENEFICIARIO DO ANO 2001 *
        '*************************************************************************************
        'ID
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Record type 2 restarts at column 1 with the same 8-wide sequential number. nrSequencia
        ' continues at 27 instead of restarting, so within this formatting sequence numbers stay
        ' distinct across record types.
        glbSql2 = " VALUES(3,3,2,0,27,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        'ID RECIBO NA POSICAO 9
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The same field code 9008 as in record type 1, but dsCampo holds '2' at column 9.
        glbSql2 = " VALUES(3,3,2,0,28,9008,'2',' ',1,0,9,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        'NRO CGC EMPRESA
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The row uses field code 215 and the complement description, at columns 10 to 23, exactly
        ' as in record type 1.
        glbSql2 = " VALUES(3,3,2,0,29,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        'CODIGO RECEITA 
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Field 257 is a four-digit numeric field at columns 24 to 27, the same span field 9011
        ' uses in record type 1.
        glbSql2 = " VALUES(3,3,2,0,30,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        'TIPO BENEFICIARIO
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' One column at 28 holds the beneficiary kind, so the CPF can start at 29.
        glbSql2 = " VALUES(3,3,2,0,31,9013,'Espécie de Beneficiário','#0',1,0,28,0,'0',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        'NRO DO CPF
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The beneficiary CPF field is 14 wide (columns 29 to 42), wider than the 11-column
        ' responsible CPF in record type 1.
        glbSql2 = " VALUES(3,3,2,0,32,13,'Número Cpf','#0',14,0,29,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        'NOME DO BENEFICIARIO     
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The beneficiary name occupies columns 43 to 102, the same position and width as the
        ' company name in record type 1.
        glbSql2 = " VALUES(3,3,2,0,33,2,'Nome funcionario',' ',60,0,43,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        'VALOR BRUTO DO RENDIMENTO TRIBUTAVEL
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Monetary fields use a mask of 15 zeros matching their 15-column width, with
        ' nrDecimaisCampo 2. Income occupies columns 103 to 117.
        glbSql2 = " VALUES(3,3,2,0,34,285,'Rendimentos','000000000000000',15,0,103,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        'VALOR DEDUCOES DO RENDIMENTO TRIBUTAVEL
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Deductions follow at 118 to 132. As built in this routine, record type 2 ends at column
        ' 132, so any further field would start at 133.
        glbSql2 = " VALUES(3,3,2,0,35,286,'Deduções','000000000000000',15,0,118,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

    End Sub

End Module
