' Seeds the FormatacaoArquivoDirf table with the field layout of one fixed-width record, under the
' format code held in glbFormatoDestinoDirf, with formatting type 3, record type 3 and sequence
' numbers 78 through 124. Each step writes the shared column list to glbSql1 and a VALUES clause
' to glbSql2, then passes their concatenation to supCreateRecordset along with the company
' database globals. Fields sit end to end, all on nrLinha 0: each nrColuna equals the previous
' field's nrColuna plus its nrTamanhoCampo, running from column 1 through column 730. The
' statements run one after another, and a False return from any call does not stop the ones that
' follow.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no parameters and returns nothing; it reads glbFormatoDestinoDirf, glbDataBaseEmpresa,
    ''' glbDatabaseEmpresaODBC and glbPlataforma, so these must be set before the call. It issues 47
    ''' INSERT statements, one per nrSequencia value from 78 to 124, and checks for no existing rows
    ''' first. A second call therefore sends the same 47 rows again, and the table's own constraints
    ''' decide whether they are accepted.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2009_7()

        ' The column list is repeated verbatim before every insert, and the VALUES clause maps to
        ' it by position only. Reordering or adding a column here means changing every glbSql2
        ' line in the same way. glbSql1 and glbSql2 are shared variables outside this sub, so
        ' after it returns they still hold the text of the last statement.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Positional reading of this row: format code from glbFormatoDestinoDirf, cdTipoFormatacao
        ' 3, cdTipoRegistro 3, nrSequenciaTipoRegistro 0, nrSequencia 78, cdCampo 9006, an 8-wide
        ' numeric field with mask '#0' at nrColuna 1, no decimals, no repetitions, no accumulator
        ' and vlConteudo 0. glbFormatoDestinoDirf is concatenated without quotes, so its text must
        ' already form a valid numeric literal in SQL.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,78,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        ' glbSql1 ends with a space and glbSql2 starts with one, so the joined statement keeps a
        ' separator before VALUES. The If tests the Boolean result, but its branch is empty. A
        ' failed insert is therefore not reported here, and control simply moves on to the next
        ' field definition.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' This field starts at column 9 because the previous field occupies columns 1 to 8 (1 + 8
        ' = 9). It is a one-character alphanumeric field ('A') with a blank mask, and its dsCampo
        ' holds the literal '3'.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,79,9008,'3',' ',1,0,9,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The field is 14 wide starting at column 10, so it covers columns 10 to 23. The next
        ' field therefore begins at 24, since 10 + 14 = 24.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,80,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The field is 4 wide at column 24 and covers columns 24 to 27. The next start is 24 + 4 =
        ' 28.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,81,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The field is 8 wide at column 28 and covers columns 28 to 35, so the following filler
        ' begins at 36.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,82,9014,'Total de Registros','#0',8,0,28,0,'0',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The 67-character blank filler covers columns 36 to 102, which places the first totalizer
        ' at exactly 103 (36 + 67). cdCampo 9004 appears again at nrSequencia 123, so cdCampo is
        ' not unique within this layout. Rows are told apart by nrSequencia.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,83,9004,'Brancos',' ',67,0,36,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' This is the first of 39 totalizer rows (nrSequencia 84 to 122). All of them share
        ' cdCampo 9005, width 15, a mask of fifteen zeros and 2 decimals, and they differ only in
        ' nrColuna and nrCampoAcumulador. The k-th totalizer, counting from 0, starts at column
        ' 103 + 15*k.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,84,9005,'Campo Totalizador','000000000000000',15,0,103,2,'N',0,241,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second totalizer (k = 1): column 103 + 15 = 118. nrCampoAcumulador moves from 241 to
        ' 242. Through nrSequencia 119 the accumulator follows 241 + (k mod 3), so it cycles 241,
        ' 242, 243.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,85,9005,'Campo Totalizador','000000000000000',15,0,118,2,'N',0,242,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Third totalizer (k = 2): column 103 + 30 = 133, accumulator 241 + (2 mod 3) = 243. This
        ' completes the first cycle of three.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,86,9005,'Campo Totalizador','000000000000000',15,0,133,2,'N',0,243,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' k = 3 gives column 103 + 45 = 148, and 3 mod 3 = 0 brings the accumulator back to 241.
        ' The same cycle continues for every group of three rows that follows.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,87,9005,'Campo Totalizador','000000000000000',15,0,148,2,'N',0,241,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,88,9005,'Campo Totalizador','000000000000000',15,0,163,2,'N',0,242,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,89,9005,'Campo Totalizador','000000000000000',15,0,178,2,'N',0,243,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Check of the column formula: nrSequencia 90 is k = 6, so 103 + 15*6 = 193, and 6 mod 3 =
        ' 0 gives 241, matching the values written here.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,90,9005,'Campo Totalizador','000000000000000',15,0,193,2,'N',0,241,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,91,9005,'Campo Totalizador','000000000000000',15,0,208,2,'N',0,242,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,92,9005,'Campo Totalizador','000000000000000',15,0,223,2,'N',0,243,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,93,9005,'Campo Totalizador','000000000000000',15,0,238,2,'N',0,241,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,94,9005,'Campo Totalizador','000000000000000',15,0,253,2,'N',0,242,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,95,9005,'Campo Totalizador','000000000000000',15,0,268,2,'N',0,243,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 96 is k = 12: column 103 + 180 = 283, accumulator 241 because 12 is a
        ' multiple of 3.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,96,9005,'Campo Totalizador','000000000000000',15,0,283,2,'N',0,241,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,97,9005,'Campo Totalizador','000000000000000',15,0,298,2,'N',0,242,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,98,9005,'Campo Totalizador','000000000000000',15,0,313,2,'N',0,243,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,99,9005,'Campo Totalizador','000000000000000',15,0,328,2,'N',0,241,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,100,9005,'Campo Totalizador','000000000000000',15,0,343,2,'N',0,242,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,101,9005,'Campo Totalizador','000000000000000',15,0,358,2,'N',0,243,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Mid-run check: nrSequencia 102 is k = 18, which gives column 103 + 270 = 373 and
        ' accumulator 241. Changing any earlier width would require shifting this and every later
        ' nrColuna.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,102,9005,'Campo Totalizador','000000000000000',15,0,373,2,'N',0,241,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,103,9005,'Campo Totalizador','000000000000000',15,0,388,2,'N',0,242,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,104,9005,'Campo Totalizador','000000000000000',15,0,403,2,'N',0,243,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,105,9005,'Campo Totalizador','000000000000000',15,0,418,2,'N',0,241,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,106,9005,'Campo Totalizador','000000000000000',15,0,433,2,'N',0,242,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,107,9005,'Campo Totalizador','000000000000000',15,0,448,2,'N',0,243,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 108 is k = 24: column 103 + 360 = 463, accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,108,9005,'Campo Totalizador','000000000000000',15,0,463,2,'N',0,241,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,109,9005,'Campo Totalizador','000000000000000',15,0,478,2,'N',0,242,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,110,9005,'Campo Totalizador','000000000000000',15,0,493,2,'N',0,243,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,111,9005,'Campo Totalizador','000000000000000',15,0,508,2,'N',0,241,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,112,9005,'Campo Totalizador','000000000000000',15,0,523,2,'N',0,242,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,113,9005,'Campo Totalizador','000000000000000',15,0,538,2,'N',0,243,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 114 is k = 30: column 103 + 450 = 553, and 30 mod 3 = 0 gives 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,114,9005,'Campo Totalizador','000000000000000',15,0,553,2,'N',0,241,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,115,9005,'Campo Totalizador','000000000000000',15,0,568,2,'N',0,242,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,116,9005,'Campo Totalizador','000000000000000',15,0,583,2,'N',0,243,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 117 is k = 33: column 103 + 495 = 598, accumulator 241. This starts the last
        ' full 241/242/243 cycle.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,117,9005,'Campo Totalizador','000000000000000',15,0,598,2,'N',0,241,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,118,9005,'Campo Totalizador','000000000000000',15,0,613,2,'N',0,242,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 119 is k = 35, at column 103 + 525 = 628 with accumulator 243. It closes the
        ' twelfth and final repetition of the three-value cycle, which covers 36 rows in all.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,119,9005,'Campo Totalizador','000000000000000',15,0,628,2,'N',0,243,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' From here the cycle stops. nrSequencia 120, 121 and 122 take accumulators 244, 245 and
        ' 246 instead of starting again at 241. The column still follows the formula: k = 36 gives
        ' 103 + 540 = 643.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,120,9005,'Campo Totalizador','000000000000000',15,0,643,2,'N',0,244,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' k = 37 gives column 658, with accumulator 245.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,121,9005,'Campo Totalizador','000000000000000',15,0,658,2,'N',0,245,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' This is the last totalizer, k = 38, at column 673. It ends at 673 + 15 - 1 = 687, so the
        ' 39 totalizers together span 39 * 15 = 585 columns, from 103 to 687.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,122,9005,'Campo Totalizador','000000000000000',15,0,673,2,'N',0,246,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A 42-character blank filler fills columns 688 to 729 (688 + 42 = 730). It reuses cdCampo
        ' 9004, already used for the filler at nrSequencia 83.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,123,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' This final one-character field at column 730 ends the record, so the layout defined here
        ' is 730 characters wide. It uses cdCampo 9999 with dsCampo '9'. It is the only row in
        ' this sub with nrRepeticoes 1; every earlier row passes 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,124,9999,'9',' ',1,0,730,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CLIENT_SIDE_DATA, glbPlataforma) Then

        End If

    End Sub

End Module
