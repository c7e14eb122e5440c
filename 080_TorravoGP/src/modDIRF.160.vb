Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Issues the inserts in ascending nrSequencia order. Nothing here reads, checks or deletes
    ''' existing rows first, so calling it twice for the same glbFormatoDestinoDirf sends the same
    ''' forty-eight inserts again. When it returns, glbSql1 and glbSql2 still hold the last
    ''' statement, the one for field 9999.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo_Apos2013_5()
        'CadastroPessoaFisica
        'Linha 2 - Funcionarios sem registro de Pensão Alimentícia
        'Linha 1 - Funcionarios com registro de Pensão Alimentícia
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' glbFormatoDestinoDirf is joined into the text without quotes, so it must render as a
        ' numeric SQL literal. Every other value is a constant. Field 9006 opens the record at
        ' column 1 with width 8, so it fills columns 1–8 and the next field starts at 9.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,30,9006,'Número Sequêncial','#0',8,1,1,0,'N',0,0,0)"
        ' The Boolean result of supCreateRecordset is tested, but the Then branch is empty. A
        ' failed insert is therefore not reported here and does not stop the later ones. The same
        ' pattern follows every statement in this sub.
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        ' glbSql1 is set to the same column list before each insert, and only glbSql2 changes.
        ' Adding a field means copying both lines and editing only the VALUES tuple, keeping its
        ' sixteen values in the order of this list.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field 9008 is one alphanumeric position at column 9, and its dsCampo holds the text '2'
        ' instead of a label. With width 1 it ends where it starts, so field 215 begins at 10.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,31,9008,'2',' ',1,1,9,0,'A',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fourteen numeric positions starting at column 10 end at 10 + 14 − 1 = 23. That is why
        ' field 257 in the next statement starts at 24.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,32,215,'Complemento do Cgc','#0',14,1,10,0,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Four numeric positions cover columns 24–27, which puts the single-position field 9013 at
        ' column 28.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,33,257,'Código Dirf','#0',4,1,24,0,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Width 1 at column 28 leaves column 29 as the start of the next field, 13.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,34,9013,'Espécie de Beneficiário','#0',1,1,28,0,'0',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field 13 is 14 wide starting at column 29, so it ends at 42 and the name field begins at
        ' 43.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,35,13,'Número Cpf','#0',14,1,29,0,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The name is the widest field in the record: 60 alphanumeric positions covering columns
        ' 43–102. Everything from column 103 up to 687 is therefore the monetary block.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,36,2,'Nome funcionario',' ',60,1,43,0,'A',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' This starts the monetary block of 39 fields, each 15 wide with nrDecimaisCampo 2 and a
        ' mask of fifteen zeros that matches the width. The block is twelve repeats of the triple
        ' 305, 308, 307 followed by one triple of '13°' fields. Triple k starts at column 103 + (k
        ' − 1) × 45 and at nrSequencia 37 + (k − 1) × 3.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,37,305,'Cont.Previdência Oficial','000000000000000',15,1,103,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' This is the middle member of the first triple, at 103 + 15 = 118. Within every triple
        ' the 308 field sits 15 columns after the 305 field.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,38,308,'Dependentes','000000000000000',15,1,118,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' This closes the first triple at columns 133–147, 30 columns after its 305 field. A whole
        ' triple spans 45 columns, so the next repeat starts at 148.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,39,307,'Pensão Alimentícia','000000000000000',15,1,133,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second repeat (k = 2): 103 + 45 = 148, nrSequencia 37 + 3 = 40. cdCampo 305 now appears
        ' twice, so rows sharing a field code differ only in nrSequencia and nrColuna.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,40,305,'Cont.Previdência Oficial','000000000000000',15,1,148,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 308 of the second triple, at 148 + 15 = 163.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,41,308,'Dependentes','000000000000000',15,1,163,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 307 of the second triple, at 148 + 30 = 178, ending at 192.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,42,307,'Pensão Alimentícia','000000000000000',15,1,178,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Third repeat (k = 3): 103 + 2 × 45 = 193 at nrSequencia 43. Its three fields fill
        ' columns 193–237.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,43,305,'Cont.Previdência Oficial','000000000000000',15,1,193,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 308 of the third triple at 208. Editing the width of any field in the block would shift
        ' this and every later nrColuna.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,44,308,'Dependentes','000000000000000',15,1,208,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 307 of the third triple at 223, ending at 237.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,45,307,'Pensão Alimentícia','000000000000000',15,1,223,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fourth repeat: 103 + 3 × 45 = 238, nrSequencia 46.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,46,305,'Cont.Previdência Oficial','000000000000000',15,1,238,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 308 of the fourth triple at 253, 15 after its 305 field.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,47,308,'Dependentes','000000000000000',15,1,253,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 307 of the fourth triple at 268, so the fifth triple begins at 283.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,48,307,'Pensão Alimentícia','000000000000000',15,1,268,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fifth repeat: 103 + 4 × 45 = 283, nrSequencia 49. Only the sequence number and start
        ' column differ from the first triple.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,49,305,'Cont.Previdência Oficial','000000000000000',15,1,283,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 308 of the fifth triple at 298.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,50,308,'Dependentes','000000000000000',15,1,298,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 307 of the fifth triple at 313, ending at 327.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,51,307,'Pensão Alimentícia','000000000000000',15,1,313,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sixth repeat: 103 + 5 × 45 = 328, nrSequencia 52, halfway through the twelve triples.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,52,305,'Cont.Previdência Oficial','000000000000000',15,1,328,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 308 of the sixth triple at 343.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,53,308,'Dependentes','000000000000000',15,1,343,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 307 of the sixth triple at 358, ending at 372.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,54,307,'Pensão Alimentícia','000000000000000',15,1,358,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Seventh repeat: 103 + 6 × 45 = 373, nrSequencia 55.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,55,305,'Cont.Previdência Oficial','000000000000000',15,1,373,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 308 of the seventh triple at 388.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,56,308,'Dependentes','000000000000000',15,1,388,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 307 of the seventh triple at 403, ending at 417.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,57,307,'Pensão Alimentícia','000000000000000',15,1,403,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eighth repeat: 103 + 7 × 45 = 418, nrSequencia 58.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,58,305,'Cont.Previdência Oficial','000000000000000',15,1,418,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 308 of the eighth triple at 433.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,59,308,'Dependentes','000000000000000',15,1,433,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 307 of the eighth triple at 448, ending at 462.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,60,307,'Pensão Alimentícia','000000000000000',15,1,448,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Ninth repeat: 103 + 8 × 45 = 463, nrSequencia 61.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,61,305,'Cont.Previdência Oficial','000000000000000',15,1,463,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 308 of the ninth triple at 478.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,62,308,'Dependentes','000000000000000',15,1,478,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 307 of the ninth triple at 493, ending at 507.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,63,307,'Pensão Alimentícia','000000000000000',15,1,493,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Tenth repeat: 103 + 9 × 45 = 508, nrSequencia 64.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,64,305,'Cont.Previdência Oficial','000000000000000',15,1,508,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 308 of the tenth triple at 523.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,65,308,'Dependentes','000000000000000',15,1,523,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 307 of the tenth triple at 538, ending at 552.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,66,307,'Pensão Alimentícia','000000000000000',15,1,538,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eleventh repeat: 103 + 10 × 45 = 553, nrSequencia 67.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,67,305,'Cont.Previdência Oficial','000000000000000',15,1,553,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 308 of the eleventh triple at 568.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,68,308,'Dependentes','000000000000000',15,1,568,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 307 of the eleventh triple at 583, ending at 597.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,69,307,'Pensão Alimentícia','000000000000000',15,1,583,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Twelfth and last repeat of 305/308/307: 103 + 11 × 45 = 598, nrSequencia 70.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,70,305,'Cont.Previdência Oficial','000000000000000',15,1,598,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 308 of the twelfth triple at 613.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,71,308,'Dependentes','000000000000000',15,1,613,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' This is the last 307 row, at 628–642. Twelve triples × 45 columns = 540, and 103 + 540 =
        ' 643 is where the '13°' triple starts.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,72,307,'Pensão Alimentícia','000000000000000',15,1,628,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The '13°' triple keeps the label order of the twelve triples (contribution, dependents,
        ' alimony) but uses field codes 310, 309 and 312. It has the same width, decimals and
        ' mask, starting at 643 with nrSequencia 73.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,73,310,'Cont.Previdência Oficial 13°','000000000000000',15,1,643,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Dependentes 13° at 643 + 15 = 658, with field code 309.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,74,309,'Dependentes 13°','000000000000000',15,1,658,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' This is the last monetary field: 673 + 15 − 1 = 687. That is why the blank filler that
        ' follows starts at 688.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,75,312,'Pensão Alimentícia 13°','000000000000000',15,1,673,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        'Brancos
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Forty-two alphanumeric positions fill columns 688–729. This leaves exactly column 730
        ' for the closing field.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,76,9004,'Brancos',' ',42,1,688,0,'A',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

        'Codigo 9999
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field 9999 is the final position, column 730, with width 1 and dsCampo '9'. It is the
        ' only row in this sub with nrRepeticoes 1; every other row uses 0. Resizing or inserting
        ' any earlier field means shifting every later nrColuna, including this one, to keep the
        ' 730-column chain free of overlaps and gaps.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,1,77,9999,'9',' ',1,1,730,0,'A',1,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, modSUSQL.glbPlataforma) Then
        End If

    End Sub

End Module
