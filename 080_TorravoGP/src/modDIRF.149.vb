' Writes the 29 field definitions of one fixed-width record layout into FormatacaoArquivoDirf. All
' rows use the format code held in glbFormatoDestinoDirf, formatting type 3 and record type 1.
' Each step rebuilds the column list in glbSql1, puts one VALUES tuple in glbSql2 and passes the
' joined text to supCreateRecordset against the company database. Rows go in nrSequencia order 1
' to 29, and each nrColuna equals the previous row's nrColuna plus its nrTamanhoCampo, so the
' fields cover columns 1 to 730 with no gap or overlap. glbFormatoDestinoDirf must be set before
' the call, and both SQL globals are left holding the last insert.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no arguments and returns nothing; every value comes from literals here except the
    ''' format code, which is read from shared state. Nothing checks whether rows for this format
    ''' code already exist, so a second call sends the same 29 inserts again and the table's own
    ''' keys decide what happens to them. Line, decimals, record-type sequence, accumulator field
    ''' and content are 0 in every tuple below.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2012_3()

        ' The sixteen bracketed names fix the meaning of each position in every tuple below:
        ' format code, formatting type, record type, record-type sequence, field sequence, field
        ' code, label, mask, width, line, start column, decimals, type letter, repetitions,
        ' accumulator field and content. Reordering, adding or removing a name here needs the same
        ' change in all 29 VALUES strings, or values land in the wrong columns.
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
                  "[vlConteudo]) "
        ' Sequence 1 is field code 9006, numeric ('N') with mask '#0' and width 8 from column 1,
        ' so it fills columns 1 to 8. glbFormatoDestinoDirf is joined in without quotes, so its
        ' text goes into the statement as a bare numeric literal rather than a quoted string.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,1,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        ' supCreateRecordset receives the joined SQL, the number 128, both company database
        ' handles, TipoRecordset.Permanente and the platform. Its Boolean result is negated but
        ' the Then branch is empty, so a failed insert is not reported here and the remaining
        ' inserts still run. Every insert below repeats this call unchanged.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 2 is field code 9008, alphanumeric, width 1 at column 9 (1 + 8 from the first
        ' field). Its dsCampo holds the text '1' instead of a label. Its mask is a single space,
        ' which is the mask on every 'A' row in this layout.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,2,9008,'1',' ',1,0,9,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 3 is field code 215, numeric with mask '#0', width 14 from column 10, so it
        ' ends at column 23 and 10 + 14 = 24 gives the next start.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,3,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 4 is field code 9011 with a blank mask and width 4, covering columns 24 to 27.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,4,9011,'Nome do Arquivo',' ',4,0,24,0,'0',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 5 is field code 9010, numeric with mask '#0', width 4 at columns 28 to 31.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,5,9010,'Ano de Retenção','#0',4,0,28,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 6 uses field code 9004, the code shared by every 'Brancos' filler row; this one
        ' is 1 wide at column 32. Fillers of widths 1, 1, 1, 11, 8, 29, 14, 241, 165 and 12 all
        ' reuse 9004, so within this format and record type a row is told apart by nrSequencia,
        ' not by field code.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,6,9004,'Brancos',' ',1,0,32,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 7 is field code 9999, width 1 at column 33. Rows with code 9999 carry literal
        ' text in dsCampo instead of a label ('1' here, then '0', '2009', '0' and '9'). This row
        ' and sequences 10, 11 and 29 set nrRepeticoes to 1, and they are the only rows in the
        ' layout that do.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,7,9999,'1',' ',1,0,33,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 8 is field code 304, numeric, width 1 at column 34. Its mask is '#', the only
        ' numeric mask in this layout without the trailing 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,8,304,'Tipo Declarante','#',1,0,34,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 9 is a one-character filler at column 35, directly after the one-character
        ' field at 34.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,9,9004,'Brancos',' ',1,0,35,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 10 is the literal '0' under code 9999, width 1 at column 36, with nrRepeticoes
        ' 1.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,10,9999,'0',' ',1,0,36,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 11 is the literal '2009' under code 9999; its width of 4 matches the four
        ' characters and covers columns 37 to 40. Changing this width means shifting every later
        ' nrColuna by the same amount, or the fields from column 41 on will overlap or leave a
        ' gap.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,11,9999,'2009',' ',4,0,37,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 12 is the literal '0' under code 9999, width 1 at column 41, with nrRepeticoes
        ' 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,12,9999,'0',' ',1,0,41,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 13 is a one-character filler at column 42, bringing the running end of the
        ' record to 42.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,13,9004,'Brancos',' ',1,0,42,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 14 is field code 207, alphanumeric, width 60 from column 43, so it ends at 102
        ' and the next field starts at 43 + 60 = 103.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,14,207,'Nome Empresa',' ',60,0,43,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequences 15 to 19 are five fillers in a row. The starts chain as 103 + 11 = 114, 114 +
        ' 8 = 122, 122 + 29 = 151, 151 + 14 = 165 and 165 + 241 = 406. Their widths add to 303,
        ' which takes the record from column 103 to 406. Each keeps its own sequence number, so
        ' resizing one means moving the start column of every later row.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,15,9004,'Brancos',' ',11,0,103,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 16 is an eight-character filler at columns 114 to 121.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,16,9004,'Brancos',' ',8,0,114,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 17 is a 29-character filler at columns 122 to 150.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,17,9004,'Brancos',' ',29,0,122,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 18 is a 14-character filler at columns 151 to 164.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,18,9004,'Brancos',' ',14,0,151,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 19 is the widest field in the layout at 241 characters, covering columns 165 to
        ' 405 so that the next field starts at 406.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,19,9004,'Brancos',' ',241,0,165,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 20 starts a run of seven fields whose labels end in 'Responsável', with
        ' consecutive field codes 231 to 237 in sequences 20 to 26. This first one is numeric with
        ' mask '#0', width 11 at columns 406 to 416.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,20,231,'CPF Responsável','#0',11,0,406,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 21 is field code 232, alphanumeric, width 60 at columns 417 to 476.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,21,232,'Nome Responsável',' ',60,0,417,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 22 is field code 233, typed 'N' but with a blank mask instead of '#0'; codes
        ' 233 to 236 all share that combination. It is 4 wide at columns 477 to 480.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,22,233,'DDD Responsável',' ',4,0,477,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 23 is field code 234, numeric with a blank mask, width 8 at columns 481 to 488.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,23,234,'Fone Responsável',' ',8,0,481,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 24 is field code 235, numeric with a blank mask, width 6 at columns 489 to 494.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,24,235,'Ramal Responsável',' ',6,0,489,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 25 is field code 236, numeric with a blank mask, width 8 at columns 495 to 502.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,25,236,'Fax Responsável',' ',8,0,495,0,'N',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 26 is field code 237, alphanumeric, width 50 at columns 503 to 552, and it is
        ' the last of the 'Responsável' run.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,26,237,'Email Responsável',' ',50,0,503,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 27 is a 165-character filler at columns 553 to 717 (553 + 165 = 718).
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,27,9004,'Brancos',' ',165,0,553,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 28 is a 12-character filler at columns 718 to 729.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,28,9004,'Brancos',' ',12,0,718,0,'A',0,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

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
                  "[vlConteudo]) "
        ' Sequence 29 ends the record with the literal '9' under code 9999, width 1 at column 730,
        ' so the record is 729 + 1 = 730 characters long. A field added after it would need
        ' nrSequencia 30 and start column 731 to keep the chain unbroken.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,29,9999,'9',' ',1,0,730,0,'A',1,0,0)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Permanente, glbPlataforma) Then
        End If

    End Sub

End Module
