Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Sends 48 inserts, nrSequencia 30 through 77, one after another with no branch, loop,
    ''' existence check or return value. A second call sends the same rows again, and what happens
    ''' then depends only on the table's own keys. The only state this sub changes is glbSql1 and
    ''' glbSql2, which are left holding the last statement.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2010_5()

        'Numero Sequencial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "30," &
            "9006," &
            "'Número Sequêncial'," &
            "'#0'," &
            "8," &
            "1," &
            "1," &
            "0," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' glbSql1 ends with a space and glbSql2 starts with one, so the joined text has a harmless
        ' double space before VALUES. The two globals must be joined in this call, before the next
        ' block overwrites them. The arguments after the SQL are the same in every call in this
        ' sub, so changing any of them means repeating the change 48 times.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Indicador de Totalização
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Column 9 = 1 + 8, right after the 8-wide field at column 1. This field is one
        ' alphanumeric character with a blank mask, and its dsCampo holds the literal '2' instead
        ' of a label.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "31," &
            "9008," &
            "'2'," &
            "' '," &
            "1," &
            "1," &
            "9," &
            "0," &
            "'A'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Occupies column 9 alone; without this insert, nothing fills the position between the
        ' 8-wide field and the field that starts at column 10.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Complemento do Cgc
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Column 10 = 9 + 1. With size 14 the field spans columns 10 to 23. As with the other '#0'
        ' rows, the mask goes with type 'N' and zero decimals.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "32," &
            "215," &
            "'Complemento do Cgc'," &
            "'#0'," &
            "14," &
            "1," &
            "10," &
            "0," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Código Dirf
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Column 24 = 10 + 14. A 4-wide numeric field, it spans columns 24 to 27 and leaves column
        ' 28 as the next start.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "33," &
            "257," &
            "'Código Dirf'," &
            "'#0'," &
            "4," &
            "1," &
            "24," &
            "0," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 24 to 27; the next row starts at column 28 on the assumption that this
        ' one ends at 27.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Espécie de Beneficiário
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Column 28 = 24 + 4. A one-character field with mask '#0' and no decimals, so the next
        ' start is 28 + 1 = 29.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "34," &
            "9013," &
            "'Espécie de Beneficiário'," &
            "'#0'," &
            "1," &
            "1," &
            "28," &
            "0," &
            "'0'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Occupies column 28 only; the 14-wide field after it is placed at column 29 on that
        ' basis.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Número Cpf
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Column 29 = 28 + 1. Like the field at column 10, it is 14 wide with mask '#0', so it
        ' ends at column 42.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "35," &
            "13," &
            "'Número Cpf'," &
            "'#0'," &
            "14," &
            "1," &
            "29," &
            "0," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Nome funcionario
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Column 43 = 29 + 14. At 60 characters with a blank mask this is the widest alphanumeric
        ' field, ending at column 102. That places the first 15-wide numeric field at 103.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "36," &
            "2," &
            "'Nome funcionario'," &
            "' '," &
            "60," &
            "1," &
            "43," &
            "0," &
            "'A'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 43 to 102. Shortening or widening it moves the start of every one of the
        ' 39 fifteen-wide fields that follow.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Cont.Previdência Oficial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Starts a run of twelve consecutive triplets with cdCampo 305, 308 and 307 in that order.
        ' Each field is 15 wide with 2 decimals and a zero mask whose length matches
        ' nrTamanhoCampo. Triplet k, counted from 0, begins at nrSequencia 37 + 3k and column 103
        ' + 45k. From sequence 37 to 75, nrColuna = 15 × nrSequencia − 452; for 37 that gives 555
        ' − 452 = 103.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "37," &
            "305," &
            "'Cont.Previdência Oficial'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "103," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 103 to 117, the first slot of the first triplet.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Dependentes
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Column 118 = 103 + 15, the middle slot of the first triplet. cdCampo 308 appears once in
        ' each of the twelve triplets, and only nrSequencia and nrColuna tell those rows apart.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "38," &
            "308," &
            "'Dependentes'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "118," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 118 to 132; the third slot of the triplet is placed at 133 on that basis.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Pensão Alimentícia
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Column 133 = 103 + 30 and ends at 147. So the first triplet spans 45 columns and the
        ' next one starts at 148 = 103 + 45.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "39," &
            "307," &
            "'Pensão Alimentícia'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "133," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Closes the first triplet at column 147; removing it would leave columns 133 to 147
        ' unassigned.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Cont.Previdência Oficial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Second triplet, k = 1: nrSequencia 37 + 3 = 40 and column 103 + 45 = 148. The
        ' description and codes repeat those of sequence 37 exactly.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "40," &
            "305," &
            "'Cont.Previdência Oficial'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "148," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 148 to 162, the first slot of the second triplet.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Dependentes
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 41, column 15 × 41 − 452 = 163, the middle slot of the second triplet.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "41," &
            "308," &
            "'Dependentes'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "163," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Pensão Alimentícia
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 42, column 178 = 163 + 15, ending at 192 and closing the second triplet.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "42," &
            "307," &
            "'Pensão Alimentícia'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "178," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Closes the second triplet; the third starts at 192 + 1 = 193.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Cont.Previdência Oficial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Third triplet, k = 2: nrSequencia 43 and column 103 + 90 = 193.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "43," &
            "305," &
            "'Cont.Previdência Oficial'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "193," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 193 to 207.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Dependentes
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 44, column 208 = 193 + 15, the cdCampo 308 slot of the third triplet.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "44," &
            "308," &
            "'Dependentes'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "208," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 208 to 222.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Pensão Alimentícia
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 45, column 223, ending at 237; the third triplet runs from 193 to 237, which is
        ' 45 columns.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "45," &
            "307," &
            "'Pensão Alimentícia'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "223," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Without this insert, columns 223 to 237 would be left with no field in the layout.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Cont.Previdência Oficial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Fourth triplet, k = 3: nrSequencia 46 and column 103 + 135 = 238.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "46," &
            "305," &
            "'Cont.Previdência Oficial'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "238," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 238 to 252, the first slot of the fourth triplet.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Dependentes
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 47, column 15 × 47 − 452 = 253.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "47," &
            "308," &
            "'Dependentes'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "253," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 253 to 267.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Pensão Alimentícia
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 48, column 268, ending at 282 and closing the fourth triplet.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "48," &
            "307," &
            "'Pensão Alimentícia'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "268," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' The fifth triplet is placed at 283 on the assumption that this field ends at 282.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Cont.Previdência Oficial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Fifth triplet, k = 4: nrSequencia 49 and column 103 + 180 = 283.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "49," &
            "305," &
            "'Cont.Previdência Oficial'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "283," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 283 to 297.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Dependentes
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 50, column 298 = 283 + 15, with the same 2 decimals and 15-digit zero mask as
        ' every other field in the twelve triplets.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "50," &
            "308," &
            "'Dependentes'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "298," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 298 to 312.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Pensão Alimentícia
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 51, column 313, ending at 327 and closing the fifth triplet.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "51," &
            "307," &
            "'Pensão Alimentícia'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "313," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 313 to 327; the sixth triplet begins right after.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Cont.Previdência Oficial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sixth triplet, k = 5: nrSequencia 52 and column 103 + 225 = 328, the halfway point of
        ' the twelve triplets.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "52," &
            "305," &
            "'Cont.Previdência Oficial'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "328," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 328 to 342.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Dependentes
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 53, column 15 × 53 − 452 = 343.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "53," &
            "308," &
            "'Dependentes'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "343," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 343 to 357.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Pensão Alimentícia
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 54, column 358, ending at 372 and closing the sixth triplet.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "54," &
            "307," &
            "'Pensão Alimentícia'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "358," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Closes the sixth triplet; the seventh starts at 373.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Cont.Previdência Oficial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Seventh triplet, k = 6: nrSequencia 55 and column 103 + 270 = 373.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "55," &
            "305," &
            "'Cont.Previdência Oficial'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "373," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 373 to 387.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Dependentes
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 56, column 388 = 373 + 15.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "56," &
            "308," &
            "'Dependentes'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "388," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 388 to 402.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Pensão Alimentícia
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 57, column 403, ending at 417 and closing the seventh triplet.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "57," &
            "307," &
            "'Pensão Alimentícia'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "403," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 403 to 417; the eighth triplet is placed at 418.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Cont.Previdência Oficial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Eighth triplet, k = 7: nrSequencia 58 and column 103 + 315 = 418.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "58," &
            "305," &
            "'Cont.Previdência Oficial'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "418," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 418 to 432.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Dependentes
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 59, column 15 × 59 − 452 = 433.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "59," &
            "308," &
            "'Dependentes'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "433," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 433 to 447.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Pensão Alimentícia
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 60, column 448, ending at 462 and closing the eighth triplet.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "60," &
            "307," &
            "'Pensão Alimentícia'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "448," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Closes the eighth triplet; the ninth starts at 463.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Cont.Previdência Oficial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Ninth triplet, k = 8: nrSequencia 61 and column 103 + 360 = 463.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "61," &
            "305," &
            "'Cont.Previdência Oficial'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "463," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 463 to 477.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Dependentes
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 62, column 478 = 463 + 15.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "62," &
            "308," &
            "'Dependentes'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "478," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 478 to 492.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Pensão Alimentícia
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 63, column 493, ending at 507 and closing the ninth triplet.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "63," &
            "307," &
            "'Pensão Alimentícia'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "493," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 493 to 507; the tenth triplet is placed at 508.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Cont.Previdência Oficial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Tenth triplet, k = 9: nrSequencia 64 and column 103 + 405 = 508.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "64," &
            "305," &
            "'Cont.Previdência Oficial'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "508," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 508 to 522.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Dependentes
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 65, column 15 × 65 − 452 = 523.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "65," &
            "308," &
            "'Dependentes'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "523," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 523 to 537.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Pensão Alimentícia
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 66, column 538, ending at 552 and closing the tenth triplet.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "66," &
            "307," &
            "'Pensão Alimentícia'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "538," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Closes the tenth triplet; the eleventh starts at 553.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Cont.Previdência Oficial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Eleventh triplet, k = 10: nrSequencia 67 and column 103 + 450 = 553.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "67," &
            "305," &
            "'Cont.Previdência Oficial'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "553," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 553 to 567.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Dependentes
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 68, column 568 = 553 + 15.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "68," &
            "308," &
            "'Dependentes'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "568," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 568 to 582.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Pensão Alimentícia
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 69, column 583, ending at 597 and closing the eleventh triplet.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "69," &
            "307," &
            "'Pensão Alimentícia'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "583," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 583 to 597; the twelfth and last repeated triplet is placed at 598.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Cont.Previdência Oficial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Twelfth triplet, k = 11: nrSequencia 70 and column 103 + 495 = 598. This is the last row
        ' with cdCampo 305.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "70," &
            "305," &
            "'Cont.Previdência Oficial'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "598," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 598 to 612.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Dependentes
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 71, column 613, the last row with cdCampo 308.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "71," &
            "308," &
            "'Dependentes'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "613," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 613 to 627.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Pensão Alimentícia
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 72, column 628, ending at 642. This is the last row with cdCampo 307 and it
        ' ends the twelve repeated triplets, which span columns 103 to 642, or 12 × 45 = 540
        ' columns.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "72," &
            "307," &
            "'Pensão Alimentícia'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "628," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Closes the repeated triplets; the next row continues the same 15-column step at 643.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Cont.Previdência Oficial 13°
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' A thirteenth triplet keeps the same shape, with 15 wide fields, 2 decimals and the zero
        ' mask. It uses different field codes in the order 310, 309, 312. Sequence 73, column 15 ×
        ' 73 − 452 = 643.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "73," &
            "310," &
            "'Cont.Previdência Oficial 13°'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "643," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 643 to 657.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Dependentes 13°
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 74, column 658 = 643 + 15, cdCampo 309.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "74," &
            "309," &
            "'Dependentes 13°'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "658," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 658 to 672.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Pensão Alimentícia 13°
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Sequence 75, column 673, ending at 687. This is the last numeric 15-wide field, and the
        ' formula 15 × nrSequencia − 452 holds no further.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "75," &
            "312," &
            "'Pensão Alimentícia 13°'," &
            "'000000000000000'," &
            "15," &
            "1," &
            "673," &
            "2," &
            "'N'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 673 to 687; the alphanumeric filler that follows starts at 688.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Brancos
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        ' Column 688 = 673 + 15. This is a 42-character alphanumeric field with a blank mask,
        ' spanning columns 688 to 729 and leaving only column 730 for the last field.
        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "76," &
            "9004," &
            "'Brancos'," &
            "' '," &
            "42," &
            "1," &
            "688," &
            "0," &
            "'A'," &
            "0," &
            "0," &
            "0" &
            ")"
        ' Covers columns 688 to 729; changing its size 42 shifts the final field's column 730 by
        ' the same amount.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)


        'Número da Sistema
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" &
            "[cdFormatacao]," &
            "[cdTipoFormatacao]," &
            "[cdTipoRegistro]," &
            "[nrSequenciaTipoRegistro]," &
            "[nrSequencia]," &
            "[cdCampo]," &
            "[dsCampo]," &
            "[dsMascaraCampo]," &
            "[nrTamanhoCampo]," &
            "[nrLinha]," &
            "[nrColuna]," &
            "[nrDecimaisCampo]," &
            "[tpCampo]," &
            "[nrRepeticoes]," &
            "[nrCampoAcumulador]," &
            "[vlConteudo])" & " "

        glbSql2 = " VALUES(" &
            glbFormatoDestinoDirf & "," &
            "3," &
            "2," &
            "1," &
            "77," &
            "9999," &
            "'9'," &
            "' '," &
            "1," &
            "1," &
            "730," &
            "0," &
            "'A'," &
            "1," &
            "0," &
            "0" &
            ")"
        ' Last insert of the sub. After it, glbSql1 and glbSql2 still hold this statement, and
        ' other code that reads them gets these values until they are assigned again.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma)

    End Sub

End Module
