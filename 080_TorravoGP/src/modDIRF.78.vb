' Seeds the FormatacaoArquivoDirf table with a fixed-width layout of 37 field rows, all tagged
' with the format code held in glbFormatoDestinoDirf and with cdTipoFormatacao 3. The rows
' describe two record types: type 1 fills sequences 1 to 29 and covers columns 1 to 730, while
' type 2 fills sequences 30 to 37 and covers columns 1 to 117. The one routine reuses the shared
' globals glbSql1 and glbSql2 to build each INSERT and sends it through supCreateRecordset on the
' company database. The routine reads glbFormatoDestinoDirf, glbDataBaseEmpresa,
' glbDatabaseEmpresaODBC and glbPlataforma, so these must be set before it runs.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports SULibrary.modSUSQL
Imports SULibrary.modSUInterface
Imports VBLibrary.modVBTeclado
Imports VBLibrary.modVBConcatenar
Imports VBLibrary.modVBAcesso
Imports VBLibrary.modSUFuncoes


Partial Module modDIRF


#Region "Funções para geração da DIRF de 2004"

    ''' <summary>
    ''' Issues 37 separate INSERT statements, one per field, strictly in nrSequencia order. For each
    ''' field it builds the column list into glbSql1 and the VALUES clause into glbSql2, then hands
    ''' their concatenation to supCreateRecordset. Nothing here deletes or checks for existing rows,
    ''' so running it twice sends the same inserts a second time. Across every row, nrLinha,
    ''' nrSequenciaTipoRegistro, nrCampoAcumulador and vlConteudo are 0, and only the final field
    ''' has nonzero decimals. Each row's nrColuna equals the previous row's nrColuna plus
    ''' nrTamanhoCampo, so fields sit end to end.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2004_3()

        ' The order of these sixteen bracketed columns fixes the positional order of the values in
        ' glbSql2. Any column added, removed or reordered here must be changed the same way in
        ' every VALUES block in this routine.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                     "[cdFormatacao]," & _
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

        ' Type 1, sequence 1: field 9006 sits at column 1 with width 8, numeric ('N') with mask
        ' '#0', so it spans columns 1 to 8. glbFormatoDestinoDirf is the only value not written as
        ' a literal, and CStr turns it into text inside the statement. The type 2 record opens
        ' with an identical slot.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "1" & "," & _
                  "9006" & "," & _
                  "'Número Sequêncial'" & "," & _
                  "'#0'" & "," & _
                  "8" & "," & _
                  "0" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "'N'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"


        ' The If has an empty body, so the Boolean from supCreateRecordset is dropped. A failed
        ' insert does not stop the routine, and the remaining fields are still sent. The arguments
        ' 128 and CType(4, SULibrary.TipoRecordset), together with the connection globals, are the
        ' same for every insert in this routine.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If


        ' glbSql1 is rebuilt with the same text before each insert, so each block is
        ' self-contained and can be moved or removed without affecting its neighbours.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                     "[cdFormatacao]," & _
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

        ' Sequence 2: field 9008, width 1, at column 9 (1 + 8). Here dsCampo holds the literal '1'
        ' rather than a descriptive label, and the type 2 record puts '2' in the same slot and
        ' column. Both rows are alphanumeric ('A') with a blank mask.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "2" & "," & _
                  "9008" & "," & _
                  "'1'" & "," & _
                  "' '" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "9" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        ' The result is ignored here as well, as in every insert block.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                     "[cdFormatacao]," & _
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

        ' Sequence 3: field 215, numeric with mask '#0', width 14, at column 10 (9 + 1), so it
        ' occupies columns 10 to 23. The type 2 record repeats this field at the same position, so
        ' both records agree in their first 23 columns.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "3" & "," & _
                  "215" & "," & _
                  "'Complemento do Cgc'" & "," & _
                  "'#0'" & "," & _
                  "14" & "," & _
                  "0" & "," & _
                  "10" & "," & _
                  "0" & "," & _
                  "'N'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        ' The result is not checked, so a failure here leaves a gap at sequence 3 while sequence 4
        ' is still inserted.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                     "[cdFormatacao]," & _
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

        ' Sequence 4: field 9011, width 4, at column 24 (10 + 14), covering columns 24 to 27. Its
        ' tpCampo is the character '0', unlike the 'N' and 'A' used by most rows; field 9013 in
        ' the type 2 record carries the same value.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "4" & "," & _
                  "9011" & "," & _
                  "'Nome do Arquivo'" & "," & _
                  "' '" & "," & _
                  "4" & "," & _
                  "0" & "," & _
                  "24" & "," & _
                  "0" & "," & _
                  "'0'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                     "[cdFormatacao]," & _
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

        ' Sequence 5: field 9010, numeric with mask '#0', width 4, at column 28 (24 + 4), covering
        ' columns 28 to 31.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "5" & "," & _
                  "9010" & "," & _
                  "'Ano de Retenção'" & "," & _
                  "'#0'" & "," & _
                  "4" & "," & _
                  "0" & "," & _
                  "28" & "," & _
                  "0" & "," & _
                  "'N'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                     "[cdFormatacao]," & _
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

        ' Sequence 6: field 9004, labelled 'Brancos', width 1, at column 32 (28 + 4). Code 9004
        ' appears nine times in the type 1 record with widths 1, 1, 1, 11, 8, 29, 241, 165 and 12.
        ' Each occurrence is told apart only by its nrSequencia and nrColuna.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "6" & "," & _
                  "9004" & "," & _
                  "'Brancos'" & "," & _
                  "' '" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "32" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                     "[cdFormatacao]," & _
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

        ' Sequence 7: code 9999 with the literal '1' in dsCampo, width 1, at column 33 (32 + 1).
        ' nrRepeticoes is 1 here, where most rows use 0.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "7" & "," & _
                  "9999" & "," & _
                  "'1'" & "," & _
                  "' '" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "33" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "0" & ")"

        ' The column arithmetic depends on every earlier row, so any width change above must be
        ' carried into each later nrColuna by hand.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                     "[cdFormatacao]," & _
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

        ' Sequence 8: field 304, numeric with mask '#0', width 1, at column 34 (33 + 1).
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "8" & "," & _
                  "304" & "," & _
                  "'Tipo Declarante'" & "," & _
                  "'#0'" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "34" & "," & _
                  "0" & "," & _
                  "'N'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                     "[cdFormatacao]," & _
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

        ' Sequence 9: another one-character 'Brancos' filler (9004) at column 35 (34 + 1),
        ' alphanumeric with a blank mask.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "9" & "," & _
                  "9004" & "," & _
                  "'Brancos'" & "," & _
                  "' '" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "35" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                     "[cdFormatacao]," & _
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

        ' Sequence 10: code 9999 with the literal '0' in dsCampo, width 1, at column 36 (35 + 1).
        ' As with sequence 7, nrRepeticoes is 1.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "10" & "," & _
                  "9999" & "," & _
                  "'0'" & "," & _
                  "' '" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "36" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                    "[cdFormatacao]," & _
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

        ' Sequence 11: code 9999 with the four-character literal '2004', width 4, at column 37 (36
        ' + 1), so it spans columns 37 to 40. The literal's length matches nrTamanhoCampo exactly,
        ' so changing the text to a different length also means changing the width and every later
        ' column.
        glbSql2 = " VALUES(" & _
                   CStr(glbFormatoDestinoDirf) & "," & _
                   "3" & "," & _
                   "1" & "," & _
                   "0" & "," & _
                   "11" & "," & _
                   "9999" & "," & _
                   "'2004'" & "," & _
                   "' '" & "," & _
                   "4" & "," & _
                   "0" & "," & _
                   "37" & "," & _
                   "0" & "," & _
                   "'A'" & "," & _
                   "1" & "," & _
                   "0" & "," & _
                   "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                  "[cdFormatacao]," & _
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

        ' Sequence 12: code 9999 with the literal '0', width 1, at column 41 (37 + 4), which
        ' closes the gap left by the four-character literal before it.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "12" & "," & _
                  "9999" & "," & _
                  "'0'" & "," & _
                  "' '" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "41" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                 "[cdFormatacao]," & _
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


        ' Sequence 13: a one-character 'Brancos' filler at column 42 (41 + 1), directly ahead of
        ' the 60-character name field.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "13" & "," & _
                  "9004" & "," & _
                  "'Brancos'" & "," & _
                  "' '" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "42" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                   "[cdFormatacao]," & _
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

        ' Sequence 14: field 207, alphanumeric, width 60, at column 43, spanning columns 43 to
        ' 102. The type 2 record puts field 2 in exactly the same range, so both records agree
        ' from column 43 to 102.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "14" & "," & _
                  "207" & "," & _
                  "'Nome Empresa'" & "," & _
                  "' '" & "," & _
                  "60" & "," & _
                  "0" & "," & _
                  "43" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        ' As in the earlier blocks, failures are not reported to the caller.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                  "[cdFormatacao]," & _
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

        ' Sequence 15: filler of width 11 at column 103 (43 + 60), covering columns 103 to 113.
        glbSql2 = " VALUES(" & _
                   CStr(glbFormatoDestinoDirf) & "," & _
                   "3" & "," & _
                   "1" & "," & _
                   "0" & "," & _
                   "15" & "," & _
                   "9004" & "," & _
                   "'Brancos'" & "," & _
                   "' '" & "," & _
                   "11" & "," & _
                   "0" & "," & _
                   "103" & "," & _
                   "0" & "," & _
                   "'A'" & "," & _
                   "0" & "," & _
                   "0" & "," & _
                   "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                   "[cdFormatacao]," & _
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

        ' Sequence 16: filler of width 8 at column 114 (103 + 11), covering columns 114 to 121.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "16" & "," & _
                  "9004" & "," & _
                  "'Brancos'" & "," & _
                  "' '" & "," & _
                  "8" & "," & _
                  "0" & "," & _
                  "114" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                    "[cdFormatacao]," & _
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


        ' Sequence 17: filler of width 29 at column 122 (114 + 8), covering columns 122 to 150.
        glbSql2 = " VALUES(" & _
                    CStr(glbFormatoDestinoDirf) & "," & _
                    "3" & "," & _
                    "1" & "," & _
                    "0" & "," & _
                    "17" & "," & _
                    "9004" & "," & _
                    "'Brancos'" & "," & _
                    "' '" & "," & _
                    "29" & "," & _
                    "0" & "," & _
                    "122" & "," & _
                    "0" & "," & _
                    "'A'" & "," & _
                    "0" & "," & _
                    "0" & "," & _
                    "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                    "[cdFormatacao]," & _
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

        ' Sequence 18: field 214, numeric with mask '#0', width 14, at column 151 (122 + 29),
        ' covering columns 151 to 164.
        glbSql2 = " VALUES(" & _
                    CStr(glbFormatoDestinoDirf) & "," & _
                    "3" & "," & _
                    "1" & "," & _
                    "0" & "," & _
                    "18" & "," & _
                    "214" & "," & _
                    "'Número do Cgc da Empresa'" & "," & _
                    "'#0'" & "," & _
                    "14" & "," & _
                    "0" & "," & _
                    "151" & "," & _
                    "0" & "," & _
                    "'N'" & "," & _
                    "0" & "," & _
                    "0" & "," & _
                    "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                   "[cdFormatacao]," & _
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

        ' Sequence 19: the widest filler, 241 characters, at column 165 (151 + 14), covering
        ' columns 165 to 405.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "19" & "," & _
                  "9004" & "," & _
                  "'Brancos'" & "," & _
                  "' '" & "," & _
                  "241" & "," & _
                  "0" & "," & _
                  "165" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                   "[cdFormatacao]," & _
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

        ' Sequence 20: field 231, numeric with mask '#0', width 11, at column 406 (165 + 241),
        ' covering columns 406 to 416.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "20" & "," & _
                  "231" & "," & _
                  "'CPF Responsável'" & "," & _
                  "'#0'" & "," & _
                  "11" & "," & _
                  "0" & "," & _
                  "406" & "," & _
                  "0" & "," & _
                  "'N'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                   "[cdFormatacao]," & _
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

        ' Sequence 21: field 232, alphanumeric, width 60, at column 417 (406 + 11), covering
        ' columns 417 to 476.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "21" & "," & _
                  "232" & "," & _
                  "'Nome Responsável'" & "," & _
                  "' '" & "," & _
                  "60" & "," & _
                  "0" & "," & _
                  "417" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                   "[cdFormatacao]," & _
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

        ' Sequence 22: field 233, width 4, at column 477 (417 + 60). It is typed 'N' but has a
        ' blank mask rather than '#0'. The next three fields (234, 235, 236) share that pairing.
        glbSql2 = " VALUES(" & _
                   CStr(glbFormatoDestinoDirf) & "," & _
                   "3" & "," & _
                   "1" & "," & _
                   "0" & "," & _
                   "22" & "," & _
                   "233" & "," & _
                   "'DDD Responsável'" & "," & _
                   "' '" & "," & _
                   "4" & "," & _
                   "0" & "," & _
                   "477" & "," & _
                   "0" & "," & _
                   "'N'" & "," & _
                   "0" & "," & _
                   "0" & "," & _
                   "0" & ")"

        ' Inserts from this point on run whether or not the four contact fields before them were
        ' stored.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                   "[cdFormatacao]," & _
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

        ' Sequence 23: field 234, typed 'N' with a blank mask, width 8, at column 481 (477 + 4),
        ' covering columns 481 to 488.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "23" & "," & _
                  "234" & "," & _
                  "'Fone Responsável'" & "," & _
                  "' '" & "," & _
                  "8" & "," & _
                  "0" & "," & _
                  "481" & "," & _
                  "0" & "," & _
                  "'N'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                   "[cdFormatacao]," & _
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

        ' Sequence 24: field 235, width 6, at column 489 (481 + 8), covering columns 489 to 494.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "24" & "," & _
                  "235" & "," & _
                  "'Ramal Responsável'" & "," & _
                  "' '" & "," & _
                  "6" & "," & _
                  "0" & "," & _
                  "489" & "," & _
                  "0" & "," & _
                  "'N'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                   "[cdFormatacao]," & _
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

        ' Sequence 25: field 236, width 8, at column 495 (489 + 6), covering columns 495 to 502.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "25" & "," & _
                  "236" & "," & _
                  "'Fax Responsável'" & "," & _
                  "' '" & "," & _
                  "8" & "," & _
                  "0" & "," & _
                  "495" & "," & _
                  "0" & "," & _
                  "'N'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                   "[cdFormatacao]," & _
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

        ' Sequence 26: field 237, alphanumeric, width 50, at column 503 (495 + 8), covering
        ' columns 503 to 552.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "26" & "," & _
                  "237" & "," & _
                  "'Email Responsável'" & "," & _
                  "' '" & "," & _
                  "50" & "," & _
                  "0" & "," & _
                  "503" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                   "[cdFormatacao]," & _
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

        ' Sequence 27: filler of width 165 at column 553 (503 + 50), covering columns 553 to 717.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "27" & "," & _
                  "9004" & "," & _
                  "'Brancos'" & "," & _
                  "' '" & "," & _
                  "165" & "," & _
                  "0" & "," & _
                  "553" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                   "[cdFormatacao]," & _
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

        ' Sequence 28: filler of width 12 at column 718 (553 + 165), covering columns 718 to 729.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "28" & "," & _
                  "9004" & "," & _
                  "'Brancos'" & "," & _
                  "' '" & "," & _
                  "12" & "," & _
                  "0" & "," & _
                  "718" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                 "[cdFormatacao]," & _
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

        ' Sequence 29 is the last type 1 field: code 9999 with the literal '9', width 1, at column
        ' 730 (718 + 12), with nrRepeticoes 1. That makes the type 1 record 730 characters wide,
        ' and any width change earlier in the record moves this final position.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "29" & "," & _
                  "9999" & "," & _
                  "'9'" & "," & _
                  "' '" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "730" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "0" & ")"

        ' The type 1 layout is complete after this insert, and the rows that follow switch
        ' cdTipoRegistro to 2.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If


        ' The column list is unchanged for the second record type. Only the values block below
        ' differs.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                 "[cdFormatacao]," & _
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

        ' Sequence 30 opens type 2. nrSequencia keeps counting from the type 1 rows instead of
        ' restarting at 1, so sequence numbers stay unique across both records for this format.
        ' Field 9006 is again at column 1 with width 8, mirroring sequence 1.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "2" & "," & _
                  "0" & "," & _
                  "30" & "," & _
                  "9006" & "," & _
                  "'Número Sequêncial'" & "," & _
                  "'#0'" & "," & _
                  "8" & "," & _
                  "0" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "'N'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        ' Failures are ignored here too, so the type 2 rows are inserted even if some type 1 rows
        ' failed.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                 "[cdFormatacao]," & _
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

        ' Sequence 31: field 9008 with the literal '2' in dsCampo, width 1, at column 9. This is
        ' the same slot that carries '1' in the type 1 record.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "2" & "," & _
                  "0" & "," & _
                  "31" & "," & _
                  "9008" & "," & _
                  "'2'" & "," & _
                  "' '" & "," & _
                  "1" & "," & _
                  "0" & "," & _
                  "9" & "," & _
                  "0" & "," & _
                  "'A'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
             "[cdFormatacao]," & _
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

        ' Sequence 32: field 215, numeric with mask '#0', width 14, at column 10, covering columns
        ' 10 to 23, identical in position to sequence 3.
        glbSql2 = " VALUES(" & _
                  CStr(glbFormatoDestinoDirf) & "," & _
                  "3" & "," & _
                  "2" & "," & _
                  "0" & "," & _
                  "32" & "," & _
                  "215" & "," & _
                  "'Complemento do Cgc'" & "," & _
                  "'#0'" & "," & _
                  "14" & "," & _
                  "0" & "," & _
                  "10" & "," & _
                  "0" & "," & _
                  "'N'" & "," & _
                  "0" & "," & _
                  "0" & "," & _
                  "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                    "[cdFormatacao]," & _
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

        ' Sequence 33: field 257, numeric, width 4, at column 24 (10 + 14). The type 1 record uses
        ' the same four columns, 24 to 27, for field 9011.
        glbSql2 = " VALUES(" & _
                    CStr(glbFormatoDestinoDirf) & "," & _
                    "3" & "," & _
                    "2" & "," & _
                    "0" & "," & _
                    "33" & "," & _
                    "257" & "," & _
                    "'Código Dirf'" & "," & _
                    "'#0'" & "," & _
                    "4" & "," & _
                    "0" & "," & _
                    "24" & "," & _
                    "0" & "," & _
                    "'N'" & "," & _
                    "0" & "," & _
                    "0" & "," & _
                    "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                    "[cdFormatacao]," & _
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

        ' Sequence 34: field 9013, width 1, at column 28 (24 + 4). It uses the '0' tpCampo that
        ' sequence 4 also carries. The type 2 record diverges from type 1 here, because the next
        ' field starts at column 29 rather than 32.
        glbSql2 = " VALUES(" & _
                    CStr(glbFormatoDestinoDirf) & "," & _
                    "3" & "," & _
                    "2" & "," & _
                    "0" & "," & _
                    "34" & "," & _
                    "9013" & "," & _
                    "'Espécie de Beneficiário'" & "," & _
                    "'#0'" & "," & _
                    "1" & "," & _
                    "0" & "," & _
                    "28" & "," & _
                    "0" & "," & _
                    "'0'" & "," & _
                    "0" & "," & _
                    "0" & "," & _
                    "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If


        '----------------campos do funcionário----------------------
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                    "[cdFormatacao]," & _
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

        ' Sequence 35: field 13, numeric with mask '#0', width 14, at column 29 (28 + 1), covering
        ' columns 29 to 42. It ends exactly where the 60-character name field begins.
        glbSql2 = " VALUES(" & _
                    CStr(glbFormatoDestinoDirf) & "," & _
                    "3" & "," & _
                    "2" & "," & _
                    "0" & "," & _
                    "35" & "," & _
                    "13" & "," & _
                    "'Número Cpf'" & "," & _
                    "'#0'" & "," & _
                    "14" & "," & _
                    "0" & "," & _
                    "29" & "," & _
                    "0" & "," & _
                    "'N'" & "," & _
                    "0" & "," & _
                    "0" & "," & _
                    "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                    "[cdFormatacao]," & _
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

        ' Sequence 36: field 2, alphanumeric, width 60, at column 43 (29 + 14), covering columns
        ' 43 to 102. This is the same range that field 207 occupies in type 1.
        glbSql2 = " VALUES(" & _
                    CStr(glbFormatoDestinoDirf) & "," & _
                    "3" & "," & _
                    "2" & "," & _
                    "0" & "," & _
                    "36" & "," & _
                    "2" & "," & _
                    "'Nome funcionario'" & "," & _
                    "' '" & "," & _
                    "60" & "," & _
                    "0" & "," & _
                    "43" & "," & _
                    "0" & "," & _
                    "'A'" & "," & _
                    "0" & "," & _
                    "0" & "," & _
                    "0" & ")"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf(" & _
                    "[cdFormatacao]," & _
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

        ' Sequence 37 is the last field: field 285, width 15, at column 103 (43 + 60), covering
        ' columns 103 to 117. It is the only row with nrDecimaisCampo set, to 2. Its mask of
        ' fifteen '0' characters has the same length as its width.
        glbSql2 = " VALUES(" & _
                    CStr(glbFormatoDestinoDirf) & "," & _
                    "3" & "," & _
                    "2" & "," & _
                    "0" & "," & _
                    "37" & "," & _
                    "285" & "," & _
                    "'Rendimentos'" & "," & _
                    "'000000000000000'" & "," & _
                    "15" & "," & _
                    "0" & "," & _
                    "103" & "," & _
                    "2" & "," & _
                    "'N'" & "," & _
                    "0" & "," & _
                    "0" & "," & _
                    "0" & ")"

        ' This is the last insert. After the routine returns, glbSql1 and glbSql2 still hold this
        ' statement until other code overwrites them.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
        End If

    End Sub

#End Region

End Module
