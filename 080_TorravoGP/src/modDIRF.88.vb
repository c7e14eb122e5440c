' Seeds the DIRF layout table with the closing fields of record type 3 for the format held in
' glbFormatoDestinoDirf. There are thirty-four 15-position numeric totalizer fields, then a
' 42-position blank filler and a one-position closing field. Each row is built in the shared
' globals glbSql1 (the fixed column list) and glbSql2 (the VALUES clause). Their concatenation is
' then passed to supCreateRecordset from SULibrary, with the company database globals and the
' adoOpenDynamic cursor type. Rows are written with consecutive nrSequencia values and contiguous
' nrColuna values, so each field starts where the previous one ends.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Runs 36 inserts one after another with no loop or branching, so rows reach the table in
    ''' nrSequencia order 89 to 124. glbFormatoDestinoDirf must already hold the target format code,
    ''' because every row reads it. Nothing here checks for existing rows, so a second call for the
    ''' same format issues the same 36 inserts again.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2004_5()

        'Layout V.13

        'REGISTRO : 03 - RENDIMENTOS TRIBUTÁVEIS, DEDUÇÕES E IMPOSTO RETIDO NA FONTE
        '****************************************************************************

        '92 - TOTAL DE CONTRIBUIÇÕES A PREVIDÊNCIA PÚBLICA - OUTROS VÍNCULOS
        'TRIBUTÁVEL - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' cdTipoFormatacao 3 and cdTipoRegistro 3 place this row in record 03. Starting at column
        ' 178 with size 15, the field fills columns 178 to 192, so the next field begins at 193.
        ' The mask of fifteen zeros has the same length as nrTamanhoCampo, as in every totalizer
        ' below.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,89,9005,'Campo Totalizador','000000000000000',15,0,178,2,'N',0,243,0)"
        ' glbSql1 ends with a space and glbSql2 starts with one, so the joined text reads
        ' "...[vlConteudo])  VALUES(...)". Both globals are overwritten for every row, so each
        ' call has to follow its own pair of assignments.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '93 - TOTAL DE CONTRIBUIÇÕES A PREVIDÊNCIA PÚBLICA - OUTROS VÍNCULOS
        '13º TRIBUTÁVEL - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The numbers in the comments run three ahead of nrSequencia: item 93 is stored as
        ' sequence 90, at column 193 = 178 + 15 × (90 − 89).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,90,9005,'Campo Totalizador','000000000000000',15,0,193,2,'N',0,241,0)"
        ' The call has the same shape for every row; only the SQL text passed in changes.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '94 - TOTAL DE CONTRIBUIÇÕES A PREVIDÊNCIA PÚBLICA - OUTROS VÍNCULOS
        '13º TRIBUTÁVEL - RENDIMENTOS DE FÉRIAS - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' From sequence 89 onward, nrCampoAcumulador cycles through 243, 241, 242. This row,
        ' sequence 91 at offset 2, takes 242, and its column is 178 + 15 × 2 = 208.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,91,9005,'Campo Totalizador','000000000000000',15,0,208,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '95 - TOTAL DE CONTRIBUIÇÕES A PREVIDÊNCIA PÚBLICA - OUTROS VÍNCULOS
        'FÉRIAS - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 92 at column 223 (178 + 15 × 3) takes 243 again, restarting the three-value
        ' accumulator cycle.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,92,9005,'Campo Totalizador','000000000000000',15,0,223,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '96 - TOTAL DE CONTRIBUIÇÕES A PREVIDÊNCIA PÚBLICA - EXRICP PÚBLICO RECEP.
        ' DE SENTENÇA E AÇÕES TRAB - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Compared with the previous row, only nrSequencia, nrColuna and nrCampoAcumulador change.
        ' The other thirteen values, including vlConteudo 0, nrLinha 0 and nrRepeticoes 0, stay
        ' the same across all totalizers.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,93,9005,'Campo Totalizador','000000000000000',15,0,238,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '97 - TOTAL DE CONTRIBUIÇÕES A PREVIDÊNCIA PRIVADA E FUNDOS DE PREVIDÊNCIA
        'COMPLEMENTAR PÚBLICA - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 94 sits at column 253 = 178 + 15 × 5. Offset 5 mod 3 = 2 selects 242 in the
        ' 243, 241, 242 cycle.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,94,9005,'Campo Totalizador','000000000000000',15,0,253,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '98 - TOTAL DE DEPENDENTES - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Although the label names dependants, this row is set up exactly like the monetary
        ' totals: tpCampo 'N', 2 decimals, and 15 positions starting at column 268.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,95,9005,'Campo Totalizador','000000000000000',15,0,268,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '99 - PENSÃO ALIMENTÍCIA JUDICIAL INCIDENTE SOBRE 13º SALÁRIO - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 96 at column 283. Offset 7 gives 7 mod 3 = 1, which selects accumulator 241.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,96,9005,'Campo Totalizador','000000000000000',15,0,283,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '100 - PENSÃO ALIMENTÍCIA JUDICIAL - RENDIMENTO DE FÉRIAS - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 97 starts at 298 (283 + 15) and ends at 312. Offset 8 mod 3 = 2 gives 242.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,97,9005,'Campo Totalizador','000000000000000',15,0,298,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '101 - PENSÃO ALIMENTÍCIA JUDICIAL - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 98 at column 313 with accumulator 243, since offset 9 divides evenly by 3.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,98,9005,'Campo Totalizador','000000000000000',15,0,313,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '102 - TOTAL DE PENSÃO ALIMENTÍCIA (VALOR ACUMULADO)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 99 at column 328 (178 + 15 × 10). Offset 10 mod 3 = 1 gives 241.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,99,9005,'Campo Totalizador','000000000000000',15,0,328,2,'N',0,241,0)"
        ' The statement text embeds only literals plus the string form of glbFormatoDestinoDirf,
        ' which goes in without quotes and so is written as a numeric value in the VALUES list.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '103 - TOTAL AFASTAMENTOS LICENCIA REMUN. FIXA SALÁRIO PROF. AMB. - (VALOR ACUMULADO)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 100 at column 343. Offset 11 mod 3 = 2 gives 242.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,100,9005,'Campo Totalizador','000000000000000',15,0,343,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '104 - TOTAL DE CONTRIBUIÇÕES A PREV. OFICIAL - AFAST. LICENCIA REMUN. FIXA
        'SALÁRIO PROF. AMBULANTE - (VALOR ACUMULADO)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 101 at column 358 with accumulator 243 (offset 12).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,101,9005,'Campo Totalizador','000000000000000',15,0,358,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '105 - TOTAL DAS CONTRIBUIÇÕES A PREV. PRIV. E ENT. DE PREV. COMP. AFAST.
        'LICENCIA REMUN. FIXA PROF. AMBUL - TRIBUTÁVEL - (VALOR ACUMULADO)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 102 at column 373. Offset 13 mod 3 = 1 gives 241.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,102,9005,'Campo Totalizador','000000000000000',15,0,373,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '106 - DEDUÇÃO PREVIDÊNCIA PÚBLICA - 13º SALÁRIO - VALOR ACUMULADO.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 103 at column 388 = 178 + 15 × 14, with accumulator 242.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,103,9005,'Campo Totalizador','000000000000000',15,0,388,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        '107 - TOTAL DE CONTRIBUIÇÕES A PREV. PÚBLICA - OUTROS VÍNC. AFAST. LICENCIA
        'REMUNERADA FIXA DE SALÁRIO DO PROF. AMBULANTE (VALOR ACUMULADO)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 104 covers columns 403 to 417. Offset 15 is a multiple of 3, so the accumulator
        ' is 243.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,104,9005,'Campo Totalizador','000000000000000',15,0,403,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 108 - IMPOSTO RETIDO 13º SALÁRIO - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 105 at column 418. Offset 16 mod 3 = 1 gives 241.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,105,9005,'Campo Totalizador','000000000000000',15,0,418,2,'N',0,241,0)"
        ' Inserting a field in the middle of this run would mean renumbering nrSequencia and
        ' shifting nrColuna by the new size on every later row down to the closing field.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 109 - IMPOSTO RETIDO RENDIMENTO DE FÉRIAS - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 106 at column 433. Offset 17 mod 3 = 2 gives 242.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,106,9005,'Campo Totalizador','000000000000000',15,0,433,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 110 - IMPOSTO RETIDO FÉRIAS - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 107 at column 448 with accumulator 243 (offset 18).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,107,9005,'Campo Totalizador','000000000000000',15,0,448,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 111- IMPOSTO RETIDO PLR - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 108 at column 463. Offset 19 mod 3 = 1 gives 241.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,108,9005,'Campo Totalizador','000000000000000',15,0,463,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 112 - IMPOSTO RETIDO COMPLEMENTAÇÃO APOSENTADORIA/APOSENTADORIA - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 109 at column 478 = 178 + 15 × 20, with accumulator 242.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,109,9005,'Campo Totalizador','000000000000000',15,0,478,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 113 - IMPOSTO RETIDO PENSÃO JUDICIAL 13º SALÁRIO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 110 at column 493 with accumulator 243 (offset 21).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,110,9005,'Campo Totalizador','000000000000000',15,0,493,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 114 - IMPOSTO RETIDO PENSÃO JUDICIAL RENDIMENTOS DE FÉRIAS
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 111 at column 508. Offset 22 mod 3 = 1 gives 241.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,111,9005,'Campo Totalizador','000000000000000',15,0,508,2,'N',0,241,0)"
        ' Every totalizer keeps cdCampo 9005 and the same dsCampo text, so within this record only
        ' nrSequencia and nrColuna tell these rows apart.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 115 - IMPOSTO RETIDO PENSÃO JUDICIAL FÉRIAS - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 112 at column 523. Offset 23 mod 3 = 2 gives 242.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,112,9005,'Campo Totalizador','000000000000000',15,0,523,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 116 - TOTAL DE IMPOSTO RETIDO PENSÃO JUDICIAL (VALOR ACUMULADO)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 113 at column 538 with accumulator 243 (offset 24).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,113,9005,'Campo Totalizador','000000000000000',15,0,538,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 117 - IMPOSTO RETIDO PENSÃO JUDICIAL AFAST LICENCIA REMUNER FIXA SALÁRIO SOCIEDADE DESPORTIVA - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 114 at column 553. Offset 25 mod 3 = 1 gives 241.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,114,9005,'Campo Totalizador','000000000000000',15,0,553,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 118 - IMPOSTO RETIDO PENSÃO JUDICIAL RENDIMENTOS POR PRESTAÇÃO DE SERVIÇOS - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 115 at column 568 = 178 + 15 × 26, with accumulator 242.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,115,9005,'Campo Totalizador','000000000000000',15,0,568,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 119 - IMPOSTO RETIDO ABONO PECUNIÁRIO - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 116 at column 583 with accumulator 243 (offset 27).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,116,9005,'Campo Totalizador','000000000000000',15,0,583,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 120 - TOTAL COMPLEMENTAÇÃO APOSENTADORIA/PENSÃO(DE BENEFICIO PREVIDENCIÁRIO DO INSS) - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 117 at column 598. Offset 28 mod 3 = 1 gives 241.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,117,9005,'Campo Totalizador','000000000000000',15,0,598,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 121 -  PENSAO - (RCI 8 )IMPOSTO / CONTRIBUICAO SINDICAL - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 118 at column 613. Offset 29 mod 3 = 2 gives 242.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,118,9005,'Campo Totalizador','000000000000000',15,0,613,2,'N',0,242,0)"
        ' After this call, the rows marked by the following layout comment are inserted next,
        ' continuing the same sequence and column chain without a gap.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)


        ' 122 -  IMPOSTO RETIDO EXIGIBILIDADE SUSPENSAO ¿ 13º SALARIO - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 119 at column 628 is the last row following the 243, 241, 242 cycle (offset 30
        ' gives 243).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,119,9005,'Campo Totalizador','000000000000000',15,0,628,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 123 -  IMPOSTO RETIDO EXIGIBILIDADE SUSPENSAO ¿  RENDIMENTO DE FÉRIAS - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 120 at column 643 takes accumulator 244, where the cycle would give 241. The
        ' two following rows continue upward with 245 and 246.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,120,9005,'Campo Totalizador','000000000000000',15,0,643,2,'N',0,244,0)"
        ' From here on, each row has its own accumulator value instead of sharing one of the three
        ' cycled values.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 124 -  IMPOSTO RETIDO EXIGIBILIDADE SUSPENSAO ¿  FÉRIAS - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 121 at column 658 with accumulator 245.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,121,9005,'Campo Totalizador','000000000000000',15,0,658,2,'N',0,245,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 125 -  IMPOSTO RETIDO EXIGIBILIDADE SUSPENSAO ¿  PLR - VALOR ACUMULADO
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 122 at column 673 with accumulator 246. As the last totalizer, it ends at
        ' column 687, and that end fixes where the filler below starts.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,122,9005,'Campo Totalizador','000000000000000',15,0,673,2,'N',0,246,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        'Layout V.10

        ' 126 -  BRANCOS
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The filler uses cdCampo 9004 and is alphanumeric with 0 decimals and a single-space
        ' mask. It covers 42 positions from column 688 (673 + 15) through 729. Changing its size
        ' moves the column of the closing field.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,123,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"
        ' The filler's sequence 123 keeps the numbering consecutive with the totalizers, so the
        ' closing field follows at 124.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)

        ' 127 - Identificação do registro de Totais
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The closing field uses cdCampo 9999 with dsCampo '9' and takes one alphanumeric position
        ' at column 730 (688 + 42). It is the only row in this routine with nrRepeticoes 1; all 35
        ' rows before it have 0.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,124,9999,'9',' ',1,0,730,0,'A',1,0,0)"
        ' After this insert, the highest position defined for record 3 by this routine is column
        ' 730, at sequence 124. A field placed after it would start at column 731 with sequence
        ' 125.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adoOpenDynamic, glbPlataforma)


   End Sub

End Module
