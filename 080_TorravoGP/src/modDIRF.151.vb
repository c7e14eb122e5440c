' Writes the layout of one fixed-width record into the FormatacaoArquivoDirf table. Each INSERT
' describes a single field by its sequence number, field code, label, mask, width, line, starting
' column, decimal places and type. Every row shares the format code held in glbFormatoDestinoDirf,
' formatting type 3, record type 2 and record-type sequence 1. The one routine sends the rows in a
' fixed order through supCreateRecordset and reuses the shared globals glbSql1 and glbSql2 for the
' column list and the VALUES clause. Starting columns are chained so that each field begins right
' after the previous one ends, covering columns 1 to 730.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no arguments and returns nothing; the rows it writes are its only output.
    ''' glbFormatoDestinoDirf and the database globals it reads must be set before the call.
    ''' Sequence numbers run from 30 to 77 without gaps, and for every row nrColuna equals the
    ''' previous row's nrColuna plus the previous row's nrTamanhoCampo. Inserting, removing or
    ''' resizing a field means shifting nrColuna on every later row by the same amount. The code
    ''' does not check for or delete existing rows first, so the table's keys decide what a second
    ''' call does.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2012_5()

        ' Every step rebuilds the same 16-column list. The values in glbSql2 must follow this
        ' exact order, so a value placed in the wrong position can end up in a different column.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' First field: 8 characters at column 1, numeric with mask '#0' and no decimals, so it
        ' fills columns 1 to 8 and the next field starts at 9. The format code goes through CStr
        ' and is concatenated into the statement text; within this routine it is the only value
        ' that differs between calls.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,30,9006,'Número Sequêncial','#0',8,1,1,0,'N',0,0,0)"

        ' The Then branch is empty, so a False return from supCreateRecordset changes nothing and
        ' the routine moves on to the next insert. Every later call behaves the same way. The
        ' arguments after the SQL text are identical constants and database globals in each call.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        ' glbSql1 is overwritten with the same text before each insert, so each pair of
        ' assignments stands alone and the steps can be reordered without carrying state between
        ' them. Column positions still have to stay consistent.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A 1-character alphanumeric field at column 9 (1 + 8). Its label is '2', its mask a
        ' single space and vlConteudo 0. Mask ' ' with type 'A' is the pattern every text field in
        ' this routine uses.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,31,9008,'2',' ',1,1,9,0,'A',0,0,0)"

        ' Same ignored-result call as above. A failed insert here leaves a gap in the sequence,
        ' and the later rows still go in at their own fixed columns.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If



        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field code 215, numeric and 14 characters wide from column 10 (9 + 1). It covers columns
        ' 10 to 23, which leaves column 24 free for the next field.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,32,215,'Complemento do Cgc','#0',14,1,10,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field code 257, 4 digits at column 24 (10 + 14), ending at column 27.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,33,257,'Código Dirf','#0',4,1,24,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A 1-character field at column 28 (24 + 4) with mask '#0', so the next field starts at
        ' 29.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,34,9013,'Espécie de Beneficiário','#0',1,1,28,0,'0',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Field code 13, 14 characters at column 29 (28 + 1), spanning 29 to 42.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,35,13,'Número Cpf','#0',14,1,29,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The widest field: 60 alphanumeric characters from column 43 (29 + 14) to column 102,
        ' with mask ' ' and type 'A' like the other text fields.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,36,2,'Nome funcionario',' ',60,1,43,0,'A',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The amount fields begin here. Each has a fifteen-zero mask, width 15, 2 decimal places
        ' and type 'N'. This one starts at 103 (43 + 60) and ends at 117, and each following
        ' amount starts 15 columns further on.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,37,305,'Cont.Previdência Oficial','000000000000000',15,1,103,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second field of a three-field group, code 308, at 118 (103 + 15).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,38,308,'Dependentes','000000000000000',15,1,118,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Closes the first group, code 307, at column 133 (118 + 15). The codes 305, 308, 307 then
        ' repeat in that order, with only nrSequencia rising by 1 and nrColuna by 15 per row.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,39,307,'Pensão Alimentícia','000000000000000',15,1,133,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second group begins at sequence 40 and column 148 (133 + 15). Code and label repeat the
        ' first group exactly, so rows with the same cdCampo are told apart only by nrSequencia
        ' and nrColuna.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,40,305,'Cont.Previdência Oficial','000000000000000',15,1,148,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 148 + 15 = 163; sequence 41.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,41,308,'Dependentes','000000000000000',15,1,163,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Ends the second group at 178 (163 + 15). Across the groups, group n (counting from 1)
        ' opens at sequence 37 + 3 × (n − 1) and column 103 + 45 × (n − 1).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,42,307,'Pensão Alimentícia','000000000000000',15,1,178,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Third group: the formula gives sequence 37 + 6 = 43 and column 103 + 90 = 193, which
        ' matches the values here.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,43,305,'Cont.Previdência Oficial','000000000000000',15,1,193,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 193 + 15 = 208, sequence 44.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,44,308,'Dependentes','000000000000000',15,1,208,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 208 + 15 = 223, sequence 45, closing the third group.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,45,307,'Pensão Alimentícia','000000000000000',15,1,223,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fourth group: 103 + 45 × 3 = 238, sequence 46.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,46,305,'Cont.Previdência Oficial','000000000000000',15,1,238,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 238 + 15 = 253.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,47,308,'Dependentes','000000000000000',15,1,253,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 253 + 15 = 268, ending at 282.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,48,307,'Pensão Alimentícia','000000000000000',15,1,268,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fifth group at 103 + 45 × 4 = 283, sequence 49.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,49,305,'Cont.Previdência Oficial','000000000000000',15,1,283,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 283 + 15 = 298.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,50,308,'Dependentes','000000000000000',15,1,298,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 298 + 15 = 313, closing the fifth group.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,51,307,'Pensão Alimentícia','000000000000000',15,1,313,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sixth group at 103 + 45 × 5 = 328, sequence 52.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,52,305,'Cont.Previdência Oficial','000000000000000',15,1,328,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 328 + 15 = 343.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,53,308,'Dependentes','000000000000000',15,1,343,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 343 + 15 = 358.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,54,307,'Pensão Alimentícia','000000000000000',15,1,358,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Seventh group at 103 + 45 × 6 = 373, sequence 55.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,55,305,'Cont.Previdência Oficial','000000000000000',15,1,373,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 373 + 15 = 388.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,56,308,'Dependentes','000000000000000',15,1,388,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 388 + 15 = 403, ending at 417.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,57,307,'Pensão Alimentícia','000000000000000',15,1,403,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eighth group at 103 + 45 × 7 = 418, sequence 58.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,58,305,'Cont.Previdência Oficial','000000000000000',15,1,418,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 418 + 15 = 433.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,59,308,'Dependentes','000000000000000',15,1,433,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 433 + 15 = 448.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,60,307,'Pensão Alimentícia','000000000000000',15,1,448,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Ninth group at 103 + 45 × 8 = 463, sequence 61.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,61,305,'Cont.Previdência Oficial','000000000000000',15,1,463,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 463 + 15 = 478.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,62,308,'Dependentes','000000000000000',15,1,478,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 478 + 15 = 493, ending at 507.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,63,307,'Pensão Alimentícia','000000000000000',15,1,493,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Tenth group at 103 + 45 × 9 = 508, sequence 64.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,64,305,'Cont.Previdência Oficial','000000000000000',15,1,508,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 508 + 15 = 523.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,65,308,'Dependentes','000000000000000',15,1,523,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 523 + 15 = 538.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,66,307,'Pensão Alimentícia','000000000000000',15,1,538,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eleventh group at 103 + 45 × 10 = 553, sequence 67.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,67,305,'Cont.Previdência Oficial','000000000000000',15,1,553,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 553 + 15 = 568.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,68,308,'Dependentes','000000000000000',15,1,568,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 568 + 15 = 583, ending at 597.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,69,307,'Pensão Alimentícia','000000000000000',15,1,583,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Twelfth and last repeated group at 103 + 45 × 11 = 598, sequence 37 + 33 = 70.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,70,305,'Cont.Previdência Oficial','000000000000000',15,1,598,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 598 + 15 = 613.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,71,308,'Dependentes','000000000000000',15,1,613,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Last row with code 307, at 613 + 15 = 628 and ending at 642. Twelve 305/308/307 groups
        ' fill sequences 37 to 72 and columns 103 to 642.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,72,307,'Pensão Alimentícia','000000000000000',15,1,628,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A final group of three amounts follows the twelve, with field codes 310, 309, 312 and
        ' labels ending in '13°'. Its layout is otherwise the same: width 15, 2 decimals, starting
        ' at 643 (628 + 15), which is also 103 + 45 × 12.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,73,310,'Cont.Previdência Oficial 13°','000000000000000',15,1,643,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 309 at 643 + 15 = 658, sequence 74.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,74,309,'Dependentes 13°','000000000000000',15,1,658,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 312 at 658 + 15 = 673, ending at column 687.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,75,312,'Pensão Alimentícia 13°','000000000000000',15,1,673,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Filler field 'Brancos': 42 alphanumeric characters from 688 (673 + 15) to 729, with mask
        ' ' '. Changing any earlier width without shortening this one moves the final field.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,76,9004,'Brancos',' ',42,1,688,0,'A',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Last field: one character at column 730 (688 + 42), so the record is 730 columns long.
        ' This is the only row with nrRepeticoes set to 1; every other row uses 0.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,77,9999,'9',' ',1,1,730,0,'A',1,0,0)"

        ' As a Sub, the routine returns no status. The rows present in the table afterwards are
        ' the only record of which inserts went through.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoTabelaStatica, glbPlataforma) Then

        End If

    End Sub

End Module
