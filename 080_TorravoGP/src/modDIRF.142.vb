Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Runs the inserts one after another, with no early exit and no check for rows that already
    ''' exist. Calling it twice for the same glbFormatoDestinoDirf submits every row again, and
    ''' whether duplicates are kept depends on the table's keys. All rows share cdTipoFormatacao 3,
    ''' cdTipoRegistro 2, nrSequenciaTipoRegistro 2 and nrLinha 2. Only nrSequencia, which runs 30
    ''' to 77 one step per row, and the field attributes vary.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2011_6()

        ' The bracketed list fixes the order of the sixteen values in glbSql2. A value added,
        ' dropped or swapped in any VALUES string shifts every later column, so the list and each
        ' tuple must change together. The list is rebuilt identically before each insert because
        ' glbSql1 is shared module state that the previous statement left behind.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' glbFormatoDestinoDirf is concatenated without quotes as the first value, so its text
        ' must already be a valid numeric SQL literal; every other value is written inline. This
        ' first field sits at nrColuna 1 with width 8, so it covers columns 1 to 8 and pushes the
        ' next field to column 9. Its mask is '#0' and its type is 'N'.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,30,9006,'Número Sequêncial','#0',8,2,1,0,'N',0,0,0)"
        ' supCreateRecordset runs the concatenated text against glbDataBaseEmpresa and
        ' glbDatabaseEmpresaODBC with TipoRecordset.SomenteExecucao and modSUSQL.glbPlataforma.
        ' The empty If body means a False result raises no message and does not stop the routine,
        ' so the next field is still inserted. The same call shape repeats after every row below.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' A one-character alphanumeric field at column 9, which is 1 + 8, right after the
        ' eight-wide first field. It has cdCampo 9008, the label '2' and a blank mask. Labels are
        ' inlined between single quotes, so a label that contained an apostrophe would need it
        ' doubled to keep the statement valid.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,31,9008,'2',' ',1,2,9,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' A 14-wide numeric field labelled 'Complemento do Cgc' (cdCampo 215) with mask '#0'. It
        ' starts at column 10 (9 + 1) and ends at column 23, so the following field must begin at
        ' 24.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,32,215,'Complemento do Cgc','#0',14,2,10,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' A 4-wide numeric field labelled 'Código Dirf' (cdCampo 257). It takes columns 24 to 27,
        ' since 10 + 14 = 24, and leaves column 28 as the next free position.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,33,257,'Código Dirf','#0',4,2,24,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' A one-character field at column 28 (24 + 4) labelled 'Espécie de Beneficiário' (cdCampo
        ' 9013). Its tpCampo is the literal '0', while every other row in this routine uses 'N' or
        ' 'A'.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,34,9013,'Espécie de Beneficiário','#0',1,2,28,0,'0',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' 'Número Cpf' (cdCampo 13) is 14 wide, from column 29 (28 + 1) to column 42, with numeric
        ' type and mask '#0'.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,35,13,'Número Cpf','#0',14,2,29,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' The widest field: 60 alphanumeric characters for 'Nome funcionario' (cdCampo 2) with a
        ' blank mask. It covers columns 43 to 102, where 43 = 29 + 14. Ending at 102 is what
        ' places the first 15-wide slot at column 103.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,36,2,'Nome funcionario',' ',60,2,43,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Opens a block of thirty-nine 15-wide numeric slots, sequences 37 to 75, covering columns
        ' 103 to 687. Inside the block every row keeps nrColuna = 103 + 15 × (nrSequencia − 37).
        ' The slots come in thirteen groups of three: one value slot with 2 decimals, then two
        ' 'Campo Zerado' slots with 0 decimals. Group k therefore starts at 103 + 45 × (k − 1).
        ' This first value slot uses cdCampo 306 at columns 103 to 117.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,37,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,103,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' First 'Campo Zerado' slot (cdCampo 9003), columns 118 to 132, where 118 = 103 + 15. Its
        ' mask is the single character '0', while the later zero slots use fifteen zeros;
        ' nrTamanhoCampo is 15 in both cases.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,38,9003,'Campo Zerado','0',15,2,118,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Second zero slot of group 1, at 133 = 103 + 15 × (39 − 37), ending at 147. cdCampo 9003
        ' and its label recur unchanged in every zero slot, so these rows differ only in
        ' nrSequencia and nrColuna.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,39,9003,'Campo Zerado','000000000000000',15,2,133,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Group 2 begins at 148 = 103 + 45. It uses cdCampo 306 again with nrDecimaisCampo 2 and
        ' covers columns 148 to 162. Because the same field code appears in several slots, these
        ' rows can only be told apart by nrSequencia or nrColuna, never by cdCampo alone.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,40,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,148,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot at 163 to 177. Moving or resizing any earlier field means shifting this
        ' nrColuna and every later one by the same amount, so that the record stays contiguous up
        ' to column 730.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,41,9003,'Campo Zerado','000000000000000',15,2,163,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Closes group 2 at columns 178 to 192. The next row starts at 193, which is 148 + 45, as
        ' the group rule requires.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,42,9003,'Campo Zerado','000000000000000',15,2,178,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Group 3 value slot: nrSequencia 43 = 37 + 3 × 2, cdCampo 306 with 2 decimals, columns
        ' 193 to 207, mask of fifteen zeros.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,43,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,193,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 208 to 222 (193 + 15). Numeric type 'N' with 0 decimals.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,44,9003,'Campo Zerado','000000000000000',15,2,208,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot ending group 3, columns 223 to 237. Check: 103 + 45 × 3 − 1 = 237.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,45,9003,'Campo Zerado','000000000000000',15,2,223,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Group 4 value slot. Here nrSequencia 46 = 37 + 3 × 3, and nrColuna 238 = 103 + 15 × (46
        ' − 37), which confirms the block formula when editing. It runs to column 252.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,46,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,238,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot at 253 = 103 + 15 × 10, running to 267.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,47,9003,'Campo Zerado','000000000000000',15,2,253,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot at 268 to 282, the last of group 4. Like every row in this routine, it keeps
        ' nrCampoAcumulador and vlConteudo at 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,48,9003,'Campo Zerado','000000000000000',15,2,268,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Group 5 value slot, columns 283 to 297. Apart from code and label, the 2 in
        ' nrDecimaisCampo is what separates the cdCampo 306 slots from the 9003 slots; their
        ' width, type and (except sequence 38) mask are the same.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,49,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,283,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 298 to 312 (283 + 15).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,50,9003,'Campo Zerado','000000000000000',15,2,298,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 313 to 327, closing group 5. Check: 103 + 45 × 5 − 1 = 327.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,51,9003,'Campo Zerado','000000000000000',15,2,313,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Group 6 value slot: nrSequencia 52, cdCampo 306, columns 328 to 342, 2 decimals.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,52,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,328,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 343 to 357; 103 + 15 × (53 − 37) = 343.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,53,9003,'Campo Zerado','000000000000000',15,2,343,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 358 to 372, closing group 6 just before 373.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,54,9003,'Campo Zerado','000000000000000',15,2,358,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Group 7 value slot at 373 = 103 + 45 × 6, cdCampo 306, ending at 387.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,55,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,373,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 388 to 402.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,56,9003,'Campo Zerado','000000000000000',15,2,388,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 403 to 417, closing group 7. Check: 103 + 15 × (57 − 37) = 403.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,57,9003,'Campo Zerado','000000000000000',15,2,403,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Group 8 value slot at 418 = 103 + 45 × 7, covering 418 to 432 with 2 decimals.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,58,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,418,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 433 to 447.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,59,9003,'Campo Zerado','000000000000000',15,2,433,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 448 to 462, closing group 8.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,60,9003,'Campo Zerado','000000000000000',15,2,448,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Group 9 value slot: nrSequencia 61 = 37 + 3 × 8, nrColuna 463 = 103 + 45 × 8, ending at
        ' 477.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,61,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,463,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 478 to 492.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,62,9003,'Campo Zerado','000000000000000',15,2,478,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 493 to 507, closing group 9. Check: 103 + 15 × (63 − 37) = 493.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,63,9003,'Campo Zerado','000000000000000',15,2,493,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Group 10 value slot at 508 = 103 + 45 × 9, cdCampo 306, through column 522.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,64,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,508,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 523 to 537.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,65,9003,'Campo Zerado','000000000000000',15,2,523,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 538 to 552, closing group 10.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,66,9003,'Campo Zerado','000000000000000',15,2,538,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Group 11 value slot: nrSequencia 67, column 553 = 103 + 45 × 10, ending at 567.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,67,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,553,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 568 to 582.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,68,9003,'Campo Zerado','000000000000000',15,2,568,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 583 to 597, closing group 11. Check: 103 + 15 × (69 − 37) = 583.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,69,9003,'Campo Zerado','000000000000000',15,2,583,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Group 12 value slot at 598 = 103 + 45 × 11, running to 612. This is the last slot that
        ' uses cdCampo 306; twelve of the thirteen value slots carry it.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,70,306,'Cont.Prev.Privada - FAPI','000000000000000',15,2,598,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 613 to 627.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,71,9003,'Campo Zerado','000000000000000',15,2,613,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 628 to 642, closing group 12.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,72,9003,'Campo Zerado','000000000000000',15,2,628,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Group 13 value slot at 643 = 103 + 45 × 12, ending at 657. It is the only value slot
        ' with cdCampo 311 and the label 'Cont.Prev.Privada - FAPI 13º', but its width, mask and 2
        ' decimals match the 306 slots.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,73,311,'Cont.Prev.Privada - FAPI 13º','000000000000000',15,2,643,2,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Zero slot, columns 658 to 672.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,74,9003,'Campo Zerado','000000000000000',15,2,658,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Last 15-wide slot, nrSequencia 75, at 103 + 15 × 38 = 673 through 687. It ends the
        ' block, so the next field starts at 688.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,75,9003,'Campo Zerado','000000000000000',15,2,673,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' 'Brancos' (cdCampo 9004) is a 42-character alphanumeric field with a blank mask, from
        ' column 688 to column 729. Changing its width moves the final field's column and the
        ' overall record length.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,76,9004,'Brancos',' ',42,2,688,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf" &
                  "([cdFormatacao]" &
                  ",[cdTipoFormatacao]" &
                  ",[cdTipoRegistro]" &
                  ",[nrSequenciaTipoRegistro]" &
                  ",[nrSequencia]" &
                  ",[cdCampo]" &
                  ",[dsCampo]" &
                  ",[dsMascaraCampo]" &
                  ",[nrTamanhoCampo]" &
                  ",[nrLinha]" &
                  ",[nrColuna]" &
                  ",[nrDecimaisCampo]" &
                  ",[tpCampo]" &
                  ",[nrRepeticoes]" &
                  ",[nrCampoAcumulador]" &
                  ",[vlConteudo]) "
        ' Final field: one alphanumeric character with label '9' and cdCampo 9999 at column 730
        ' (688 + 42), so the line ends at position 730. It is the only row here with nrRepeticoes
        ' set to 1; every other row uses 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,2,2,77,9999,'9',' ',1,2,730,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, modSUSQL.glbPlataforma) Then

        End If

    End Sub

End Module
