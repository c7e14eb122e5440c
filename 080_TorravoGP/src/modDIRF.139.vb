Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Runs 29 independent inserts in sequence and returns nothing. Afterwards glbSql1 and glbSql2
    ''' still hold the last statement, because they are module-level globals that are overwritten at
    ''' every step.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2011_3()
        ' The same 16-column list is rebuilt before every insert. Each VALUES clause below must
        ' give exactly 16 values in this order: format code, formatting type, record type,
        ' record-type sequence, field sequence, field code, label, mask, width, line, column,
        ' decimals, field type, repetitions, accumulator field, content.
        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' glbFormatoDestinoDirf is concatenated straight into the SQL text, so its string form
        ' must be a valid SQL value. The first field starts at column 1 and is 8 wide, so it
        ' occupies positions 1 to 8.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,1,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        ' The Boolean result is tested, but the If body is empty. A failed insert is therefore not
        ' reported, and the remaining inserts still run, which can leave a partial layout. Every
        ' call passes the same arguments apart from the SQL text.
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 9 follows from 1 + 8. In this row dsCampo holds the literal '1' instead of a
        ' label, and its length matches the width of 1.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,2,9008,'1',' ',1,0,9,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at 10 (9 + 1) and is 14 wide, ending at 23. Like the other numeric rows here, it
        ' uses the '#0' mask with 0 decimals.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,3,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at 24 (10 + 14) and takes 4 positions, 24 to 27.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,4,9011,'Nome do Arquivo',' ',4,0,24,0,'0',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at 28 (24 + 4) and is 4 wide, so the next field begins at 32.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,5,9010,'Ano de Retenção','#0',4,0,28,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Filler rows all use field code 9004 with the label 'Brancos', a blank mask and type 'A'.
        ' This one is a single position at 32.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,6,9004,'Brancos',' ',1,0,32,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field code 9999 with nrRepeticoes 1 and a one-character literal '1' in dsCampo, placed
        ' at column 33.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,7,9999,'1',' ',1,0,33,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A one-digit numeric field at column 34, using the single '#' mask instead of '#0'.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,8,304,'Tipo Declarante','#',1,0,34,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' One more single blank position at 35, keeping the run of one-wide fields contiguous.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,9,9004,'Brancos',' ',1,0,35,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A literal '0' at column 36, again with nrRepeticoes 1.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,10,9999,'0',' ',1,0,36,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The literal '2009' is four characters long, matching the width of 4, so it fills columns
        ' 37 to 40 and the next field starts at 41.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,11,9999,'2009',' ',4,0,37,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field code 9999 with the literal '0' at column 41. It differs from the neighbouring 9999
        ' rows in nrRepeticoes, which is 0 here.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,12,9999,'0',' ',1,0,41,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A one-position filler at 42, just before the first wide text field.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,13,9004,'Brancos',' ',1,0,42,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A 60-wide text field from 43 to 102. Its width moves the next column to 103 (43 + 60).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,14,207,'Nome Empresa',' ',60,0,43,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The first of five consecutive filler blocks. The later columns follow from the widths:
        ' 103 + 11 = 114.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,15,9004,'Brancos',' ',11,0,103,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 114 + 8 = 122. Changing any filler width here would shift every later field unless the
        ' following nrColuna values are adjusted to match.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,16,9004,'Brancos',' ',8,0,114,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 122 + 29 = 151.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,17,9004,'Brancos',' ',29,0,122,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 151 + 14 = 165.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,18,9004,'Brancos',' ',14,0,151,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The widest filler, 241 positions from 165 to 405, which is why the next field sits at
        ' 406.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,19,9004,'Brancos',' ',241,0,165,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' An 11-wide numeric field at 406 to 416, with mask '#0'.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,20,231,'CPF Responsável','#0',11,0,406,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at 417 (406 + 11) and is 60 wide, so the next column is 477.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,21,232,'Nome Responsável',' ',60,0,417,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Numeric type 'N' but with a blank mask, like the other contact fields that follow. It
        ' occupies 477 to 480.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,22,233,'DDD Responsável',' ',4,0,477,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at 481 (477 + 4) and is 8 wide, ending at 488.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,23,234,'Fone Responsável',' ',8,0,481,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at 489 (481 + 8) and is 6 wide, so the next field starts at 495.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,24,235,'Ramal Responsável',' ',6,0,489,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at 495 (489 + 6) and is 8 wide, ending at 502.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,25,236,'Fax Responsável',' ',8,0,495,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A 50-wide text field from 503 to 552. It is the last data field before the trailing
        ' filler.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,26,237,'Email Responsável',' ',50,0,503,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Filler of 165 positions from 553 to 717 (553 + 165 = 718).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,27,9004,'Brancos',' ',165,0,553,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A 12-position filler at 718, ending at 729.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,28,9004,'Brancos',' ',12,0,718,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO " & _
                "FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The final field is a one-wide literal '9' at column 730 (718 + 12), so the record is 730
        ' positions long. Inserting a field or changing a width anywhere above means recomputing
        ' every later nrColuna and renumbering nrSequencia.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,29,9999,'9',' ',1,0,730,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ValorDefault, glbPlataforma) Then
        End If
        
    End Sub
    
                
End Module
