' Defines one fixed-width record layout by inserting one row per field into the
' FormatacaoArquivoDirf table. Every row goes under format glbFormatoDestinoDirf, with
' cdTipoFormatacao 3, cdTipoRegistro 3 and nrSequenciaTipoRegistro 0, and nrSequencia runs from 78
' to 124. Each field starts at a column that is the previous field's column plus the previous
' field's width, so the fields tile the record without gaps, from column 1 through column 730.
' Each statement is built in the shared globals glbSql1 and glbSql2 and then run through
' supCreateRecordset against the company database that the glbDataBaseEmpresa,
' glbDatabaseEmpresaODBC and glbPlataforma globals select.
Imports SULibrary

Partial Module modDIRF
    ''' <summary>
    ''' Writes 47 layout rows, sequences 78 to 124, one INSERT at a time in ascending nrSequencia
    ''' and column order. Nothing here looks for existing rows, so a second call with the same
    ''' glbFormatoDestinoDirf sends every INSERT again. glbFormatoDestinoDirf must already hold the
    ''' target format code, because its text is spliced in as the first value of each row.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2010_7()
        ' The bracketed column list fixes the order of the sixteen values in glbSql2. A new or
        ' reordered column has to be changed here and in every VALUES clause below, or values land
        ' in the wrong columns. glbSql1 is rebuilt with the same text before each insert, so every
        ' statement is self-contained.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field 9006 starts the record at column 1 with width 8 and mask '#0', type 'N'. Every row
        ' in this method has nrLinha 0 and vlConteudo 0, and text values are wrapped in single
        ' quotes, so a new description containing an apostrophe must double it.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,78,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        ' Runs the concatenated INSERT. The same mode (TipoRecordset.dbOpenSnapshot), the same 128
        ' argument and the same database globals are passed on every call. No transaction or
        ' result check wraps the calls, so rows written before a failing call are not rolled back
        ' by this method.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field 9008 is one character wide, type 'A', with dsCampo '3'. Its column follows from
        ' the previous field: 1 + 8 = 9.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,79,9008,'3',' ',1,0,9,0,'A',0,0,0)"
        ' Each insert is committed through its own call, so the rows appear in the table in
        ' nrSequencia order.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field 215, described as 'Complemento do Cgc', takes 14 numeric characters starting at
        ' column 9 + 1 = 10. It therefore occupies columns 10 through 23.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,80,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field 257 ('Código Dirf') starts at 10 + 14 = 24 and is 4 wide, covering columns 24 to
        ' 27.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,81,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field 9014 ('Total de Registros') starts at 24 + 4 = 28 and is 8 wide, covering columns
        ' 28 to 35. Its tpCampo is '0' where the neighbouring rows use 'N' or 'A'.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,82,9014,'Total de Registros','#0',8,0,28,0,'0',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field 9004 fills 67 columns with type 'A' and a blank mask, from 28 + 8 = 36 through
        ' 102. This places the first total exactly at column 103.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,83,9004,'Brancos',' ',67,0,36,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequences 84 to 122 are 39 total fields of code 9005. Each is 15 wide with 2 decimals,
        ' and its mask has fifteen zeros so that it matches nrTamanhoCampo. A total's column is
        ' 103 + 15 × (nrSequencia − 84); for sequence 84 that gives 103. This one uses
        ' nrCampoAcumulador 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,84,9005,'Campo Totalizador','000000000000000',15,0,103,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 85 starts at 103 + 15 = 118 and uses accumulator 242. Through sequence 119 the
        ' accumulator cycles 241, 242, 243, given by 241 + ((nrSequencia − 84) mod 3).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,85,9005,'Campo Totalizador','000000000000000',15,0,118,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 86 sits at column 133 and closes the first group of three with accumulator 243.
        ' Its columns run 133 to 147.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,86,9005,'Campo Totalizador','000000000000000',15,0,133,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The cycle restarts here: sequence 87, with (87 − 84) mod 3 = 0, returns to accumulator
        ' 241, at column 103 + 15 × 3 = 148.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,87,9005,'Campo Totalizador','000000000000000',15,0,148,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 88 is at column 163 with accumulator 242. Inserting a total in the middle would
        ' shift the column of every later field and break the three-step accumulator rotation.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,88,9005,'Campo Totalizador','000000000000000',15,0,163,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 89 is at column 103 + 15 × 5 = 178 with accumulator 243, ending the second
        ' group.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,89,9005,'Campo Totalizador','000000000000000',15,0,178,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 90 is at column 193 and begins the third group at accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,90,9005,'Campo Totalizador','000000000000000',15,0,193,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 91 is at column 208. Since (91 − 84) mod 3 = 1, its accumulator is 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,91,9005,'Campo Totalizador','000000000000000',15,0,208,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 92 is at column 103 + 15 × 8 = 223 and uses accumulator 243.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,92,9005,'Campo Totalizador','000000000000000',15,0,223,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 93 is at column 238 and opens the fourth group with accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,93,9005,'Campo Totalizador','000000000000000',15,0,238,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 94 is at column 253 with accumulator 242. Its fifteen characters run to column
        ' 267.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,94,9005,'Campo Totalizador','000000000000000',15,0,253,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 95 is at column 268, with accumulator 243 because (95 − 84) mod 3 = 2.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,95,9005,'Campo Totalizador','000000000000000',15,0,268,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 96 is at column 103 + 15 × 12 = 283 and starts the fifth group at accumulator
        ' 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,96,9005,'Campo Totalizador','000000000000000',15,0,283,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 97 is at column 298 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,97,9005,'Campo Totalizador','000000000000000',15,0,298,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 98 is at column 313 with accumulator 243, ending the fifth group.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,98,9005,'Campo Totalizador','000000000000000',15,0,313,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 99 is at column 328 and returns to accumulator 241. (99 − 84) = 15 is divisible
        ' by 3.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,99,9005,'Campo Totalizador','000000000000000',15,0,328,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 100 is at column 343 with accumulator 242. Its columns run 343 to 357.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,100,9005,'Campo Totalizador','000000000000000',15,0,343,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 101 is at column 103 + 15 × 17 = 358 with accumulator 243.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,101,9005,'Campo Totalizador','000000000000000',15,0,358,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 102 is at column 373 and starts the seventh group at accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,102,9005,'Campo Totalizador','000000000000000',15,0,373,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 103 is at column 388 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,103,9005,'Campo Totalizador','000000000000000',15,0,388,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 104 is at column 403 with accumulator 243, because (104 − 84) mod 3 = 2.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,104,9005,'Campo Totalizador','000000000000000',15,0,403,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 105 is at column 418 and returns to accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,105,9005,'Campo Totalizador','000000000000000',15,0,418,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 106 is at column 103 + 15 × 22 = 433 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,106,9005,'Campo Totalizador','000000000000000',15,0,433,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 107 is at column 448 with accumulator 243. Its fifteen characters end at column
        ' 462.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,107,9005,'Campo Totalizador','000000000000000',15,0,448,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 108 is at column 463 and begins the ninth group at accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,108,9005,'Campo Totalizador','000000000000000',15,0,463,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 109 is at column 478 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,109,9005,'Campo Totalizador','000000000000000',15,0,478,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 110 is at column 493 with accumulator 243, since (110 − 84) = 26 and 26 mod 3 =
        ' 2.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,110,9005,'Campo Totalizador','000000000000000',15,0,493,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 111 is at column 508 and restarts at accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,111,9005,'Campo Totalizador','000000000000000',15,0,508,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 112 is at column 103 + 15 × 28 = 523 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,112,9005,'Campo Totalizador','000000000000000',15,0,523,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 113 is at column 538 with accumulator 243.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,113,9005,'Campo Totalizador','000000000000000',15,0,538,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 114 is at column 553 and returns to accumulator 241, since (114 − 84) = 30 is
        ' divisible by 3.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,114,9005,'Campo Totalizador','000000000000000',15,0,553,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 115 is at column 568 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,115,9005,'Campo Totalizador','000000000000000',15,0,568,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 116 is at column 583 with accumulator 243, ending the eleventh group.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,116,9005,'Campo Totalizador','000000000000000',15,0,583,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 117 is at column 103 + 15 × 33 = 598 with accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,117,9005,'Campo Totalizador','000000000000000',15,0,598,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 118 is at column 613 with accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,118,9005,'Campo Totalizador','000000000000000',15,0,613,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 119 is at column 628 with accumulator 243. It is the last total in the 241–243
        ' rotation, which covers 36 fields (sequences 84 to 119, twelve groups of three).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,119,9005,'Campo Totalizador','000000000000000',15,0,628,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The last three totals break the rotation and each gets its own accumulator. Sequence 120
        ' is at column 643 with 244.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,120,9005,'Campo Totalizador','000000000000000',15,0,643,2,'N',0,244,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 121 is at column 658 with accumulator 245.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,121,9005,'Campo Totalizador','000000000000000',15,0,658,2,'N',0,245,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 122 is the 39th and last total, at column 103 + 15 × 38 = 673 with accumulator
        ' 246. It occupies columns 673 through 687.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,122,9005,'Campo Totalizador','000000000000000',15,0,673,2,'N',0,246,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A second field 9004 pads 42 alphabetic columns, from 673 + 15 = 688 through 729. It uses
        ' the same blank mask as the earlier padding row.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,123,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field 9999 closes the layout at column 688 + 42 = 730 with width 1, type 'A' and dsCampo
        ' '9'. This makes the record 730 characters long. It is the only row here with
        ' nrRepeticoes 1.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,124,9999,'9',' ',1,0,730,0,'A',1,0,0)"
        ' The final INSERT runs the same way as the others. After it, the table holds sequences 78
        ' through 124 for this format and record type.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

    End Sub

End Module
