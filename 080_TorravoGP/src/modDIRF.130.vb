' Writes the field layout of one fixed-width record into the FormatacaoArquivoDirf table, one
' INSERT per field, all under the format number in glbFormatoDestinoDirf with cdTipoFormatacao 3
' and cdTipoRegistro 2. Each statement is built in two shared globals: glbSql1 holds the column
' list and glbSql2 the values. Their concatenation goes to supCreateRecordset along with the
' company database, ODBC and platform globals. The fields are chained so that each start column
' equals the previous start plus the previous width, which covers columns 1 to 730.
' glbFormatoDestinoDirf and the database globals must be set before the method runs.
Option Strict Off
Option Explicit On

Imports TORRAVO.SU
Imports Torravo.Clx
Imports SU.BancoDados.UtilBancoDados
Imports SU.Texto
Imports SU.Convertor
Imports System.Environment
Imports System.io.File
Imports SULibrary

Partial Module modDIRF


    ''' <summary>
    ''' Issues 48 inserts with nrSequencia 30 through 77, in ascending order. Sequence and column
    ''' numbers are literals, so moving a statement does not renumber anything. Adding or removing a
    ''' field means editing every later nrSequencia and shifting every later nrColuna by that
    ''' field's width. Nothing here checks for existing rows, so each call sends the full set of
    ''' inserts again. The method has no error handling of its own, so what follows a failed insert
    ''' is decided inside supCreateRecordset.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2010_4()

        '--- 2011 - Dirf
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,30,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        ' Every insert passes the same arguments besides the SQL: 128, the company database and
        ' its ODBC name, the integer 4 cast to TipoRecordset, and the platform. Their meaning is
        ' decided by supCreateRecordset. Because glbSql1 and glbSql2 are overwritten at each step,
        ' they still hold the sequence-77 statement after the method returns.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        ' The identical column list is assigned again before every insert. A change to the table's
        ' columns therefore has to be repeated in all 48 copies, or the value lists will no longer
        ' line up.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A single alphanumeric position with the literal description '2' and a blank mask. It
        ' starts at column 9, directly after the 8-digit field (1 + 8 = 9).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,31,9008,'2',' ',1,0,9,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 14 numeric positions from column 10 (9 + 1) to 23. Descriptions are pasted into the SQL
        ' as literals, so a description containing an apostrophe would have to be written with the
        ' quote doubled.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,32,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 4 numeric positions at column 24 (10 + 14), ending at 27, so the next field starts at
        ' 28.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,33,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Width 1 at column 28 (24 + 4). With no decimals and a '#0' mask, it leaves column 29
        ' free for the 14-position field that follows.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,34,9013,'Espécie de Beneficiário','#0',1,0,28,0,'0',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 14 numeric positions from column 29 (28 + 1) to 42. This uses the same width and '#0'
        ' mask as the field at sequence 32.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,35,13,'Número Cpf','#0',14,0,29,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The widest field in the layout: 60 alphanumeric positions from column 43 (29 + 14) to
        ' 102, with a blank mask like the other 'A' fields. The monthly amounts therefore begin at
        ' 103 (43 + 60).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,36,2,'Nome funcionario',' ',60,0,43,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        '--- Janeiro 
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Each month adds three numeric fields with codes 285, 286 and 287. Each is 15 positions
        ' wide with a fifteen-zero mask and nrDecimaisCampo 2, so one month spans 45 columns.
        ' January's three fields start at 103, 118 and 133.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,37,285,'Rendimentos','000000000000000',15,0,103,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at 118 (103 + 15). Field code 286 reappears in every month, so rows sharing a
        ' code are told apart only by nrSequencia and nrColuna.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,38,286,'Deduções','000000000000000',15,0,118,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at 133 (118 + 15) and ends at 147, which closes January's 45-column block.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,39,287,'Imposto Retido','000000000000000',15,0,133,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        '--- Fevereiro
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' February starts at 148 (103 + 45). In general, month m (1 = January) starts at column
        ' 103 + 45 × (m − 1) with sequence 37 + 3 × (m − 1). For m = 2 that gives 148 and 40, as
        ' here.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,40,285,'Rendimentos','000000000000000',15,0,148,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 163 = 148 + 15. Within a month, the second field is always the first field's start plus
        ' 15.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,41,286,'Deduções','000000000000000',15,0,163,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 178 = 163 + 15, ending February at 192.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,42,287,'Imposto Retido','000000000000000',15,0,178,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        '--- Março
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Applying the formula for March (m = 3): 103 + 45 × 2 = 193 and sequence 37 + 3 × 2 = 43,
        ' which matches this row.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,43,285,'Rendimentos','000000000000000',15,0,193,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 208 = 193 + 15. Each month keeps the same order of codes: 285, then 286, then 287.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,44,286,'Deduções','000000000000000',15,0,208,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 223 = 208 + 15, ending March at column 237.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,45,287,'Imposto Retido','000000000000000',15,0,223,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        '--- Abril
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' April (m = 4) begins at 238 with sequence 46. Its three fields sit at 238, 253 and 268.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,46,285,'Rendimentos','000000000000000',15,0,238,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 253 = 238 + 15. Decimals stay at 2 for every amount field, while the identifier fields
        ' above use 0.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,47,286,'Deduções','000000000000000',15,0,253,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 268 = 253 + 15, ending April at 282.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,48,287,'Imposto Retido','000000000000000',15,0,268,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        '--- Maio
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' May (m = 5): 103 + 45 × 4 = 283, with sequence 37 + 12 = 49.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,49,285,'Rendimentos','000000000000000',15,0,283,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 298 = 283 + 15. nrLinha, nrCampoAcumulador and vlConteudo are 0 in every row of this
        ' layout.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,50,286,'Deduções','000000000000000',15,0,298,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 313 = 298 + 15, ending May at 327.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,51,287,'Imposto Retido','000000000000000',15,0,313,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        '--- Junho
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' June (m = 6): 103 + 225 = 328, with sequence 52.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,52,285,'Rendimentos','000000000000000',15,0,328,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 343 = 328 + 15.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,53,286,'Deduções','000000000000000',15,0,343,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 358 = 343 + 15, ending June at 372.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,54,287,'Imposto Retido','000000000000000',15,0,358,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        '--- Julho
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' July (m = 7): 103 + 270 = 373, with sequence 55.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,55,285,'Rendimentos','000000000000000',15,0,373,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 388 = 373 + 15.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,56,286,'Deduções','000000000000000',15,0,388,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 403 = 388 + 15, ending July at 417.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,57,287,'Imposto Retido','000000000000000',15,0,403,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        '--- Agosto
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' August (m = 8): 103 + 315 = 418, with sequence 58.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,58,285,'Rendimentos','000000000000000',15,0,418,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 433 = 418 + 15.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,59,286,'Deduções','000000000000000',15,0,433,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 448 = 433 + 15, ending August at 462.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,60,287,'Imposto Retido','000000000000000',15,0,448,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        '--- Setembro
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' September (m = 9): 103 + 360 = 463, with sequence 61.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,61,285,'Rendimentos','000000000000000',15,0,463,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 478 = 463 + 15.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,62,286,'Deduções','000000000000000',15,0,478,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 493 = 478 + 15, ending September at 507.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,63,287,'Imposto Retido','000000000000000',15,0,493,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        '--- Outubro
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' October (m = 10): 103 + 405 = 508, with sequence 64.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,64,285,'Rendimentos','000000000000000',15,0,508,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 523 = 508 + 15.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,65,286,'Deduções','000000000000000',15,0,523,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 538 = 523 + 15, ending October at 552.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,66,287,'Imposto Retido','000000000000000',15,0,538,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        '--- Novembro
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' November (m = 11): 103 + 450 = 553, with sequence 67.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,67,285,'Rendimentos','000000000000000',15,0,553,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 568 = 553 + 15.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,68,286,'Deduções','000000000000000',15,0,568,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 583 = 568 + 15, ending November at 597.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,69,287,'Imposto Retido','000000000000000',15,0,583,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        '--- Dezembro
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' December (m = 12): 103 + 495 = 598, with sequence 70. The twelve monthly blocks together
        ' cover 540 columns, 103 to 642.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,70,285,'Rendimentos','000000000000000',15,0,598,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 613 = 598 + 15.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,71,286,'Deduções','000000000000000',15,0,613,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 628 = 613 + 15, ending December at column 642.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,72,287,'Imposto Retido','000000000000000',15,0,628,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        '--- Décimo Terceiro
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The three fields after December use their own codes, 288, 289 and 290. They keep the
        ' same 15-position, 2-decimal numeric shape and continue directly at 643 (598 + 45), with
        ' sequence 73.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,73,288,'Rendimentos 13º Salário','000000000000000',15,0,643,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 658 = 643 + 15, with sequence 74.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,74,289,'Deduções 13º Salário','000000000000000',15,0,658,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 673 = 658 + 15, ending the block at 687. The next free column is 688.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,75,290,'Imposto Retido 13º Salário','000000000000000',15,0,673,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 42 blank alphanumeric filler positions, from 688 (673 + 15) to 729, so that the closing
        ' one-position field lands on column 730. Changing any earlier width means adjusting this
        ' width to keep the total at 730.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,76,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The closing field, code 9999, has the literal description '9' and width 1 at column 730,
        ' which makes the layout 730 positions long. It is the only row in this method with
        ' nrRepeticoes 1; every other row passes 0.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,77,9999,'9',' ',1,0,730,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    End Sub

End Module
