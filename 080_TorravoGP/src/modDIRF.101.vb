Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Inserts 48 field definitions, nrSequencia 30 through 77. Every one has cdTipoFormatacao 3,
    ''' cdTipoRegistro 2, nrSequenciaTipoRegistro 2 and nrLinha 2, so together they describe a
    ''' single line of the layout. The procedure takes no arguments and reads glbFormatoDestinoDirf,
    ''' glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma from shared state. It neither
    ''' deletes nor looks for existing rows first, so calling it twice sends every INSERT again.
    ''' Whether that gives duplicate rows or database errors depends on the keys defined on the
    ''' table.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2009_6()

        ' The column list is the same text in every block; only glbSql2 changes from one block to
        ' the next. The order of these sixteen names fixes the order of the sixteen values in each
        ' VALUES clause. A new or moved column must therefore be changed in both strings, in every
        ' block, at the same position. nrCampoAcumulador and vlConteudo are 0 in every row
        ' inserted here.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' glbFormatoDestinoDirf is concatenated without quotes, so it must render as a numeric SQL
        ' literal. Labels and masks are inlined between single quotes, so none of them may contain
        ' an apostrophe without escaping. This first field starts at column 1 and is 8 wide, so it
        ' covers columns 1 to 8 and the next field starts at 9.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,30,9006,'Número Sequêncial','#0',8,2,1,0,'N',0,0,0)"

        ' The Boolean result is tested, but the Then branch is empty, so nothing here reacts when
        ' an insert fails. The next statement is built and sent either way. The arguments 128,
        ' TipoRecordset.dbOpenDynaset and the three connection globals are passed unchanged in
        ' every call in this procedure.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' One alphanumeric character, placed right after the first field: 1 + 8 = 9. Its mask is a
        ' single blank, as with the other 'A' fields in this batch, whereas the numeric fields
        ' carry digit masks.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,31,9008,'2',' ',1,2,9,0,'A',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fourteen wide from column 10, so it ends at column 23. Numeric fields in this part of
        ' the line use the mask '#0' and zero decimals.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,32,215,'Complemento do Cgc','#0',14,2,10,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Starts at 24, which is 10 + 14, and is 4 wide, so the next field begins at column 28.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,33,257,'Código Dirf','#0',4,2,24,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' One character wide at column 28, which puts the following 14-wide field at 29 (28 + 1).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,34,9013,'Espécie de Beneficiário','#0',1,2,28,0,'0',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Covers columns 29 to 42 (29 + 14 − 1), leaving column 43 for the 60-character name field
        ' that follows.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,35,13,'Número Cpf','#0',14,2,29,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The widest field in the line: 60 alphanumeric characters from column 43. The numeric run
        ' therefore begins at 103, because 43 + 60 = 103.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,36,2,'Nome funcionario',' ',60,2,43,0,'A',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' From here through nrSequencia 75, the line is a run of 15-wide numeric fields, each
        ' starting 15 columns after the one before: 103, 118, 133 and so on up to 673. They come
        ' in triples. Each triple holds one amount field (cdCampo 306, and 311 in the last triple)
        ' with nrDecimaisCampo 2. Two cdCampo 9003 'Campo Zerado' fields with zero decimals follow
        ' it.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,37,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,103,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Same width as the amount before it, so it starts at 103 + 15 = 118. This is the first of
        ' the two zero fields in the first triple.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,38,9003,'Campo Zerado','0',15,2,118,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second zero field of the first triple, at 133 = 118 + 15. A triple spans 45 columns, so
        ' the next amount field starts at 103 + 45 = 148.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,39,9003,'Campo Zerado','000000000000000',15,2,133,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second amount field. From one triple to the next, nrSequencia rises by 3 and nrColuna
        ' rises by 45 (37 to 40, and 103 to 148). The amount in triple n therefore has sequence 37
        ' + 3·(n−1) and starts at column 103 + 45·(n−1).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,40,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,148,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' cdCampo 9003 recurs many times within this one line, and cdCampo 306 recurs as well.
        ' Code that reads these rows back cannot tell them apart by cdCampo. nrSequencia and
        ' nrColuna are the values that differ between every pair of rows.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,41,9003,'Campo Zerado','000000000000000',15,2,163,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,42,9003,'Campo Zerado','000000000000000',15,2,178,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Third triple: sequence 37 + 3·2 = 43, column 103 + 45·2 = 193. Its two zero fields
        ' follow at 208 and 223.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,43,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,193,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,44,9003,'Campo Zerado','000000000000000',15,2,208,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Ends the third triple at columns 223 to 237, so the fourth amount field starts at 238.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,45,9003,'Campo Zerado','000000000000000',15,2,223,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fourth triple, where the rule gives 103 + 45·3 = 238 and sequence 37 + 9 = 46.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,46,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,238,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,47,9003,'Campo Zerado','000000000000000',15,2,253,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,48,9003,'Campo Zerado','000000000000000',15,2,268,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fifth triple: sequence 37 + 3·4 = 49, column 103 + 45·4 = 283. Inserting or removing a
        ' row anywhere in this run would shift every later nrSequencia and nrColuna that the rule
        ' predicts.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,49,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,283,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,50,9003,'Campo Zerado','000000000000000',15,2,298,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,51,9003,'Campo Zerado','000000000000000',15,2,313,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sixth triple, at column 328 = 103 + 45·5 and sequence 52.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,52,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,328,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,53,9003,'Campo Zerado','000000000000000',15,2,343,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,54,9003,'Campo Zerado','000000000000000',15,2,358,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Seventh triple: sequence 37 + 3·6 = 55, column 103 + 45·6 = 373.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,55,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,373,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,56,9003,'Campo Zerado','000000000000000',15,2,388,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,57,9003,'Campo Zerado','000000000000000',15,2,403,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eighth triple, at column 418 = 103 + 45·7 and sequence 58.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,58,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,418,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,59,9003,'Campo Zerado','000000000000000',15,2,433,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,60,9003,'Campo Zerado','000000000000000',15,2,448,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Ninth triple: sequence 37 + 3·8 = 61, column 103 + 45·8 = 463.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,61,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,463,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,62,9003,'Campo Zerado','000000000000000',15,2,478,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,63,9003,'Campo Zerado','000000000000000',15,2,493,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Tenth triple, at column 508 = 103 + 45·9 and sequence 64.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,64,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,508,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,65,9003,'Campo Zerado','000000000000000',15,2,523,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,66,9003,'Campo Zerado','000000000000000',15,2,538,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eleventh triple: column 553 = 103 + 45·10, sequence 67.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,67,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,553,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,68,9003,'Campo Zerado','000000000000000',15,2,568,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,69,9003,'Campo Zerado','000000000000000',15,2,583,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Twelfth triple, and the last one with cdCampo 306: column 103 + 45·11 = 598, sequence 37
        ' + 33 = 70.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,70,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,598,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,71,9003,'Campo Zerado','000000000000000',15,2,613,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,72,9003,'Campo Zerado','000000000000000',15,2,628,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The thirteenth and final triple uses cdCampo 311 instead of 306, and its label carries
        ' '13º'. Its position still follows the rule: 103 + 45·12 = 643, and sequence 37 + 3·12 =
        ' 73.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,73,311,'Cont.Prev.Privada - FAPI 13º','000000000000000',15,2,643,2,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,74,9003,'Campo Zerado','000000000000000',15,2,658,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Last numeric field of the run, covering columns 673 to 687. The 13 triples span 13 × 45
        ' = 585 columns, and 103 + 585 = 688 is where the filler begins.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,75,9003,'Campo Zerado','000000000000000',15,2,673,0,'N',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Forty-two alphanumeric characters with a blank mask, covering columns 688 to 729 and
        ' leaving exactly one column before the end of the line.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,76,9004,'Brancos',' ',42,2,688,0,'A',0,0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Closing one-character field at column 730, since 688 + 42 = 730; the line is therefore
        ' 730 characters long. It is the only row in this procedure with nrRepeticoes 1; every
        ' other row uses 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,77,9999,'9',' ',1,2,730,0,'A',1,0,0)"

        ' As with every earlier insert, a failure here is not acted on. When the procedure
        ' returns, glbSql1 and glbSql2 still hold this last statement, and any later code that
        ' reads those globals sees it.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

    End Sub

End Module
