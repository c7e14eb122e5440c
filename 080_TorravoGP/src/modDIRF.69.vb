' Seeds the FormatacaoArquivo table with field-layout rows, one INSERT per field. Each row is
' built in the shared globals glbSql1 (the column list) and glbSql2 (the VALUES clause), then sent
' through supCreateRecordset to the company database. subInsertFormatacaoArquivo20015 writes
' fields 86 to 119 of the layout keyed 3,3,3,0 and places them end to end, so each field's start
' column is the previous start plus the previous width. subInsertFormatacaoArquivo2002 inserts
' nothing itself and only calls three other inserters of this partial module in a fixed order.
' Nothing is read back, and the only state the shown steps share is the two SQL globals, which
' each statement overwrites before use.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Appends 34 rows to one layout. Sequences 86 to 118 are 33 numeric fields with cdCampo 9005,
    ''' each 15 wide. Sequence 119 is a single 42-wide alphanumeric field with cdCampo 9004 that
    ''' closes the run. Sequence numbers are written literally in every VALUES list rather than
    ''' computed, so execution order does not decide them. Inserting a field in the middle means
    ''' renumbering nrSequencia and shifting nrColuna in every later row by hand.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo20015()
        ' The column list is repeated unchanged before every insert. VALUES are matched to it by
        ' position, so adding, removing or reordering a column means editing every glbSql1 line
        ' and every glbSql2 line together.
        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Read positionally against the column list: cdFormatacao 3, cdTipoFormatacao 3,
        ' cdTipoRegistro 3, nrSequenciaTipoRegistro 0, nrSequencia 86, cdCampo 9005, mask of 15
        ' zeros, nrTamanhoCampo 15, nrLinha 0, nrColuna 193, nrDecimaisCampo 2, tpCampo 'N',
        ' nrRepeticoes 0, nrCampoAcumulador 241, vlConteudo 0. The mask length equals the width of
        ' 15, and both must change together if the width changes.
        glbSql2 = " VALUES(3,3,3,0,86,9005,'Campo Totalizador','000000000000000',15,0,193,2,'N',0,241,0)"
        ' The two globals are joined with +. The trailing space on glbSql1 and the leading space
        ' on glbSql2 keep the closing parenthesis and VALUES apart. The remaining arguments are
        ' the same on every call in this routine.
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The start column advances by the previous width: 193 + 15 = 208. Every numeric field in
        ' this run follows the same 15-column step.
        glbSql2 = " VALUES(3,3,3,0,87,9005,'Campo Totalizador','000000000000000',15,0,208,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Accumulator 243 completes the first trio of 241, 242 and 243. The next row starts the
        ' trio again at 241.
        glbSql2 = " VALUES(3,3,3,0,88,9005,'Campo Totalizador','000000000000000',15,0,223,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' The accumulator cycles with the sequence: (nrSequencia - 86) mod 3 selects 241, 242 or
        ' 243. Here 89 - 86 = 3, and 3 mod 3 = 0, giving 241. Changing one row's accumulator
        ' breaks that pattern for the rows after it only if they are edited as well.
        glbSql2 = " VALUES(3,3,3,0,89,9005,'Campo Totalizador','000000000000000',15,0,238,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,90,9005,'Campo Totalizador','000000000000000',15,0,253,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,91,9005,'Campo Totalizador','000000000000000',15,0,268,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Worked column check: for sequence 92, 193 + 15 × (92 - 86) = 193 + 90 = 283, which
        ' matches the value given.
        glbSql2 = " VALUES(3,3,3,0,92,9005,'Campo Totalizador','000000000000000',15,0,283,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,93,9005,'Campo Totalizador','000000000000000',15,0,298,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,94,9005,'Campo Totalizador','000000000000000',15,0,313,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' For sequence 95, (95 - 86) mod 3 = 0, so the accumulator is 241. The column is 193 + 15
        ' × 9 = 328.
        glbSql2 = " VALUES(3,3,3,0,95,9005,'Campo Totalizador','000000000000000',15,0,328,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,96,9005,'Campo Totalizador','000000000000000',15,0,343,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,97,9005,'Campo Totalizador','000000000000000',15,0,358,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,98,9005,'Campo Totalizador','000000000000000',15,0,373,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,99,9005,'Campo Totalizador','000000000000000',15,0,388,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' For sequence 100, (100 - 86) mod 3 = 2, which picks 243. The column is 193 + 15 × 14 =
        ' 403. Both match the literal values here.
        glbSql2 = " VALUES(3,3,3,0,100,9005,'Campo Totalizador','000000000000000',15,0,403,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,101,9005,'Campo Totalizador','000000000000000',15,0,418,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,102,9005,'Campo Totalizador','000000000000000',15,0,433,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,103,9005,'Campo Totalizador','000000000000000',15,0,448,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,104,9005,'Campo Totalizador','000000000000000',15,0,463,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,105,9005,'Campo Totalizador','000000000000000',15,0,478,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' For sequence 106, (106 - 86) mod 3 = 2, so the accumulator is 243. The column is 193 +
        ' 15 × 20 = 493.
        glbSql2 = " VALUES(3,3,3,0,106,9005,'Campo Totalizador','000000000000000',15,0,493,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,107,9005,'Campo Totalizador','000000000000000',15,0,508,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,108,9005,'Campo Totalizador','000000000000000',15,0,523,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,109,9005,'Campo Totalizador','000000000000000',15,0,538,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,110,9005,'Campo Totalizador','000000000000000',15,0,553,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,111,9005,'Campo Totalizador','000000000000000',15,0,568,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' For sequence 112, (112 - 86) mod 3 = 2, so the accumulator is 243. The column is 193 +
        ' 15 × 26 = 583.
        glbSql2 = " VALUES(3,3,3,0,112,9005,'Campo Totalizador','000000000000000',15,0,583,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,113,9005,'Campo Totalizador','000000000000000',15,0,598,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        glbSql2 = " VALUES(3,3,3,0,114,9005,'Campo Totalizador','000000000000000',15,0,613,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Sequence 115 is the last row of the repeating trio. Sequences 86 through 115 make 30
        ' rows, which is ten full cycles of 241, 242 and 243.
        glbSql2 = " VALUES(3,3,3,0,115,9005,'Campo Totalizador','000000000000000',15,0,628,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' From sequence 116 the accumulator stops cycling. The last three numeric fields point to
        ' 244, 245 and 246, each used only once. The column still follows the rule: 193 + 15 × 30
        ' = 643.
        glbSql2 = " VALUES(3,3,3,0,116,9005,'Campo Totalizador','000000000000000',15,0,643,2,'N',0,244,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Second of the three non-cycling fields: accumulator 245, column 643 + 15 = 658.
        glbSql2 = " VALUES(3,3,3,0,117,9005,'Campo Totalizador','000000000000000',15,0,658,2,'N',0,245,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Last numeric field of the run: accumulator 246, column 193 + 15 × 32 = 673. Under the
        ' start-plus-width rule it covers columns 673 through 687, so the next field must start at
        ' 688.
        glbSql2 = " VALUES(3,3,3,0,118,9005,'Campo Totalizador','000000000000000',15,0,673,2,'N',0,246,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivo(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
        ' Closing filler field with cdCampo 9004: width 42, a single-space mask, tpCampo 'A', 0
        ' decimals and accumulator 0, unlike the numeric rows above. It starts at 673 + 15 = 688
        ' and, by the same rule, covers columns 688 through 729. Widening any earlier field means
        ' moving this start column and the start of every row between them.
        glbSql2 = " VALUES(3,3,3,0,119,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"
        ' This is the last insert of the routine. No count or confirmation is read back after it,
        ' so the routine leaves no record of how many rows were written.
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Takes no arguments and inserts no rows of its own. It calls the inserters for registers
    ''' 20023, 20024 and 20025 in that fixed sequence, so their statements reach the database in
    ''' that order. Any row-level detail lives in those routines, not here.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2002()
        'Registro 20023 Declarante (Pessoa Física)

        subInsertFormatacaoArquivo20023()

        'Registro 20024 Declarante Autorizado (Pessoa Física)

        subInsertFormatacaoArquivo20024()

        'Registro 20025 Declarante Autorizado (Pessoa Jurídica)

        subInsertFormatacaoArquivo20025()

    End Sub

End Module
