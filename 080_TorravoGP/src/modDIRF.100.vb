Imports SULibrary
Imports SULibrary.modSUSQL

Partial Module modDIRF

    ''' <summary>
    ''' Issues 48 INSERTs in a fixed order, one per field of the record. It reads no existing rows
    ''' first, so a second call sends the same statements again, and whether that duplicates rows or
    ''' fails depends on the table's keys. glbFormatoDestinoDirf, glbDataBaseEmpresa,
    ''' glbDatabaseEmpresaODBC and glbPlataforma are read afresh for every statement, so they need
    ''' to hold the intended format and connection before the call starts.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2009_5()

        ' The sixteen bracketed names fix the order of the VALUES tuple in glbSql2: position 1 is
        ' cdFormatacao, 5 nrSequencia, 9 nrTamanhoCampo, 11 nrColuna, 12 nrDecimaisCampo and 16
        ' vlConteudo. If either string is reordered without the other, data shifts silently into
        ' the wrong columns. The trailing space after the closing parenthesis keeps the column
        ' list separate from the ' VALUES(' text that follows.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the first field of the record, 8 wide at column 1, so it fills columns 1–8 and
        ' the next field starts at 9. CStr(glbFormatoDestinoDirf) is spliced in without quotes, so
        ' it has to render as a numeric literal. The following constants 3, 2 and 1 are identical
        ' in all 48 rows and tie every field to one formatting type, record type and record
        ' sequence.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,30,9006,'Número Sequêncial','#0',8,1,1,0,'N',0,0,0)"
        ' The Boolean result of supCreateRecordset only drives an empty If, so a False return
        ' changes nothing and the next row is still built and sent. The argument list, including
        ' 128 and TipoRecordset.dbOpenSnapshot, is repeated unchanged for every insert in this
        ' procedure.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        ' glbSql1 is rebuilt with exactly the same text before every row. A change to the column
        ' list therefore has to be made in all 48 copies, or the VALUES tuples after the changed
        ' copy will no longer line up.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This 1-character alphanumeric field sits at column 9, directly after the 8-wide field (1
        ' + 8 = 9). Its mask is a single space, and dsCampo holds the literal '2' instead of a
        ' label. Like every other row, vlConteudo stays 0.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,31,9008,'2',' ',1,1,9,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This 14-digit numeric field starts at column 10 (9 + 1) and ends at 23, so the following
        ' 4-wide field begins at 24. The '#0' mask is shared with the other plain numeric fields
        ' in this record, while the amount fields further on use a mask of fifteen zeros.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,32,215,'Complemento do Cgc','#0',14,1,10,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This field occupies columns 24–27, and 24 + 4 = 28 gives the next start. cdCampo 257 is
        ' stored as data next to the descriptive dsCampo text; neither value affects the column
        ' arithmetic, which depends only on nrColuna and nrTamanhoCampo.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,33,257,'Código Dirf','#0',4,1,24,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This single-character field sits at column 28. It is one of the three width-1 slots in
        ' the record, the others being the 9008 row at column 9 and the 9999 row at column 730.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,34,9013,'Espécie de Beneficiário','#0',1,1,28,0,'0',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' Columns 29–42: this 14-wide numeric field starts right after the 1-wide one (28 + 1 =
        ' 29). Keeping every start equal to the previous start plus the previous width lets the
        ' whole layout be checked by simple addition down the list.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,35,13,'Número Cpf','#0',14,1,29,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the widest field in the record: 60 alphanumeric characters from column 43 to
        ' 102. Its start is 29 + 14 = 43, and its end places the first amount field at 43 + 60 =
        ' 103. The blank mask matches the other 'A' rows.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,36,2,'Nome funcionario',' ',60,1,43,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the first amount field: 15 characters, 2 decimals, and a mask of fifteen zeros
        ' whose length equals nrTamanhoCampo. From here through nrSequencia 76, every row follows
        ' nrColuna = 103 + 15 × (nrSequencia − 37). For example, nrSequencia 50 gives 103 + 195 =
        ' 298.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,37,305,'Cont.Previdência Oficial','000000000000000',15,1,103,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the second slot of the first 305/308/307 group, at 103 + 15 = 118. cdCampo 308
        ' recurs twelve times with identical mask, width and decimals, so only nrSequencia (here
        ' 38) and nrColuna distinguish one occurrence from another.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,38,308,'Dependentes','000000000000000',15,1,118,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This row closes the first of twelve three-field groups and covers columns 133–147. The
        ' groups span nrSequencia 37 to 72, and (72 − 37 + 1) / 3 = 12, with each group 45
        ' characters wide.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,39,307,'Pensão Alimentícia','000000000000000',15,1,133,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This row opens the second group at column 148, which is 103 + 45, one full group width
        ' after the first 305 row. Every group runs 305, 308, 307 in that order, so group n,
        ' counting from 1, starts at 103 + 45 × (n − 1).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,40,305,'Cont.Previdência Oficial','000000000000000',15,1,148,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the 308 slot of the second group: 148 + 15 = 163. Swapping the order of 305, 308
        ' and 307 inside any group would also require swapping their nrColuna values, because the
        ' column is tied to nrSequencia, not to cdCampo.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,41,308,'Dependentes','000000000000000',15,1,163,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' The third slot of group two spans 178–192. The next group therefore starts at 193, which
        ' matches 103 + 45 × 2.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,42,307,'Pensão Alimentícia','000000000000000',15,1,178,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' Group three begins with the 305 amount at column 193 and nrSequencia 43. The formula
        ' check is 103 + 15 × (43 − 37) = 193.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,43,305,'Cont.Previdência Oficial','000000000000000',15,1,193,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the 308 slot at 208 (193 + 15). Like every amount row, it declares 2 decimals
        ' inside its 15 characters, so the decimals occupy part of that width and do not extend
        ' it.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,44,308,'Dependentes','000000000000000',15,1,208,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This row closes group three at columns 223–237. The label, mask and type are identical
        ' to the other 307 rows, and only nrSequencia 45 and nrColuna 223 are unique to this row.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,45,307,'Pensão Alimentícia','000000000000000',15,1,223,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' Group four begins at 238 = 103 + 45 × 3. This value and nrSequencia 46 are the only
        ' things that differ from the earlier 305 rows.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,46,305,'Cont.Previdência Oficial','000000000000000',15,1,238,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the 308 slot of group four at 253. Check: 103 + 15 × (47 − 37) = 253.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,47,308,'Dependentes','000000000000000',15,1,253,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This 307 slot at 268 ends group four at column 282.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,48,307,'Pensão Alimentícia','000000000000000',15,1,268,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' Group five begins at column 283 with nrSequencia 49. Check: 103 + 45 × 4 = 283.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,49,305,'Cont.Previdência Oficial','000000000000000',15,1,283,2,'N',0,0,0)"
        ' As with every insert here, the outcome is not inspected, so a failure on this row leaves
        ' a gap at columns 283–297 while the remaining rows are still written.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the 308 slot at 298 = 283 + 15, in the middle of group five.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,50,308,'Dependentes','000000000000000',15,1,298,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This 307 slot spans 313–327 and closes group five, so the sixth 305 row starts at 328.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,51,307,'Pensão Alimentícia','000000000000000',15,1,313,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' Group six begins at 328 = 103 + 45 × 5 and nrSequencia 52. It is the midpoint of the
        ' twelve groups: six come before it in rows 37–51, counting it as the sixth.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,52,305,'Cont.Previdência Oficial','000000000000000',15,1,328,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the 308 slot of group six at 343. Check: 103 + 15 × (53 − 37) = 343.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,53,308,'Dependentes','000000000000000',15,1,343,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' The 307 slot at 358 ends group six at column 372.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,54,307,'Pensão Alimentícia','000000000000000',15,1,358,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' Group seven begins at 373 = 103 + 45 × 6, with nrSequencia 55.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,55,305,'Cont.Previdência Oficial','000000000000000',15,1,373,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the 308 slot at 388 (373 + 15), the second field of group seven.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,56,308,'Dependentes','000000000000000',15,1,388,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This 307 slot spans 403–417 and closes group seven.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,57,307,'Pensão Alimentícia','000000000000000',15,1,403,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' Group eight begins at 418 = 103 + 45 × 7 and nrSequencia 58. Check: 103 + 15 × 21 = 418.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,58,305,'Cont.Previdência Oficial','000000000000000',15,1,418,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the 308 slot at 433, second in group eight.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,59,308,'Dependentes','000000000000000',15,1,433,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' The 307 slot at 448 ends group eight at column 462, so group nine starts at 463.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,60,307,'Pensão Alimentícia','000000000000000',15,1,448,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' Group nine begins at 463 = 103 + 45 × 8 with nrSequencia 61.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,61,305,'Cont.Previdência Oficial','000000000000000',15,1,463,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the 308 slot at 478. Check: 103 + 15 × (62 − 37) = 478.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,62,308,'Dependentes','000000000000000',15,1,478,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This 307 slot spans 493–507 and closes group nine.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,63,307,'Pensão Alimentícia','000000000000000',15,1,493,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' Group ten begins at 508 = 103 + 45 × 9, nrSequencia 64.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,64,305,'Cont.Previdência Oficial','000000000000000',15,1,508,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the 308 slot of group ten at 523 (508 + 15).
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,65,308,'Dependentes','000000000000000',15,1,523,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' The 307 slot at 538 ends group ten at column 552.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,66,307,'Pensão Alimentícia','000000000000000',15,1,538,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' Group eleven begins at 553 = 103 + 45 × 10 and nrSequencia 67.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,67,305,'Cont.Previdência Oficial','000000000000000',15,1,553,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the 308 slot at 568. Check: 103 + 15 × (68 − 37) = 568.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,68,308,'Dependentes','000000000000000',15,1,568,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This 307 slot spans 583–597 and closes group eleven.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,69,307,'Pensão Alimentícia','000000000000000',15,1,583,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' The twelfth and last group begins at 598 = 103 + 45 × 11, nrSequencia 70.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,70,305,'Cont.Previdência Oficial','000000000000000',15,1,598,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the 308 slot of the last group at 613.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,71,308,'Dependentes','000000000000000',15,1,613,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This 307 row at 628 closes the twelfth group at column 642. After it, the repeating
        ' 305/308/307 codes stop and three different codes follow.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,72,307,'Pensão Alimentícia','000000000000000',15,1,628,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is a thirteenth trio with distinct codes 310, 309 and 312 instead of 305, 308 and
        ' 307, but with the same 15-wide, 2-decimal shape. It starts at 643 = 103 + 45 × 12, so it
        ' still sits on the same grid as the groups before it.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,73,310,'Cont.Previdência Oficial 13°','000000000000000',15,1,643,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' cdCampo 309 at 658, the middle slot of the final trio. Its code is lower than the 310
        ' before it, so the field order follows nrSequencia and not cdCampo.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,74,309,'Dependentes 13°','000000000000000',15,1,658,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the last amount field, at 673 and spanning 673–687. Check: 103 + 15 × (75 − 37)
        ' = 673.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,75,312,'Pensão Alimentícia 13°','000000000000000',15,1,673,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is a 42-character alphanumeric run with a blank mask, from column 688 (673 + 15) to
        ' 729. Its width is exactly what remains before the final 1-character slot at 730.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,76,9004,'Brancos',' ',42,1,688,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" & _
                  "([cdFormatacao]," & _
                  "[cdTipoFormatacao]," & _
                  "[cdTipoRegistro]," & _
                  "[nrSequenciaTipoRegistro]," & _
                  "[nrSequencia]," & _
                  "[cdCampo]," & _
                  "[dsCampo]," & _
                  "[dsMascaraCampo]," & _
                  "[nrTamanhoCampo]," & _
                  "[nrLinha]," & _
                  "[nrColuna]," & _
                  "[nrDecimaisCampo]," & _
                  "[tpCampo]," & _
                  "[nrRepeticoes]," & _
                  "[nrCampoAcumulador]," & _
                  "[vlConteudo]) "
        ' This is the closing 1-character field at column 730 (688 + 42), so the record ends at
        ' column 730. It is the only row with nrRepeticoes set to 1, and dsCampo holds the literal
        ' '9'.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,1,77,9999,'9',' ',1,1,730,0,'A',1,0,0)"
        ' This is the last statement executed. When the procedure returns, glbSql1 and glbSql2
        ' still hold this row's text, so any code that reads them without reassigning them will
        ' see this insert.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

    End Sub


End Module
