Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Torravo.GP.modComum
Imports System.IO.StreamReader
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.Util
Imports SULibrary.Cryptography
Imports GP.Comum
Partial Module modDIRF

    ''' <summary>
    ''' Inserts 48 layout rows in a fixed order, with nrSequencia running from 30 to 77 without
    ''' gaps, and nrColuna rising in the same order. The column list never changes; only the VALUES
    ''' part differs from row to row. This sub does not check for existing rows, open a transaction
    ''' or catch errors. A second call therefore issues every insert again, and whether a failure
    ''' partway stops the later inserts depends on supCreateRecordset.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2011_5()
        ' Campo 1 - Número Sequêncial
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Occupies columns 1 to 8, because start 1 plus width 8 puts the next field at column 9.
        ' The VALUES list is positional, so its order must match the column list in glbSql1
        ' exactly. glbFormatoDestinoDirf is spliced in as text through CStr, so it must hold a
        ' value that reads as a literal in SQL.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,30,9006,'Número Sequêncial','#0',8,1,1,0,'N',0,0,0)"
        ' Joins the two globals into one statement and runs it. Both globals are overwritten by
        ' the next step, so each insert must be run before the next one is built. The arguments
        ' after the SQL are the same in every call in this sub.
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 2 - Indicador de Reapresentação
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' One character at column 9, right after field 1 ends at column 8. dsCampo holds the
        ' literal '2' rather than a label. The row has a single-space mask and type 'A', like the
        ' other text rows in this layout.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,31,9008,'2',' ',1,1,9,0,'A',0,0,0)"
        ' Runs the second insert; nrSequencia 31 keeps this row directly after field 1 in the
        ' sequence order.
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 3 - Complemento do Cgc
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at column 10 (9 + 1) and spans 14 characters to column 23. It has zero decimals
        ' and the '#0' mask that every whole-number row in this sub uses.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,32,215,'Complemento do Cgc','#0',14,1,10,0,'N',0,0,0)"
        ' After this step the record is filled through column 23.
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 4 - Código Dirf
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Four characters from column 24 (10 + 14) through 27, so the next field starts at column
        ' 28. If this width changes, every later nrColuna has to shift by the same amount.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,33,257,'Código Dirf','#0',4,1,24,0,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 5 - Espécie de Beneficiário
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' One character at column 28 (24 + 4). Its tpCampo value is '0', where the other '#0' rows
        ' in this sub use 'N'. Any edit to this row should keep that stored value unless the
        ' reading side is checked first.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,34,9013,'Espécie de Beneficiário','#0',1,1,28,0,'0',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 6 - Número Cpf
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fourteen characters from column 29 (28 + 1) through 42. It has the same width and mask
        ' as field 3.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,35,13,'Número Cpf','#0',14,1,29,0,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 7 - Nome Funcionário
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The widest field, 60 characters of type 'A' with a blank mask, runs from column 43 (29 +
        ' 14) through 102. Every field after it up to the filler is a 15-character block starting
        ' at column 103 (43 + 60).
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,36,2,'Nome funcionario',' ',60,1,43,0,'A',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 8 - Contrib Prev Oficial - Mês 1
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' First of 36 monthly amount rows: 12 months, each repeating codes 305, 308 and 307 in
        ' that order. Each amount row has width 15, 2 decimals and a mask of fifteen zeros, whose
        ' length matches the width.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,37,305,'Cont.Previdência Oficial','000000000000000',15,1,103,2,'N',0,0,0)"
        ' Runs the first monthly insert; the 35 monthly rows after it repeat this pattern with
        ' only nrSequencia and nrColuna changing.
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 9 - Dependentes - Mês 1
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at 118 (103 + 15), since columns advance by exactly the width. Code 308 recurs
        ' once per month, so months are told apart only by nrSequencia and nrColuna, not by
        ' cdCampo.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,38,308,'Dependentes','000000000000000',15,1,118,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 10 - Pensão Alimentícia - Mês 1
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Third block of month 1, at 133 (118 + 15). A month therefore takes 45 columns, and month
        ' m begins at column 103 + 45 × (m − 1).
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,39,307,'Pensão Alimentícia','000000000000000',15,1,133,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 11 - Contrib Prev Oficial - Mês 2
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Month 2 starts at 148 = 103 + 45 × 1. nrSequencia steps by 3 per month, so here it is 37
        ' + 3 = 40. Checking both formulas is a quick way to validate an edited row.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,40,305,'Cont.Previdência Oficial','000000000000000',15,1,148,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 12 - Dependentes - Mês 2
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 163 = 148 + 15, and nrSequencia 41 = 40 + 1, keeping the within-month order of 305, 308,
        ' 307.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,41,308,'Dependentes','000000000000000',15,1,163,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 13 - Pensão Alimentícia - Mês 2
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 178 = 163 + 15; month 2 ends at column 192.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,42,307,'Pensão Alimentícia','000000000000000',15,1,178,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 14 - Contrib Prev Oficial - Mês 3
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Month 3 starts at 193 = 103 + 45 × 2, with nrSequencia 43 = 37 + 3 × 2.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,43,305,'Cont.Previdência Oficial','000000000000000',15,1,193,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 15 - Dependentes - Mês 3
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 208 = 193 + 15.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,44,308,'Dependentes','000000000000000',15,1,208,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 16 - Pensão Alimentícia - Mês 3
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 223 = 208 + 15; month 3 ends at 237.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,45,307,'Pensão Alimentícia','000000000000000',15,1,223,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 17 - Contrib Prev Oficial - Mês 4
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Month 4 starts at 238 = 103 + 45 × 3, with nrSequencia 46 = 37 + 9.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,46,305,'Cont.Previdência Oficial','000000000000000',15,1,238,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 18 - Dependentes - Mês 4
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 253 = 238 + 15.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,47,308,'Dependentes','000000000000000',15,1,253,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 19 - Pensão Alimentícia - Mês 4
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 268 = 253 + 15; month 4 ends at 282.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,48,307,'Pensão Alimentícia','000000000000000',15,1,268,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 20 - Contrib Prev Oficial - Mês 5
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Month 5 starts at 283 = 103 + 45 × 4, with nrSequencia 49 = 37 + 12.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,49,305,'Cont.Previdência Oficial','000000000000000',15,1,283,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 21 - Dependentes - Mês 5
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 298 = 283 + 15.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,50,308,'Dependentes','000000000000000',15,1,298,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 22 - Pensão Alimentícia - Mês 5
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 313 = 298 + 15; month 5 ends at 327.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,51,307,'Pensão Alimentícia','000000000000000',15,1,313,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 23 - Contrib Prev Oficial - Mês 6
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Month 6 starts at 328 = 103 + 45 × 5, with nrSequencia 52 = 37 + 15.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,52,305,'Cont.Previdência Oficial','000000000000000',15,1,328,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 24 - Dependentes - Mês 6
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 343 = 328 + 15.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,53,308,'Dependentes','000000000000000',15,1,343,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 25 - Pensão Alimentícia - Mês 6
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 358 = 343 + 15; month 6 ends at 372.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,54,307,'Pensão Alimentícia','000000000000000',15,1,358,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 26 - Contrib Prev Oficial - Mês 7
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Month 7 starts at 373 = 103 + 45 × 6, with nrSequencia 55 = 37 + 18.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,55,305,'Cont.Previdência Oficial','000000000000000',15,1,373,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 27 - Dependentes - Mês 7
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 388 = 373 + 15.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,56,308,'Dependentes','000000000000000',15,1,388,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 28 - Pensão Alimentícia - Mês 7
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 403 = 388 + 15; month 7 ends at 417.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,57,307,'Pensão Alimentícia','000000000000000',15,1,403,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 29 - Contrib Prev Oficial - Mês 8
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Month 8 starts at 418 = 103 + 45 × 7, with nrSequencia 58 = 37 + 21.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,58,305,'Cont.Previdência Oficial','000000000000000',15,1,418,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 30 - Dependentes - Mês 8
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 433 = 418 + 15.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,59,308,'Dependentes','000000000000000',15,1,433,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 31 - Pensão Alimentícia - Mês 8
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 448 = 433 + 15; month 8 ends at 462.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,60,307,'Pensão Alimentícia','000000000000000',15,1,448,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 32 - Contrib Prev Oficial - Mês 9
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Month 9 starts at 463 = 103 + 45 × 8, with nrSequencia 61 = 37 + 24.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,61,305,'Cont.Previdência Oficial','000000000000000',15,1,463,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 33 - Dependentes - Mês 9
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 478 = 463 + 15.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,62,308,'Dependentes','000000000000000',15,1,478,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 34 - Pensão Alimentícia - Mês 9
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 493 = 478 + 15; month 9 ends at 507.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,63,307,'Pensão Alimentícia','000000000000000',15,1,493,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 35 - Contrib Prev Oficial - Mês 10
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Month 10 starts at 508 = 103 + 45 × 9, with nrSequencia 64 = 37 + 27.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,64,305,'Cont.Previdência Oficial','000000000000000',15,1,508,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 36 - Dependentes - Mês 10
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 523 = 508 + 15.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,65,308,'Dependentes','000000000000000',15,1,523,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 37 - Pensão Alimentícia - Mês 10
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 538 = 523 + 15; month 10 ends at 552.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,66,307,'Pensão Alimentícia','000000000000000',15,1,538,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 38 - Contrib Prev Oficial - Mês 11
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Month 11 starts at 553 = 103 + 45 × 10, with nrSequencia 67 = 37 + 30.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,67,305,'Cont.Previdência Oficial','000000000000000',15,1,553,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 39 - Dependentes - Mês 11
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 568 = 553 + 15.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,68,308,'Dependentes','000000000000000',15,1,568,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 40 - Pensão Alimentícia - Mês 11
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 583 = 568 + 15; month 11 ends at 597.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,69,307,'Pensão Alimentícia','000000000000000',15,1,583,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 41 - Contrib Prev Oficial - Mês 12
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Month 12 starts at 598 = 103 + 45 × 11, with nrSequencia 70 = 37 + 33.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,70,305,'Cont.Previdência Oficial','000000000000000',15,1,598,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 42 - Dependentes - Mês 12
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 613 = 598 + 15.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,71,308,'Dependentes','000000000000000',15,1,613,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 43 - Pensão Alimentícia - Mês 12
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Last monthly block, at 628 = 613 + 15, ending at column 642. The 36 monthly rows fill
        ' columns 103 to 642, which is 36 × 15 = 540 characters.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,72,307,'Pensão Alimentícia','000000000000000',15,1,628,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 44 - Contrib Prev Oficial 13o
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The three 13th-month amounts keep the 15-column step at 643, 658 and 673. They use their
        ' own codes 310, 309 and 312 instead of reusing 305, 308 and 307. Their labels carry a
        ' degree sign inside the quoted literal.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,73,310,'Cont.Previdência Oficial 13°','000000000000000',15,1,643,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 45 - Dependentes 13o
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 658 = 643 + 15, with code 309 and nrSequencia 74.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,74,309,'Dependentes 13°','000000000000000',15,1,658,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 46 - Pensão Alimentícia 13o
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 673 = 658 + 15, so the 39 amount blocks end at column 687 (103 + 39 × 15 − 1).
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,75,312,'Pensão Alimentícia 13°','000000000000000',15,1,673,2,'N',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Campo 47 - Brancos
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Blank filler of 42 characters, type 'A' with a space mask, from column 688 (673 + 15)
        ' through 729. Changing this width moves the final field, whose nrColuna would then need
        ' to change to match.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,76,9004,'Brancos',' ',42,1,688,0,'A',0,0,0)"
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

        ' Closing row for the record. It is the only row in this sub with nrRepeticoes set to 1
        ' instead of 0.
        modComum.glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Placed at column 730 = 688 + 42 with width 1, so the record is 730 characters long:
        ' 1–102 for the leading fields, 103–687 for the amounts, 688–729 blank and 730 for this
        ' character. dsCampo holds the literal '9', and cdCampo is 9999.
        modComum.glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,77,9999,'9',' ',1,1,730,0,'A',1,0,0)"
        ' Last insert. After it, glbSql1 and glbSql2 still hold this statement's text for any code
        ' that reads them next.
        Call supCreateRecordset(modComum.glbSql1 + modComum.glbSql2, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordset, glbPlataforma)

    End Sub

End Module
