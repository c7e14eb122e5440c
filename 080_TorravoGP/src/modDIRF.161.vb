' Inserts 48 field definitions into the FormatacaoArquivoDirf table. Each definition places one
' field of a fixed-width output line by column, width, mask, decimals and type code. Every row
' belongs to the layout held in glbFormatoDestinoDirf and shares cdTipoFormatacao 3,
' cdTipoRegistro 2, nrSequenciaTipoRegistro 2 and nrLinha 2. nrSequencia rises from 30 to 77 and
' nrColuna moves forward so each field starts right after the previous one ends. Statements are
' built in the shared globals glbSql1 and glbSql2 and passed one at a time to supCreateRecordset,
' so glbFormatoDestinoDirf and the connection globals must be set before the call.
Partial Module modDIRF

    ''' <summary>
    ''' Runs the inserts straight through in source order, with no loop or branch. The line
    ''' described ends at column 730. The first 102 characters are seven fields (8+1+14+4+1+14+60).
    ''' Then come 39 value slots of 15 characters each, filling 103 to 687. After them are 42 filler
    ''' characters from 688 to 729 and one character at 730. Inserting or removing a row in the
    ''' middle means shifting every later nrSequencia and nrColuna by hand, because nothing here
    ''' computes them.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo_Apos2013_6()

        ' The column list is assigned again, unchanged, before every insert, and only glbSql2
        ' differs between rows. The VALUES in glbSql2 are positional, so they must follow this
        ' exact order: format, format type, record type, record type sequence, sequence, field
        ' code, description, mask, width, line, column, decimals, type code, repetitions,
        ' accumulator field, content.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' glbFormatoDestinoDirf is concatenated straight into the statement text, so it must
        ' already hold something that reads as a valid literal for cdFormatacao. First field:
        ' sequence 30, width 8 from column 1, which fills columns 1 to 8 with mask '#0' and no
        ' decimals.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,30,9006,'Número Sequêncial','#0',8,2,1,0,'N',0,0,0)"
        ' Each statement is executed on its own against the company database globals. No
        ' transaction is opened in this method, and nothing here checks the result before moving
        ' to the next row.
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Width 1 at column 9, directly after the 8-character field (1 + 8 = 9). The literal '2'
        ' is stored in dsCampo with a blank mask and type code 'A'.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,31,9008,'2',' ',1,2,9,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Width 14 from column 10 to column 23 (10 + 14 − 1 = 23).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,32,215,'Complemento do Cgc','#0',14,2,10,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Width 4 covering columns 24 to 27, so the next field must start at 28.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,33,257,'Código Dirf','#0',4,2,24,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A single character at column 28, leaving column 29 as the start of the next 14-character
        ' field.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,34,9013,'Espécie de Beneficiário','#0',1,2,28,0,'0',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Covers columns 29 to 42 (29 + 14 − 1), with the same '#0' mask as the other numeric
        ' identity fields.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,35,13,'Número Cpf','#0',14,2,29,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The widest field here: 60 characters with a blank mask and type code 'A', covering
        ' columns 43 to 102. It closes the identity part of the line, whose widths sum to
        ' 8+1+14+4+1+14+60 = 102.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,36,2,'Nome funcionario',' ',60,2,43,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Start of the repeating value block. From here through sequence 75, every field is 15
        ' wide, so the slot with index k = sequence − 37 starts at column 103 + 15k. This slot (k
        ' = 0) fills 103 to 117 and declares 2 decimals, unlike the zero-filled slots around it.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,37,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,103,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 1 starts at 103 + 15 = 118. The block is a repeating triple: cdCampo 306, then
        ' two 9003 rows. That puts 306 on sequences 37, 40, 43 and so on up to 70, each three
        ' sequences and 45 columns apart.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,38,9003,'Campo Zerado','0',15,2,118,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 133 = 118 + 15. The 9003 rows in each triple carry no decimals and type code 'N'.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,39,9003,'Campo Zerado','000000000000000',15,2,133,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second 306 row, three sequence numbers after the first (37 + 3 = 40) and 45 columns
        ' later (103 + 45 = 148).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,40,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,148,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 4: 103 + 4 × 15 = 163.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,41,9003,'Campo Zerado','000000000000000',15,2,163,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 5 ends at 178 + 14 = 192, which is why the next triple begins at 193.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,42,9003,'Campo Zerado','000000000000000',15,2,178,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Third triple, sequence 43, slot k = 6: 103 + 6 × 15 = 193.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,43,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,193,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 7 at column 208.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,44,9003,'Campo Zerado','000000000000000',15,2,208,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 8 at column 223, ending at 237.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,45,9003,'Campo Zerado','000000000000000',15,2,223,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fourth 306 row, sequence 46, slot k = 9: 103 + 135 = 238.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,46,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,238,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 10 at 253.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,47,9003,'Campo Zerado','000000000000000',15,2,253,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 11 at 268, the last zero slot of the fourth triple.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,48,9003,'Campo Zerado','000000000000000',15,2,268,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fifth 306 row: slot k = 49 − 37 = 12, column 103 + 180 = 283.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,49,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,283,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 13 at 298.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,50,9003,'Campo Zerado','000000000000000',15,2,298,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 14 at 313.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,51,9003,'Campo Zerado','000000000000000',15,2,313,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sixth 306 row: sequence 52, slot k = 15, column 103 + 225 = 328.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,52,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,328,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 16 at 343.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,53,9003,'Campo Zerado','000000000000000',15,2,343,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 17 at 358.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,54,9003,'Campo Zerado','000000000000000',15,2,358,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Seventh 306 row: sequence 55, slot k = 18, column 103 + 270 = 373.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,55,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,373,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 19 at 388.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,56,9003,'Campo Zerado','000000000000000',15,2,388,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 20 at 403.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,57,9003,'Campo Zerado','000000000000000',15,2,403,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eighth 306 row: sequence 58, slot k = 21, column 103 + 315 = 418.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,58,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,418,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 22 at 433.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,59,9003,'Campo Zerado','000000000000000',15,2,433,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 23 at 448.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,60,9003,'Campo Zerado','000000000000000',15,2,448,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Ninth 306 row: sequence 61, slot k = 24, column 103 + 360 = 463.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,61,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,463,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 25 at 478.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,62,9003,'Campo Zerado','000000000000000',15,2,478,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 26 at 493.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,63,9003,'Campo Zerado','000000000000000',15,2,493,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Tenth 306 row: sequence 64, slot k = 27, column 103 + 405 = 508.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,64,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,508,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 28 at 523.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,65,9003,'Campo Zerado','000000000000000',15,2,523,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 29 at 538.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,66,9003,'Campo Zerado','000000000000000',15,2,538,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eleventh 306 row: sequence 67, slot k = 30, column 103 + 450 = 553.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,67,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,553,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 31 at 568.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,68,9003,'Campo Zerado','000000000000000',15,2,568,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 32 at 583.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,69,9003,'Campo Zerado','000000000000000',15,2,583,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Twelfth and last 306 row: sequence 70, slot k = 33, column 103 + 495 = 598. Twelve
        ' triples so far have used 36 slots, covering columns 103 to 642.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,70,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,598,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 34 at 613.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,71,9003,'Campo Zerado','000000000000000',15,2,613,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 35 at 628, ending at 642.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,72,9003,'Campo Zerado','000000000000000',15,2,628,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The thirteenth triple opens with cdCampo 311 instead of 306, at slot k = 36, column 103
        ' + 540 = 643. It keeps the same width, mask and 2 decimals, so any change to the value
        ' slots' format must be repeated on this row as well.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,73,311,'Cont.Prev.Privada - FAPI 13º','000000000000000',15,2,643,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 37 at 658.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,74,9003,'Campo Zerado','000000000000000',15,2,658,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Slot k = 38 at 673 is the last value slot, ending at 673 + 15 − 1 = 687. The block
        ' therefore holds 39 slots (13 triples × 3).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,75,9003,'Campo Zerado','000000000000000',15,2,673,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Filler of 42 characters with a blank mask and type code 'A', covering 688 to 729. It
        ' closes the gap between the value block and the final column. If any earlier width or
        ' column changes, this width or its column must be adjusted so the line still ends at 730.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,76,9004,'Brancos',' ',42,2,688,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Closing field at column 730 (688 + 42), the 48th row inserted counting 30 to 77. It is
        ' the only row here with nrRepeticoes set to 1. With width 1, it makes 730 the last column
        ' of the line.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,77,9999,'9',' ',1,2,730,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Resultados, glbPlataforma)

    End Sub

End Module
