' Seeds configuration tables in the company database with fixed rows: one routine appends the
' closing fields of a file layout to FormatacaoArquivo, and the other registers a report
' definition in ParametroRelatorio. Each statement is built by writing the column list into the
' shared glbSql1 and the VALUES clause into glbSql2. Their concatenation then goes to
' supCreateRecordset with the company database, its ODBC source, the platform and the SemRetorno
' recordset type, so nothing is read back. Both routines overwrite glbSql1 and glbSql2, so a
' caller cannot rely on their earlier contents afterwards. Neither routine checks for existing
' rows or opens a transaction.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modComum
Imports GP.modComum
Imports SULibrary.modSUSQL

''' <summary>
''' Keeps no state of its own; the SQL buffers and connection settings that both subs use are
''' globals not declared in this module.
''' </summary>
Module modDIRF
	
	''' <summary>
	''' Issues 34 INSERTs, one at a time in nrSequencia order from 86 to 119, all under cdFormatacao
	''' 2, cdTipoFormatacao 3, cdTipoRegistro 3 and nrSequenciaTipoRegistro 0. The first 33 rows are
	''' 15-character numeric fields with 2 decimals, laid side by side from column 193, and the last
	''' row is a 42-character blank field. Their positions fit together because each row's nrColuna
	''' equals the previous nrColuna plus the previous nrTamanhoCampo.
	''' </summary>
	Public Sub subInsertFormatacaoArquivo5()

        ' The same 16-column list is repeated before every VALUES clause; the values are
        ' positional, so a column added or reordered here must be mirrored in every glbSql2 below.
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,86,9005,'Campo Totalizador','000000000000000',15,0,193,2,'N',0,241,0)"
        ' Runs the statement immediately as SemRetorno, since an INSERT returns no rows; the
        ' arguments are identical for every call in this routine.
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Column 208 = 193 + 15, the start of the first field plus its width; the accumulator
        ' moves to 242.
        glbSql2 = " VALUES(2,3,3,0,87,9005,'Campo Totalizador','000000000000000',15,0,208,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Column 223 = 208 + 15; accumulator 243 ends the first 241-242-243 round.
        glbSql2 = " VALUES(2,3,3,0,88,9005,'Campo Totalizador','000000000000000',15,0,223,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 89 starts the round again at 241, so for sequences 86 to 115 the accumulator is
        ' 241 + (nrSequencia - 86) mod 3; here (89 - 86) mod 3 = 0 gives 241.
        glbSql2 = " VALUES(2,3,3,0,89,9005,'Campo Totalizador','000000000000000',15,0,238,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,90,9005,'Campo Totalizador','000000000000000',15,0,253,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,91,9005,'Campo Totalizador','000000000000000',15,0,268,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,92,9005,'Campo Totalizador','000000000000000',15,0,283,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,93,9005,'Campo Totalizador','000000000000000',15,0,298,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The column of every 9005 row follows 193 + 15 * (nrSequencia - 86); for sequence 94 that
        ' is 193 + 120 = 313, and (94 - 86) mod 3 = 2 gives accumulator 243.
        glbSql2 = " VALUES(2,3,3,0,94,9005,'Campo Totalizador','000000000000000',15,0,313,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,95,9005,'Campo Totalizador','000000000000000',15,0,328,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,96,9005,'Campo Totalizador','000000000000000',15,0,343,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,97,9005,'Campo Totalizador','000000000000000',15,0,358,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,98,9005,'Campo Totalizador','000000000000000',15,0,373,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,99,9005,'Campo Totalizador','000000000000000',15,0,388,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 100: 193 + 15 * 14 = 403, and 14 mod 3 = 2 gives accumulator 243, as both
        ' formulas predict.
        glbSql2 = " VALUES(2,3,3,0,100,9005,'Campo Totalizador','000000000000000',15,0,403,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,101,9005,'Campo Totalizador','000000000000000',15,0,418,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,102,9005,'Campo Totalizador','000000000000000',15,0,433,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,103,9005,'Campo Totalizador','000000000000000',15,0,448,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 104 sits at 193 + 15 * 18 = 463, and 18 mod 3 = 0 puts it back on 241.
        glbSql2 = " VALUES(2,3,3,0,104,9005,'Campo Totalizador','000000000000000',15,0,463,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,105,9005,'Campo Totalizador','000000000000000',15,0,478,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,106,9005,'Campo Totalizador','000000000000000',15,0,493,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,107,9005,'Campo Totalizador','000000000000000',15,0,508,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,108,9005,'Campo Totalizador','000000000000000',15,0,523,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,109,9005,'Campo Totalizador','000000000000000',15,0,538,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 110: 193 + 15 * 24 = 553, and 24 mod 3 = 0 gives 241. Inserting a field into
        ' this run means shifting every later column by its width and keeping the accumulator
        ' rotation in step.
        glbSql2 = " VALUES(2,3,3,0,110,9005,'Campo Totalizador','000000000000000',15,0,553,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,111,9005,'Campo Totalizador','000000000000000',15,0,568,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,112,9005,'Campo Totalizador','000000000000000',15,0,583,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,113,9005,'Campo Totalizador','000000000000000',15,0,598,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,114,9005,'Campo Totalizador','000000000000000',15,0,613,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 115 closes the rotation: 30 rows from 86 make ten rounds of 241, 242 and 243,
        ' the last ending on 243 at column 628.
        glbSql2 = " VALUES(2,3,3,0,115,9005,'Campo Totalizador','000000000000000',15,0,628,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' From sequence 116 the rotation stops and each of the last three totalizers gets its own
        ' accumulator, 244, 245 and 246, while the column still advances by 15: here 628 + 15 =
        ' 643.
        glbSql2 = " VALUES(2,3,3,0,116,9005,'Campo Totalizador','000000000000000',15,0,643,2,'N',0,244,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(2,3,3,0,117,9005,'Campo Totalizador','000000000000000',15,0,658,2,'N',0,245,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Last numeric field: it starts at column 673 and spans 15 columns, so the filler starts
        ' at 673 + 15 = 688.
        glbSql2 = " VALUES(2,3,3,0,118,9005,'Campo Totalizador','000000000000000',15,0,673,2,'N',0,246,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Closing filler: field code 9004, type 'A', width 42, no decimals, a single-space mask,
        ' and accumulator 0 where the totalizers use 241 to 246. It begins at 688, so the next
        ' free column is 688 + 42 = 730.
        glbSql2 = " VALUES(2,3,3,0,119,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"
        ' This routine has no error handler, so an exception from supCreateRecordset here or in
        ' any earlier call reaches the caller after the preceding rows have already been sent.
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Registers one report row whose only variable part is the report code. prelatorio has no
    ''' declared type, so under Option Strict Off it is an Object and any value that Val can read is
    ''' accepted.
    ''' </summary>
    Public Sub subInsertParametroRelatorio(ByVal prelatorio)

        ' Thirteen columns, matched one-to-one by position with the thirteen values in glbSql2.
        ' All values but cdRelatorio are fixed: type 2, name 'Etiqueta DIRF2000', 6 lines by 65
        ' columns, 1 occurrence, spacing 1 and 1, 1 copy, print type 8, message codes 0 and a
        ' single-space idTipoContracheque.
        glbSql1 = "INSERT INTO ParametroRelatorio(cdTipoRelatorio,cdRelatorio,nmRelatorio,nrLinhaRelatorio,nrColunaRelatorio,nrOcorrenciaRelatorio,nrLinhaEntreRelatorio,nrColunaEntreRelatorio,nrVias,cdTipoImpressao,cdMensagemGeral,cdMensagemAniversario,idTipoContracheque) "
        ' CLng(Val(...)) turns the argument into a whole number before concatenation, so only a
        ' numeric literal reaches the SQL text. "12abc" reads as 12 and "abc" as 0. "7.5" rounds
        ' to 8 and "6.5" to 6, because CLng rounds halves to the even number. A value beyond the
        ' Long range raises an overflow before the insert runs.
        glbSql2 = " VALUES(2," & CLng(Val(prelatorio)) & ",'Etiqueta DIRF2000',6,65,1,1,1,1,8,0,0,' ')"
        ' Same call shape as the layout inserts, with SemRetorno and the company database and ODBC
        ' source, so the report row goes to the same database as the FormatacaoArquivo rows.
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

    End Sub

End Module
