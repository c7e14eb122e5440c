' Loads one block of field-layout rows into FormatacaoArquivoDirf for the format code held in
' glbFormatoDestinoDirf. Every row has formatting type 3, record type 3 and record-type sequence
' 0, with field sequences running from 78 to 124. Each row describes one fixed-width field: its
' code, label, mask, width, start column, decimals, type, repetitions and accumulator. The start
' columns tile a single line from column 1 to column 730. Each statement is built in the shared
' glbSql1 and glbSql2 strings and then passed to supCreateRecordset as an execution against the
' company database.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no arguments and depends on glbFormatoDestinoDirf, glbDataBaseEmpresa,
    ''' glbDatabaseEmpresaODBC and glbPlataforma being set before the call. It overwrites glbSql1
    ''' and glbSql2, which still hold the last INSERT afterwards. Nothing here deletes or checks for
    ''' existing rows first, so every call issues the same 47 inserts again.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2011_7()


        ' The sixteen-name column list is identical in every statement. glbSql2 must supply values
        ' in exactly this order: format, formatting type, record type, record-type sequence, field
        ' sequence, field code, label, mask, width, line, start column, decimals, type,
        ' repetitions, accumulator, content.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' glbFormatoDestinoDirf is concatenated without quotes, so it has to render as a numeric
        ' literal. This first field is code 9006, numeric with mask '#0' and width 8, starting at
        ' column 1, so it fills columns 1 to 8.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,78,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        ' The joined statement goes out with TipoRecordset.Execucao. No recordset is kept and no
        ' result is checked here, so a failed insert does not stop the rows that follow.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A one-character alphanumeric field starts at column 9, straight after the first field (1
        ' + 8 = 9). Its label is the literal '3' and its mask is a single space.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,79,9008,'3',' ',1,0,9,0,'A',0,0,0)"
        ' Every row is sent in its own call, in ascending nrSequencia. The order of calls matches
        ' the left-to-right order of the columns.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' This 14-wide numeric field starts at column 10 and covers columns 10 to 23 (10 + 14 −
        ' 1), so the next field begins at 24.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,80,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field code 257 is 4 wide at column 24, covering columns 24 to 27. Each start column
        ' equals the previous start plus the previous width, so widening any earlier field means
        ' shifting every later nrColuna.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,81,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field code 9014 is 8 wide with mask '#0', starting at column 28 and ending at 35.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,82,9014,'Total de Registros','#0',8,0,28,0,'0',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A filler of 67 blank characters (code 9004, type 'A') spans columns 36 to 102 (36 + 67 −
        ' 1). This closes the fixed head of the line, so the first totalizer starts at column 103.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,83,9004,'Brancos',' ',67,0,36,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        'Carregar o Campo Totalizador

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Totalizers all use code 9005, width 15, two decimals and a mask of fifteen zeros, and
        ' they point at an accumulator through nrCampoAcumulador. Their start column follows 103 +
        ' 15 × (nrSequencia − 84); for sequence 84 that gives 103, covering columns 103 to 117.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,84,9005,'Campo Totalizador','000000000000000',15,0,103,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Same layout one slot to the right (103 + 15 × 1 = 118), now fed by accumulator 242.
        ' Within each numbered group the accumulators run 241, 242, 243.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,85,9005,'Campo Totalizador','000000000000000',15,0,118,2,'N',0,242,0)"
        ' Each totalizer row differs from its neighbours only in nrSequencia, nrColuna and
        ' nrCampoAcumulador. The other twelve values are the same for all 39 of them.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The third slot of group 1 uses accumulator 243 at column 133 and ends at 147. Together
        ' the three slots take 45 columns, which is why each group starts 45 columns after the one
        ' before.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,86,9005,'Campo Totalizador','000000000000000',15,0,133,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        '2

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Group 2 goes back to accumulator 241 at column 148 (103 + 15 × 4), which confirms the
        ' 45-column stride per group: 103 + 45 = 148.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,87,9005,'Campo Totalizador','000000000000000',15,0,148,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 88 gives 103 + 15 × 4 = 163, with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,88,9005,'Campo Totalizador','000000000000000',15,0,163,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 89 gives column 178 with accumulator 243, which closes group 2 at column 192.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,89,9005,'Campo Totalizador','000000000000000',15,0,178,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        '3

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Group 3 starts at 193 = 103 + 15 × 6, again with accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,90,9005,'Campo Totalizador','000000000000000',15,0,193,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 208 with accumulator 242; the offset from 103 is 105, which is 7 slots of 15.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,91,9005,'Campo Totalizador','000000000000000',15,0,208,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 223 with accumulator 243 ends group 3 at 237.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,92,9005,'Campo Totalizador','000000000000000',15,0,223,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        '4

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Group 4 opens at 238 = 103 + 3 × 45, with accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,93,9005,'Campo Totalizador','000000000000000',15,0,238,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 253 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,94,9005,'Campo Totalizador','000000000000000',15,0,253,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 268 with accumulator 243; group 4 ends at column 282.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,95,9005,'Campo Totalizador','000000000000000',15,0,268,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        '5

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Group 5 starts at 283 = 103 + 4 × 45, with accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,96,9005,'Campo Totalizador','000000000000000',15,0,283,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 298 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,97,9005,'Campo Totalizador','000000000000000',15,0,298,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 313 with accumulator 243; group 5 ends at 327.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,98,9005,'Campo Totalizador','000000000000000',15,0,313,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        '6

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Group 6 starts at 328 (sequence 99, which is 15 slots past 84: 103 + 225).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,99,9005,'Campo Totalizador','000000000000000',15,0,328,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 100 gives 103 + 15 × 16 = 343, with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,100,9005,'Campo Totalizador','000000000000000',15,0,343,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 358 with accumulator 243; group 6 ends at 372.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,101,9005,'Campo Totalizador','000000000000000',15,0,358,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        '7
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Group 7 starts at 373 = 103 + 6 × 45, with accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,102,9005,'Campo Totalizador','000000000000000',15,0,373,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 388 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,103,9005,'Campo Totalizador','000000000000000',15,0,388,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 403 with accumulator 243; group 7 ends at 417.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,104,9005,'Campo Totalizador','000000000000000',15,0,403,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        '8
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Group 8 starts at 418 = 103 + 7 × 45, with accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,105,9005,'Campo Totalizador','000000000000000',15,0,418,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 433 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,106,9005,'Campo Totalizador','000000000000000',15,0,433,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 448 with accumulator 243; group 8 ends at 462.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,107,9005,'Campo Totalizador','000000000000000',15,0,448,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        '9
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Group 9 starts at 463 = 103 + 8 × 45, with accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,108,9005,'Campo Totalizador','000000000000000',15,0,463,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 478 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,109,9005,'Campo Totalizador','000000000000000',15,0,478,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 493 with accumulator 243; group 9 ends at 507.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,110,9005,'Campo Totalizador','000000000000000',15,0,493,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        '10
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Group 10 starts at 508 = 103 + 9 × 45, with accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,111,9005,'Campo Totalizador','000000000000000',15,0,508,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 523 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,112,9005,'Campo Totalizador','000000000000000',15,0,523,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 538 with accumulator 243; group 10 ends at 552.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,113,9005,'Campo Totalizador','000000000000000',15,0,538,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        '11
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Group 11 starts at 553 = 103 + 10 × 45, with accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,114,9005,'Campo Totalizador','000000000000000',15,0,553,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 568 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,115,9005,'Campo Totalizador','000000000000000',15,0,568,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 583 with accumulator 243; group 11 ends at 597.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,116,9005,'Campo Totalizador','000000000000000',15,0,583,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        '12
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Group 12 starts at 598 = 103 + 11 × 45. It is the last group to use the 241, 242, 243
        ' cycle, which makes 36 rows from sequence 84 to 119.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,117,9005,'Campo Totalizador','000000000000000',15,0,598,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 613 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,118,9005,'Campo Totalizador','000000000000000',15,0,613,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 628 with accumulator 243; group 12 ends at 642.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,119,9005,'Campo Totalizador','000000000000000',15,0,628,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        '13
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Group 13 has only two slots and breaks the cycle with accumulators 244 and 245. Sequence
        ' 120 lands at 103 + 15 × 36 = 643.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,120,9005,'Campo Totalizador','000000000000000',15,0,643,2,'N',0,244,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 121 gives column 658 with accumulator 245.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,121,9005,'Campo Totalizador','000000000000000',15,0,658,2,'N',0,245,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        '14
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Group 14 is a single slot with accumulator 246 at column 673. This is the 39th
        ' totalizer, and it ends at 687 (673 + 14).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,122,9005,'Campo Totalizador','000000000000000',15,0,673,2,'N',0,246,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        'Brancos
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A trailing filler of 42 blanks starts at 688, right after the last totalizer, and covers
        ' columns 688 to 729.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,123,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        '15
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,124,9999,'9',' ',1,0,730,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

End Module
