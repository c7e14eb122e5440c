' Stores the field-by-field layout of one fixed-width text record in the FormatacaoArquivoDirf
' table, for the format whose code is held in glbFormatoDestinoDirf. Every row has
' cdTipoFormatacao 3, cdTipoRegistro 2, nrSequenciaTipoRegistro 0 and nrLinha 0. nrSequencia
' climbs from 30 to 77 in the order the fields sit on the line. Each statement is assembled in the
' shared globals glbSql1 and glbSql2 and run by supCreateRecordset against the company database,
' so both globals still hold the last statement after the call. Positions are chained: each
' nrColuna equals the previous row's nrColuna plus its nrTamanhoCampo, which makes one record 730
' characters long.
Partial Module modDIRF

    ''' <summary>
    ''' Runs 48 inserts one after another, with no branching, no reads and no error handling of its
    ''' own. It neither checks for nor deletes rows already stored for this format. What a second
    ''' run does therefore depends on the table's keys and on supCreateRecordset, not on anything in
    ''' this procedure.
    ''' </summary>
    Sub subInsertFormatacaoArquivo_Apos2013_4()

        'Quadro Fonte Pagadoras/Financiadoras (Código 2)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' glbFormatoDestinoDirf is concatenated into the VALUES list without quotes, so it must
        ' already hold a value that reads as a valid cdFormatacao literal before this procedure is
        ' called. This first field is 8 characters wide and starts at column 1, so it fills
        ' columns 1 to 8 and the next field must start at 9.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,30,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        ' The column list in glbSql1 names sixteen columns and glbSql2 supplies sixteen values
        ' that are matched by position. Any column added or reordered in one string must be
        ' mirrored in every glbSql2 below, because glbSql1 is reassigned to the same text before
        ' each insert.
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A one-character alphanumeric field at column 9 whose dsCampo is the literal '2', the
        ' same code named in the section comment above. Like the other 'A' rows, it uses a single
        ' space as its mask.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,31,9008,'2',' ',1,0,9,0,'A',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 14 numeric characters starting at column 10, so they fill columns 10 to 23 (10 + 14 = 24
        ' is where the next field starts). The '#0' mask is shared by every narrow numeric field
        ' in this record.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,32,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Four characters at columns 24 to 27; 24 + 4 = 28 gives the start of the next
        ' one-character field.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,33,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A single character at column 28, so the following 14-character field begins at column
        ' 29.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,34,9013,'Espécie de Beneficiário','#0',1,0,28,0,'0',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Same 14-character width as the field at sequence 32, occupying columns 29 to 42.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,35,13,'Número Cpf','#0',14,0,29,0,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The widest field on the line: 60 alphanumeric characters at columns 43 to 102. Changing
        ' its width would shift the nrColuna of every later row, from 103 through 730.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,36,2,'Nome funcionario',' ',60,0,43,0,'A',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts the block of 15-character amounts. Each has two decimals and a mask of fifteen
        ' zeros matching its width. Field codes 285, 286 and 287 repeat as a trio, each 15 columns
        ' after the last: here 103, then 118, then 133.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,37,285,'Rendimentos','000000000000000',15,0,103,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second member of the first trio: 103 + 15 = 118, covering columns 118 to 132.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,38,286,'Deduções','000000000000000',15,0,118,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Closes the first trio at columns 133 to 147. Trio k (counting from 0) starts at column
        ' 103 + 45k with nrSequencia 37 + 3k.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,39,287,'Imposto Retido','000000000000000',15,0,133,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second trio: k = 1 gives column 148 and sequence 40, as used here. The three field codes
        ' are identical in every trio, so only nrSequencia and nrColuna tell the trios apart.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,40,285,'Rendimentos','000000000000000',15,0,148,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,41,286,'Deduções','000000000000000',15,0,163,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,42,287,'Imposto Retido','000000000000000',15,0,178,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Third trio (k = 2): 103 + 90 = 193, sequence 43.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,43,285,'Rendimentos','000000000000000',15,0,193,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,44,286,'Deduções','000000000000000',15,0,208,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,45,287,'Imposto Retido','000000000000000',15,0,223,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fourth trio (k = 3): 103 + 135 = 238, sequence 46.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,46,285,'Rendimentos','000000000000000',15,0,238,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,47,286,'Deduções','000000000000000',15,0,253,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,48,287,'Imposto Retido','000000000000000',15,0,268,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fifth trio (k = 4): 103 + 180 = 283, sequence 49.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,49,285,'Rendimentos','000000000000000',15,0,283,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,50,286,'Deduções','000000000000000',15,0,298,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,51,287,'Imposto Retido','000000000000000',15,0,313,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sixth trio (k = 5): 103 + 225 = 328, sequence 52.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,52,285,'Rendimentos','000000000000000',15,0,328,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,53,286,'Deduções','000000000000000',15,0,343,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,54,287,'Imposto Retido','000000000000000',15,0,358,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Seventh trio (k = 6): 103 + 270 = 373, sequence 55.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,55,285,'Rendimentos','000000000000000',15,0,373,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,56,286,'Deduções','000000000000000',15,0,388,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,57,287,'Imposto Retido','000000000000000',15,0,403,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eighth trio (k = 7): 103 + 315 = 418, sequence 58.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,58,285,'Rendimentos','000000000000000',15,0,418,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,59,286,'Deduções','000000000000000',15,0,433,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,60,287,'Imposto Retido','000000000000000',15,0,448,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Ninth trio (k = 8): 103 + 360 = 463, sequence 61.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,61,285,'Rendimentos','000000000000000',15,0,463,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,62,286,'Deduções','000000000000000',15,0,478,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,63,287,'Imposto Retido','000000000000000',15,0,493,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Tenth trio (k = 9): 103 + 405 = 508, sequence 64.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,64,285,'Rendimentos','000000000000000',15,0,508,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,65,286,'Deduções','000000000000000',15,0,523,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,66,287,'Imposto Retido','000000000000000',15,0,538,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eleventh trio (k = 10): 103 + 450 = 553, sequence 67.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,67,285,'Rendimentos','000000000000000',15,0,553,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,68,286,'Deduções','000000000000000',15,0,568,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,69,287,'Imposto Retido','000000000000000',15,0,583,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Twelfth and last repeated trio (k = 11): 103 + 495 = 598, sequence 70. With the next two
        ' rows it ends at column 642, so twelve trios take 12 × 45 = 540 characters.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,70,285,'Rendimentos','000000000000000',15,0,598,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,71,286,'Deduções','000000000000000',15,0,613,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,72,287,'Imposto Retido','000000000000000',15,0,628,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A final trio with its own field codes, 288, 289 and 290, instead of 285 to 287. It
        ' continues the same spacing at 103 + 540 = 643, then 658 and 673, ending at column 687.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,73,288,'Rendimentos 13º Salário','000000000000000',15,0,643,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 643 + 15 = 658, covering columns 658 to 672.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,74,289,'Deduções 13º Salário','000000000000000',15,0,658,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 658 + 15 = 673, covering columns 673 to 687, so the filler field that follows starts at
        ' 688.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,75,290,'Imposto Retido 13º Salário','000000000000000',15,0,673,2,'N',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 42 alphanumeric characters described as blanks, filling columns 688 to 729 so that the
        ' last field lands at 730. If any earlier width changes, this width must change by the
        ' opposite amount to keep the record at 730 characters.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,76,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The last field on the line: one character at column 730, which makes the record length
        ' 730 = 729 + 1. Its dsCampo is the literal '9', and it is the only row in this procedure
        ' with nrRepeticoes set to 1. Every other row passes 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,0,77,9999,'9',' ',1,0,730,0,'A',1,0,0)"
        ' The last insert. After it returns, glbSql1 and glbSql2 still hold this statement for
        ' whatever code reads those globals next.
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conSQL_Execute, glbPlataforma)

    End Sub

End Module
