' Inserts thirty-four layout rows into FormatacaoArquivoDirf for the format code held in
' glbFormatoDestinoDirf. Thirty-three are 'Campo Totalizador' fields (cdCampo 9005, nrSequencia 86
' to 118), each 15 wide and placed end to end from column 193 to 673. The last is a 42-wide
' 'Brancos' field (cdCampo 9004) at column 688. Each row is built as two halves in the shared
' glbSql1 and glbSql2, joined, and passed to supCreateRecordset with the company database
' settings. glbFormatoDestinoDirf, glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma
' are only read here, so they must hold the intended values before the call.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Runs the thirty-four inserts in ascending nrSequencia with no loop, so every value is a
    ''' literal inside its own VALUES string. Layout changes have to be made row by row while
    ''' keeping the column arithmetic intact. For the totalizer rows, nrColuna = 193 + 15 *
    ''' (nrSequencia - 86); for example, nrSequencia 100 gives 193 + 15 * 14 = 403. The sub does not
    ''' delete or look for existing rows first, so calling it again issues the same inserts a second
    ''' time.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo20025()

        ' Receives the negated result of each supCreateRecordset call, and each insert overwrites
        ' the value left by the previous one, so after the sub ends it reflects only the final
        ' insert.
        Dim fblnRETORNO As Boolean

        ' The column list is reassigned to the same text before every insert, and VALUES must
        ' follow its order. The first value goes to cdFormatacao, followed by cdTipoFormatacao,
        ' cdTipoRegistro, nrSequenciaTipoRegistro, nrSequencia, cdCampo and onward to vlConteudo.
        ' Reordering either side without the other would put values in the wrong columns.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' Starts the totalizer run at nrSequencia 86, column 193. The mask has fifteen zeros to
        ' match nrTamanhoCampo 15, with nrDecimaisCampo 2, tpCampo 'N' and nrCampoAcumulador 241.
        ' glbFormatoDestinoDirf is concatenated unquoted, so its CStr text must form a valid
        ' numeric literal or the whole statement fails.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,86,9005,'Campo Totalizador','000000000000000',15,0,193,2,'N',0,241,0)"

        ' The joined text is passed together with the fixed arguments 128 and 4 and the company
        ' database globals. Nothing here inspects the outcome before the next statement is built,
        ' so the following inserts are attempted whatever this call reports.
        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' The second totalizer sits at 193 + 15 = 208, directly after the first field's fifteen
        ' positions, and uses nrCampoAcumulador 242.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,87,9005,'Campo Totalizador','000000000000000',15,0,208,2,'N',0,242,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' nrSequencia 88 at column 223 closes the first group of three, with nrCampoAcumulador
        ' 243.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,88,9005,'Campo Totalizador','000000000000000',15,0,223,2,'N',0,243,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' nrCampoAcumulador cycles 241, 242, 243 by (nrSequencia - 86) mod 3 from 86 through 115.
        ' Here, 89 - 86 = 3 and 3 mod 3 = 0, which gives 241 again.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,89,9005,'Campo Totalizador','000000000000000',15,0,238,2,'N',0,241,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' nrSequencia 90: column 193 + 15 * 4 = 253; (90 - 86) mod 3 = 1 gives 242.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,90,9005,'Campo Totalizador','000000000000000',15,0,253,2,'N',0,242,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,91,9005,'Campo Totalizador','000000000000000',15,0,268,2,'N',0,243,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,92,9005,'Campo Totalizador','000000000000000',15,0,283,2,'N',0,241,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,93,9005,'Campo Totalizador','000000000000000',15,0,298,2,'N',0,242,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' nrSequencia 94: column 193 + 15 * 8 = 313; 8 mod 3 = 2 gives 243.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,94,9005,'Campo Totalizador','000000000000000',15,0,313,2,'N',0,243,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,95,9005,'Campo Totalizador','000000000000000',15,0,328,2,'N',0,241,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,96,9005,'Campo Totalizador','000000000000000',15,0,343,2,'N',0,242,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,97,9005,'Campo Totalizador','000000000000000',15,0,358,2,'N',0,243,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,98,9005,'Campo Totalizador','000000000000000',15,0,373,2,'N',0,241,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,99,9005,'Campo Totalizador','000000000000000',15,0,388,2,'N',0,242,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' nrSequencia 100: column 403, as in the worked example above; 14 mod 3 = 2 gives 243.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,100,9005,'Campo Totalizador','000000000000000',15,0,403,2,'N',0,243,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,101,9005,'Campo Totalizador','000000000000000',15,0,418,2,'N',0,241,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,102,9005,'Campo Totalizador','000000000000000',15,0,433,2,'N',0,242,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,103,9005,'Campo Totalizador','000000000000000',15,0,448,2,'N',0,243,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' nrSequencia 104: column 193 + 15 * 18 = 463; 18 mod 3 = 0 gives 241.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,104,9005,'Campo Totalizador','000000000000000',15,0,463,2,'N',0,241,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,105,9005,'Campo Totalizador','000000000000000',15,0,478,2,'N',0,242,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,106,9005,'Campo Totalizador','000000000000000',15,0,493,2,'N',0,243,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,107,9005,'Campo Totalizador','000000000000000',15,0,508,2,'N',0,241,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,108,9005,'Campo Totalizador','000000000000000',15,0,523,2,'N',0,242,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,109,9005,'Campo Totalizador','000000000000000',15,0,538,2,'N',0,243,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' nrSequencia 110: column 193 + 15 * 24 = 553; 24 mod 3 = 0 gives 241. Every totalizer row
        ' so far keeps nrLinha 0, nrRepeticoes 0 and vlConteudo 0.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,110,9005,'Campo Totalizador','000000000000000',15,0,553,2,'N',0,241,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,111,9005,'Campo Totalizador','000000000000000',15,0,568,2,'N',0,242,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,112,9005,'Campo Totalizador','000000000000000',15,0,583,2,'N',0,243,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,113,9005,'Campo Totalizador','000000000000000',15,0,598,2,'N',0,241,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,114,9005,'Campo Totalizador','000000000000000',15,0,613,2,'N',0,242,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' nrSequencia 115 at column 628 is the last row on the 241, 242, 243 cycle: 29 mod 3 = 2
        ' gives 243.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,115,9005,'Campo Totalizador','000000000000000',15,0,628,2,'N',0,243,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' The cycle stops here. nrSequencia 116 at column 643 uses nrCampoAcumulador 244, and the
        ' next two rows use 245 and 246. Adding a totalizer before this point means choosing its
        ' nrCampoAcumulador from the cycle by its position.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,116,9005,'Campo Totalizador','000000000000000',15,0,643,2,'N',0,244,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' nrSequencia 117 at column 658 with nrCampoAcumulador 245, still 15 wide and directly
        ' after the previous field.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,117,9005,'Campo Totalizador','000000000000000',15,0,658,2,'N',0,245,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' The last totalizer is nrSequencia 118 at 193 + 15 * 32 = 673. It covers fifteen
        ' positions, so the next free column is 673 + 15 = 688.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,118,9005,'Campo Totalizador','000000000000000',15,0,673,2,'N',0,246,0)"

        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "

        ' The 'Brancos' row begins at column 688, immediately after the last totalizer, and spans
        ' 42 positions, so the next free column is 688 + 42 = 730. Unlike the totalizers, it uses
        ' cdCampo 9004, a one-space mask, nrDecimaisCampo 0, tpCampo 'A' and nrCampoAcumulador 0.
        ' Widening any earlier field would require shifting this column as well.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,119,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"

        ' This is the final insert. After the sub returns, glbSql1 and glbSql2 still hold this
        ' statement's text for any later code that reads those shared variables.
        fblnRETORNO = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

    End Sub

End Module
