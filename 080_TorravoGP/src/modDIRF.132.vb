Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no arguments and returns nothing. glbFormatoDestinoDirf, glbDataBaseEmpresa,
    ''' glbDatabaseEmpresaODBC and glbPlataforma must hold values before the call, because each of
    ''' the 48 statements reads them. The sub does not check for existing rows, so every call sends
    ''' all 48 inserts again.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2010_6()

        ' The column list is identical in all 48 blocks, and its order fixes the order of the
        ' values in glbSql2. Adding, removing or reordering a column therefore means editing every
        ' block in step. glbSql1 is reassigned each time even though its text never changes, so
        ' each block builds its statement on its own.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,30,9006,'Número Sequêncial','#0',8,2,1,0,'N',0,0,0)"
        ' Runs the concatenated statement immediately. The literal 128 and the value 4 cast to
        ' TipoRecordset are passed unchanged on every call in this sub. A new row should use the
        ' same call so it reaches the same company database through the same platform setting.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at column 9 because the previous field began at 1 and was 8 wide (1 + 8 = 9).
        ' This one is a single alphanumeric character, type 'A'. Its dsCampo is the literal '2'
        ' and its mask is a single space.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,31,9008,'2',' ',1,2,9,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 10 follows from 9 + 1. The field is 14 wide with mask '#0', so it fills columns
        ' 10 to 23 and the next field must start at 24.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,32,215,'Complemento do Cgc','#0',14,2,10,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field code 257 takes the 4 columns from 24 to 27. The following field therefore starts
        ' at 24 + 4 = 28.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,33,257,'Código Dirf','#0',4,2,24,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A 1-wide field with code 9013 at column 28. Widening it would push every later nrColuna
        ' one step to the right, starting with the next field at 29.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,34,9013,'Espécie de Beneficiário','#0',1,2,28,0,'0',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field code 13, 14 wide from column 29 to 42, with the same '#0' mask and zero decimals
        ' as the other plain numeric fields before it.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,35,13,'Número Cpf','#0',14,2,29,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The widest field in the record: 60 alphanumeric characters with a blank mask, from
        ' column 43 to 102. Its end fixes where the numeric block begins: 43 + 60 = 103.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,36,2,'Nome funcionario',' ',60,2,43,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' From here the record becomes a run of 15-wide numeric slots grouped in threes: one
        ' field-306 value with 2 decimals, then two 9003 fields. Twelve triples use 306
        ' (nrSequencia 37 to 70), and the thirteenth uses 311. The 39 slots fill columns 103 to
        ' 687, since 103 + 39 × 15 = 688.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,37,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,103,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' First 9003 slot of the first triple. It starts at 118 = 103 + 15, with no decimals and
        ' constant content 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,38,9003,'Campo Zerado','0',15,2,118,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second 9003 slot of the first triple, covering columns 133 to 147. A whole triple spans
        ' 45 columns, so the next 306 field lands at 103 + 45 = 148.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,39,9003,'Campo Zerado','000000000000000',15,2,133,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second triple. The 306 column advances by 45 per triple, giving 103, 148, 193, 238 and
        ' so on. The label, mask, width and decimals repeat unchanged.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,40,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,148,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Within the slot run, column = 103 + 15 × (nrSequencia − 37). For this row that is 103 +
        ' 15 × 4 = 163, which matches the value written here.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,41,9003,'Campo Zerado','000000000000000',15,2,163,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,42,9003,'Campo Zerado','000000000000000',15,2,178,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Third triple at 193 = 103 + 45 × 2. Every 306 row carries the same dsCampo text, so only
        ' nrSequencia and nrColuna tell these rows apart.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,43,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,193,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Zero slots keep code 9003 and the fifteen-zero mask in every triple. Only nrSequencia
        ' and nrColuna change from one copy to the next, here 44 and 208.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,44,9003,'Campo Zerado','000000000000000',15,2,208,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,45,9003,'Campo Zerado','000000000000000',15,2,223,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fourth triple. Using the slot formula, nrSequencia 46 gives 103 + 15 × 9 = 238, the
        ' column written in this row.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,46,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,238,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,47,9003,'Campo Zerado','000000000000000',15,2,253,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,48,9003,'Campo Zerado','000000000000000',15,2,268,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fifth triple at 283 = 103 + 15 × 12. Inserting or removing any slot in this run means
        ' renumbering nrSequencia and shifting nrColuna for every later row, including the blank
        ' filler and the final one-character field.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,49,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,283,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,50,9003,'Campo Zerado','000000000000000',15,2,298,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,51,9003,'Campo Zerado','000000000000000',15,2,313,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sixth triple at 328 = 103 + 45 × 5. As with the other 306 rows, nrDecimaisCampo is 2
        ' while the 9003 neighbours use 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,52,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,328,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,53,9003,'Campo Zerado','000000000000000',15,2,343,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,54,9003,'Campo Zerado','000000000000000',15,2,358,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Seventh triple at 373. It sits exactly halfway through the twelve 306 entries: six
        ' before it, five after it.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,55,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,373,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,56,9003,'Campo Zerado','000000000000000',15,2,388,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,57,9003,'Campo Zerado','000000000000000',15,2,403,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eighth triple at 418 = 103 + 45 × 7. Every 306 row shares width 15, mask and 2 decimals,
        ' so changing their precision or width means editing all twelve and recomputing every
        ' later column.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,58,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,418,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,59,9003,'Campo Zerado','000000000000000',15,2,433,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Zero slot with nrSequencia 60, placed at 103 + 15 × 23 = 448. It ends at 462, just
        ' before the next 306 value.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,60,9003,'Campo Zerado','000000000000000',15,2,448,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Ninth triple at 463 = 103 + 45 × 8, reached through nrSequencia 61 as 103 + 15 × 24.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,61,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,463,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,62,9003,'Campo Zerado','000000000000000',15,2,478,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,63,9003,'Campo Zerado','000000000000000',15,2,493,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Tenth triple at 508. The two zero slots that follow take 523 and 538.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,64,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,508,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,65,9003,'Campo Zerado','000000000000000',15,2,523,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,66,9003,'Campo Zerado','000000000000000',15,2,538,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eleventh triple at 553 = 103 + 45 × 10.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,67,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,553,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,68,9003,'Campo Zerado','000000000000000',15,2,568,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,69,9003,'Campo Zerado','000000000000000',15,2,583,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Twelfth and last field-306 row, at nrSequencia 70: 103 + 15 × 33 = 598. Its two zero
        ' slots follow at 613 and 628.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,70,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,598,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,71,9003,'Campo Zerado','000000000000000',15,2,613,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,72,9003,'Campo Zerado','000000000000000',15,2,628,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The thirteenth triple uses field code 311 instead of 306 and is the only 311 row. It
        ' keeps the same 15-wide, 2-decimal layout at 643 = 103 + 45 × 12.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,73,311,'Cont.Prev.Privada - FAPI 13º','000000000000000',15,2,643,2,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Zero slots of the last triple, at 658 and 673. The second one ends at 687, which closes
        ' the run of 39 slots.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,74,9003,'Campo Zerado','000000000000000',15,2,658,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,75,9003,'Campo Zerado','000000000000000',15,2,673,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A 42-wide blank alphanumeric filler with code 9004 starting at 688. It covers columns
        ' 688 to 729, since 688 + 42 = 730.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,76,9004,'Brancos',' ',42,2,688,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Last field: code 9999, one character at column 730, so the described record is 730
        ' characters long. Its dsCampo is the literal '9', and it is the only row in this sub with
        ' nrRepeticoes set to 1 instead of 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,77,9999,'9',' ',1,2,730,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)
    End Sub
End Module
