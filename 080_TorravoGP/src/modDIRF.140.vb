' Inserts the field layout of one fixed-width DIRF output record into FormatacaoArquivoDirf, one
' INSERT per field, so a later export step can read the rows back and place each value on the
' line. All 48 rows share the format code held in glbFormatoDestinoDirf and carry cdTipoFormatacao
' 3, cdTipoRegistro 2 and nrSequenciaTipoRegistro 0. nrSequencia runs from 30 to 77 in step with
' the column positions. Each field's nrColuna equals the previous field's nrColuna plus its
' nrTamanhoCampo, so the fields tile the line from column 1 to column 730 with no gaps. Every
' statement is built in the shared module variables glbSql1 and glbSql2 and executed through
' supCreateRecordset against the company database.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Writes the whole layout in one pass, with no parameters and no return value. It reads
    ''' glbFormatoDestinoDirf on every statement, so that variable must hold the target format code
    ''' before the call. Nothing here deletes or looks up existing rows first, so calling it twice
    ''' sends the same 48 INSERTs again. The rows are written in column order. Changing one field's
    ''' width means shifting the nrColuna of every later row by the same amount, or the fields will
    ''' overlap or leave gaps.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2011_4()
        'Registro 2 - Beneficiário
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,30,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        ' The If has an empty body, so a False result from supCreateRecordset changes nothing here
        ' and the next field's INSERT is still attempted. The same holds for every call in this
        ' method.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' glbSql1 is reassigned to the same column list before each INSERT, because glbSql1 and
        ' glbSql2 are shared module variables that the two-part concatenation below depends on.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A one-character alphanumeric field at column 9, which is 1 + 8 from the previous row.
        ' The description is the literal '2' and the mask is a single space, the same pattern the
        ' other 'A' rows use.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,31,9008,'2',' ',1,0,9,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at column 10 (9 + 1) and is 14 wide with mask '#0', so it covers columns 10
        ' through 23.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,32,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 24 follows from 10 + 14. Its width of 4 ends the field at column 27.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,33,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A single-position field at column 28 (24 + 4). Its width of 1 puts the next field at
        ' column 29.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,34,9013,'Espécie de Beneficiário','#0',1,0,28,0,'0',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at column 29 and takes 14 positions, through column 42. Field code 13 is also
        ' used outside the 9000-range codes that the fixed-text rows carry.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,35,13,'Número Cpf','#0',14,0,29,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The longest field, 60 wide at column 43 (29 + 14), alphanumeric with a blank mask,
        ' ending at column 102.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,36,2,'Nome funcionario',' ',60,0,43,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts the repeating money block at column 103 (43 + 60). Each value is 15 wide with 2
        ' decimals, and the mask of fifteen zeros matches that width. The same three field codes,
        ' 285, 286 and 287, cycle from here through sequence 72.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,37,285,'Rendimentos','000000000000000',15,0,103,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 118 = 103 + 15. This is the second field of the first group of three.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,38,286,'Deduções','000000000000000',15,0,118,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 133 = 118 + 15 closes the first group of three at column 147. Each group
        ' therefore spans 45 columns.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,39,287,'Imposto Retido','000000000000000',15,0,133,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The second group begins at 148 = 103 + 45 and reuses field code 285. Rows with the same
        ' cdCampo differ only by nrSequencia and nrColuna, so both must stay unique and in step
        ' when rows are added or removed.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,40,285,'Rendimentos','000000000000000',15,0,148,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 163 = 148 + 15. Each group's start column is 103 + 45 × (group index starting at
        ' 0).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,41,286,'Deduções','000000000000000',15,0,163,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,42,287,'Imposto Retido','000000000000000',15,0,178,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Third group: 103 + 2 × 45 = 193, matching this row's column.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,43,285,'Rendimentos','000000000000000',15,0,193,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,44,286,'Deduções','000000000000000',15,0,208,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,45,287,'Imposto Retido','000000000000000',15,0,223,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fourth group starts at 238, which is 193 + 45. Its sequence is 46, advancing by 3 per
        ' group from 37.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,46,285,'Rendimentos','000000000000000',15,0,238,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,47,286,'Deduções','000000000000000',15,0,253,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,48,287,'Imposto Retido','000000000000000',15,0,268,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fifth group at column 283 = 103 + 4 × 45, sequence 49 = 37 + 4 × 3.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,49,285,'Rendimentos','000000000000000',15,0,283,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,50,286,'Deduções','000000000000000',15,0,298,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,51,287,'Imposto Retido','000000000000000',15,0,313,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sixth group at 328 = 283 + 45.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,52,285,'Rendimentos','000000000000000',15,0,328,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,53,286,'Deduções','000000000000000',15,0,343,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,54,287,'Imposto Retido','000000000000000',15,0,358,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Seventh group at 373, sequence 55. Both values advance in fixed steps, 45 columns and 3
        ' sequence numbers per group.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,55,285,'Rendimentos','000000000000000',15,0,373,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,56,286,'Deduções','000000000000000',15,0,388,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,57,287,'Imposto Retido','000000000000000',15,0,403,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eighth group at 418 = 103 + 7 × 45.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,58,285,'Rendimentos','000000000000000',15,0,418,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,59,286,'Deduções','000000000000000',15,0,433,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,60,287,'Imposto Retido','000000000000000',15,0,448,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Ninth group at 463 = 103 + 8 × 45, sequence 61 = 37 + 8 × 3.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,61,285,'Rendimentos','000000000000000',15,0,463,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,62,286,'Deduções','000000000000000',15,0,478,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,63,287,'Imposto Retido','000000000000000',15,0,493,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Tenth group at column 508.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,64,285,'Rendimentos','000000000000000',15,0,508,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,65,286,'Deduções','000000000000000',15,0,523,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,66,287,'Imposto Retido','000000000000000',15,0,538,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eleventh group at 553 = 508 + 45.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,67,285,'Rendimentos','000000000000000',15,0,553,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,68,286,'Deduções','000000000000000',15,0,568,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,69,287,'Imposto Retido','000000000000000',15,0,583,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Twelfth and last group using codes 285/286/287 starts at 598 = 103 + 11 × 45. Twelve
        ' groups of 45 take columns 103 through 642.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,70,285,'Rendimentos','000000000000000',15,0,598,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,71,286,'Deduções','000000000000000',15,0,613,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Last field of the repeating block, 15 wide at 628, ending at column 642. The next row
        ' must start at 643.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,72,287,'Imposto Retido','000000000000000',15,0,628,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A separate group of three with its own field codes 288, 289 and 290 follows at column
        ' 643 = 628 + 15. It keeps the same 15-wide, 2-decimal format as the repeated block.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,73,288,'Rendimentos 13º Salário','000000000000000',15,0,643,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 658 = 643 + 15.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,74,289,'Deduções 13º Salário','000000000000000',15,0,658,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 673 = 658 + 15. The field ends at 687, which closes all the money fields.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,75,290,'Imposto Retido 13º Salário','000000000000000',15,0,673,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A 42-wide alphanumeric filler with field code 9004 and a blank mask, from column 688
        ' through 729. Shrinking or widening an earlier field would need this width, or the
        ' columns after it, adjusted to keep the final field at the same position.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,76,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        'Registro 9
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The last field of the layout sits at column 730 = 688 + 42 and is one character long, so
        ' the line as laid out here spans 730 positions. It is the only row in this method with
        ' nrRepeticoes set to 1, where all others use 0. Like every row here, it still carries
        ' cdTipoRegistro 2.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,77,9999,'9',' ',1,0,730,0,'A',1,0,0)"
        ' The final call follows the same pattern, with its result left unused. The method ends
        ' after this INSERT without any summary, commit or check of how many rows were written.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If
    End Sub

End Module
