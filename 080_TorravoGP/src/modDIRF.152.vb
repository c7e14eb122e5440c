Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Runs 48 inserts in a fixed order with no loop or branching on results. Each call sits in an
    ''' If with an empty Then, so a failed insert is neither reported nor stops the ones after it,
    ''' and the table can be left with only part of the layout. Nothing is deleted or checked first,
    ''' so what a second call does depends on the table's own keys. glbFormatoDestinoDirf must hold
    ''' a value CInt can convert, or CInt throws while the first statement is being built and
    ''' nothing is inserted.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2012_6()
        ' The column order here fixes how glbSql2 is read: the format key, cdTipoFormatacao,
        ' cdTipoRegistro, nrSequenciaTipoRegistro and nrSequencia come first, then field code,
        ' description, mask, width, line, column, decimals, tpCampo, nrRepeticoes,
        ' nrCampoAcumulador and vlConteudo. Any value added or removed in glbSql2 must follow this
        ' list. The trailing space keeps the column list apart from " VALUES" when the two strings
        ' are concatenated.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,30,9006,'Número Sequêncial','#0',8,2,1,0,'N',0,0,0)"
        ' The same 128 and TipoRecordset.ExecutaSQL go to every call in this method. Only the
        ' Boolean result is tested, and the empty body ignores it.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 9 follows from 1 + 8; a single character, typed 'A' with a blank mask, so it
        ' fills column 9 alone.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,31,9008,'2',' ',1,2,9,0,'A',0,0,0)"
        ' A failure here leaves the line with a field at columns 1 to 8 and no definition for
        ' column 9, because the next insert still runs.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 10 = 9 + 1; width 14 covers columns 10 to 23 with the '#0' mask used by the first
        ' field.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,32,215,'Complemento do Cgc','#0',14,2,10,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 24 = 10 + 14; width 4 spans 24 to 27.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,33,257,'Código Dirf','#0',4,2,24,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 28 = 24 + 4 and width 1, so the next field must start at 29.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,34,9013,'Espécie de Beneficiário','#0',1,2,28,0,'0',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 29 = 28 + 1; width 14 covers 29 to 42, the same width as the field at column 10.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,35,13,'Número Cpf','#0',14,2,29,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 43 = 29 + 14. At 60 characters this is the widest field in the line, typed 'A'
        ' with a blank mask, and it ends at column 102.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,36,2,'Nome funcionario',' ',60,2,43,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 103 = 43 + 60 opens a run of 39 fields of width 15, sequences 37 to 75, in groups
        ' of three: one code 306 field with 2 decimals, then two code 9003 fields with 0 decimals.
        ' Within the run nrColuna = 103 + 15 × (nrSequencia − 37); for sequence 52 that gives 103
        ' + 225 = 328, matching its row. The mask of fifteen zeros is as long as the width.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,37,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,103,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 118 = 103 + 15; second member of the first group, code 9003 with no decimals.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,38,9003,'Campo Zerado','0',15,2,118,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 133 = 118 + 15; third member, so the first group ends at 147.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,39,9003,'Campo Zerado','000000000000000',15,2,133,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second group starts at 103 + 45 = 148. The twelve code 306 rows share every value except
        ' nrSequencia and nrColuna, so a change to width, decimals or mask on one of them leaves
        ' the others as they were unless each is edited.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,40,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,148,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 148 + 15 = 163.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,41,9003,'Campo Zerado','000000000000000',15,2,163,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 163 + 15 = 178; the second group ends at 192.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,42,9003,'Campo Zerado','000000000000000',15,2,178,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Third group: 103 + 2 × 45 = 193.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,43,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,193,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 193 + 15 = 208.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,44,9003,'Campo Zerado','000000000000000',15,2,208,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 208 + 15 = 223; group ends at 237.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,45,9003,'Campo Zerado','000000000000000',15,2,223,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fourth group: 103 + 3 × 45 = 238, which is also 103 + 15 × (46 − 37).
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,46,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,238,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 238 + 15 = 253.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,47,9003,'Campo Zerado','000000000000000',15,2,253,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 253 + 15 = 268; group ends at 282.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,48,9003,'Campo Zerado','000000000000000',15,2,268,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fifth group: 103 + 4 × 45 = 283.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,49,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,283,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 283 + 15 = 298.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,50,9003,'Campo Zerado','000000000000000',15,2,298,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 298 + 15 = 313; group ends at 327.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,51,9003,'Campo Zerado','000000000000000',15,2,313,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sixth group at 328 = 103 + 5 × 45, the worked example given at the start of the run.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,52,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,328,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 328 + 15 = 343.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,53,9003,'Campo Zerado','000000000000000',15,2,343,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 343 + 15 = 358; group ends at 372.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,54,9003,'Campo Zerado','000000000000000',15,2,358,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Seventh group: 103 + 6 × 45 = 373.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,55,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,373,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 373 + 15 = 388.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,56,9003,'Campo Zerado','000000000000000',15,2,388,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 388 + 15 = 403; group ends at 417.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,57,9003,'Campo Zerado','000000000000000',15,2,403,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eighth group: 103 + 7 × 45 = 418.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,58,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,418,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 418 + 15 = 433.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,59,9003,'Campo Zerado','000000000000000',15,2,433,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 433 + 15 = 448; group ends at 462.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,60,9003,'Campo Zerado','000000000000000',15,2,448,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Ninth group: 103 + 8 × 45 = 463.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,61,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,463,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 463 + 15 = 478.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,62,9003,'Campo Zerado','000000000000000',15,2,478,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 478 + 15 = 493; group ends at 507.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,63,9003,'Campo Zerado','000000000000000',15,2,493,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Tenth group: 103 + 9 × 45 = 508.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,64,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,508,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 508 + 15 = 523.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,65,9003,'Campo Zerado','000000000000000',15,2,523,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 523 + 15 = 538; group ends at 552.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,66,9003,'Campo Zerado','000000000000000',15,2,538,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eleventh group: 103 + 10 × 45 = 553.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,67,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,553,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 553 + 15 = 568.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,68,9003,'Campo Zerado','000000000000000',15,2,568,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 568 + 15 = 583; group ends at 597.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,69,9003,'Campo Zerado','000000000000000',15,2,583,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Twelfth and last code 306 field: 103 + 11 × 45 = 598.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,70,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,598,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 598 + 15 = 613.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,71,9003,'Campo Zerado','000000000000000',15,2,613,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 613 + 15 = 628; group ends at 642.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,72,9003,'Campo Zerado','000000000000000',15,2,628,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Thirteenth group at 103 + 12 × 45 = 643 uses code 311 in place of 306, with the same
        ' width of 15, 2 decimals and zero-filled mask. Thirteen groups of three make the 39
        ' fields of the run.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,73,311,'Cont.Prev.Privada - FAPI 13º','000000000000000',15,2,643,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 643 + 15 = 658.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,74,9003,'Campo Zerado','000000000000000',15,2,658,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 658 + 15 = 673, the last width-15 field; it ends at 687, which is 103 + 39 × 15 − 1.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,75,9003,'Campo Zerado','000000000000000',15,2,673,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 688 = 673 + 15 closes the repeating run. A blank-masked 'A' field of 42
        ' characters fills columns 688 to 729, so growing or shrinking the run above means moving
        ' this column and the next one.
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,76,9004,'Brancos',' ',42,2,688,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CInt(glbFormatoDestinoDirf) & ",3,2,2,77,9999,'9',' ',1,2,730,0,'A',1,0,0)"
        ' After this call glbSql1 and glbSql2 still hold this last statement, since nothing clears
        ' them when the method ends.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
        End If
    End Sub

End Module
