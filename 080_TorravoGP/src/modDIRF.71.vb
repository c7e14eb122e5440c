' Seeds the DIRF layout table FormatacaoArquivoDirf with one block of field definitions under the
' layout code held in glbFormatoDestinoDirf. Each row places a field at a fixed column with a
' fixed width, mask, decimal count and type. The rows cover a run of 15-character monetary fields
' and a blank filler in record type 2, then record type 3 from column 1 to six totalizer fields
' tied to accumulator numbers. Every statement is built in the shared globals glbSql1 and glbSql2
' and sent through supCreateRecordset against the company database. glbFormatoDestinoDirf and the
' company connection globals must already be set, because nothing here reads or checks them before
' use.
Imports SULibrary

Partial Module modDIRF


    ''' <summary>
    ''' Runs fifty inserts in a fixed order, with nrSequencia rising by one from 36 to 85. Column
    ''' positions are hard-coded, not computed: each field's nrColuna equals the previous field's
    ''' nrColuna plus its nrTamanhoCampo. Changing one width therefore means shifting, by hand,
    ''' every later column in the same record type. Nothing is deleted or looked up before
    ''' inserting, so a second call with the same glbFormatoDestinoDirf sends every row again;
    ''' whether that fails or duplicates depends on the table's keys.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo20024()
        ' glbSql1 holds the column list, repeated verbatim in every block. Its sixteen bracketed
        ' names must stay in the same order as the sixteen values in glbSql2, because the VALUES
        ' list is matched by position, not by name.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Value order, traced for this row: cdFormatacao from glbFormatoDestinoDirf,
        ' cdTipoFormatacao 3, cdTipoRegistro 2, nrSequenciaTipoRegistro 0, nrSequencia 36 and
        ' cdCampo 287. Then the description, a fifteen-zero mask, width 15, nrLinha 0, nrColuna
        ' 133, two decimals and type 'N'. Repetitions, accumulator and content are all zero. The
        ' field spans columns 133 to 147. glbFormatoDestinoDirf is concatenated through CStr
        ' straight into the SQL text, so its value must read as a literal in that position.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,36,287,'Imposto Retido','000000000000000',15,0,133,2,'N',0,0,0)"
        ' supCreateRecordset returns a value the If tests, but the branch is empty. A failed
        ' insert is not reported here and, unless the call throws, the routine moves on to the
        ' next statement. The arguments 128 and 4 and the three connection globals are passed
        ' unchanged in every call.
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The type-2 money fields repeat a three-code cycle: 287, 285, 286 (Imposto Retido,
        ' Rendimentos, Deduções). Each is 15 wide with 2 decimals and a mask of fifteen zeros, the
        ' same length as the width. nrColuna follows column = 133 + 15 × (nrSequencia − 36), so
        ' this row, at nrSequencia 37, gets 133 + 15 = 148.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,37,285,'Rendimentos','000000000000000',15,0,148,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,38,286,'Deduções','000000000000000',15,0,163,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,39,287,'Imposto Retido','000000000000000',15,0,178,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Checking the formula midway: nrSequencia 40 gives 133 + 15 × 4 = 193, matching the
        ' hard-coded column. Adding or removing a row inside this run means renumbering both
        ' nrSequencia and nrColuna on every row after it.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,40,285,'Rendimentos','000000000000000',15,0,193,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,41,286,'Deduções','000000000000000',15,0,208,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,42,287,'Imposto Retido','000000000000000',15,0,223,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,43,285,'Rendimentos','000000000000000',15,0,238,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The cycle position follows nrSequencia modulo 3. A remainder of 2 carries cdCampo 286,
        ' so 44 gives Deduções at 133 + 15 × 8 = 253, spanning columns 253 to 267.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,44,286,'Deduções','000000000000000',15,0,253,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,45,287,'Imposto Retido','000000000000000',15,0,268,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A remainder of 1 carries cdCampo 285. Here 46 gives Rendimentos at 133 + 15 × 10 = 283.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,46,285,'Rendimentos','000000000000000',15,0,283,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,47,286,'Deduções','000000000000000',15,0,298,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,48,287,'Imposto Retido','000000000000000',15,0,313,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,49,285,'Rendimentos','000000000000000',15,0,328,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,50,286,'Deduções','000000000000000',15,0,343,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,51,287,'Imposto Retido','000000000000000',15,0,358,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,52,285,'Rendimentos','000000000000000',15,0,373,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,53,286,'Deduções','000000000000000',15,0,388,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A remainder of 0, the same as nrSequencia 36, brings back cdCampo 287. For 54 that gives
        ' 133 + 15 × 18 = 403.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,54,287,'Imposto Retido','000000000000000',15,0,403,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,55,285,'Rendimentos','000000000000000',15,0,418,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,56,286,'Deduções','000000000000000',15,0,433,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,57,287,'Imposto Retido','000000000000000',15,0,448,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Same rule again: 58 leaves remainder 1, giving Rendimentos at 133 + 15 × 22 = 463.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,58,285,'Rendimentos','000000000000000',15,0,463,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,59,286,'Deduções','000000000000000',15,0,478,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,60,287,'Imposto Retido','000000000000000',15,0,493,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,61,285,'Rendimentos','000000000000000',15,0,508,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,62,286,'Deduções','000000000000000',15,0,523,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,63,287,'Imposto Retido','000000000000000',15,0,538,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,64,285,'Rendimentos','000000000000000',15,0,553,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,65,286,'Deduções','000000000000000',15,0,568,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,66,287,'Imposto Retido','000000000000000',15,0,583,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 67 leaves remainder 1, giving Rendimentos at 133 + 15 × 31 = 598.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,67,285,'Rendimentos','000000000000000',15,0,598,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,68,286,'Deduções','000000000000000',15,0,613,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Last row of the repeating three-code cycle. Thirty-four rows, nrSequencia 36 to 69, end
        ' here at column 628 + 15 − 1 = 642.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,69,287,'Imposto Retido','000000000000000',15,0,628,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The run switches to three distinct codes, 288, 289 and 290, labelled for the 13º
        ' Salário. Width, mask, decimals and the 15-column step stay the same, giving columns 643,
        ' 658 and 673.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,70,288,'Rendimentos 13º Salário','000000000000000',15,0,643,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The 13º Salário deductions field: 643 + 15 = 658, spanning columns 658 to 672.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,71,289,'Deduções 13º Salário','000000000000000',15,0,658,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The last monetary field of record type 2 ends at column 673 + 15 − 1 = 687, so the
        ' filler below starts at 688.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,72,290,'Imposto Retido 13º Salário','000000000000000',15,0,673,2,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Filler row: cdCampo 9004, type 'A', a single-space mask and width 30 at column 688.
        ' Record type 2, as laid out here, reaches column 688 + 30 − 1 = 717. Its decimal count is
        ' 0, unlike the 2 decimals of the 'N' money fields.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,2,0,73,9004,'Brancos',' ',30,0,688,0,'A',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Record type 3 begins here. cdTipoRegistro changes to 3 and nrColuna resets to 1, but
        ' nrSequencia keeps counting at 74 instead of restarting, so it stays unique across both
        ' record types within this layout code. This field takes columns 1 to 8 with the '#0'
        ' mask.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,74,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' cdCampo 9008, with dsCampo '3', type 'A' and width 1, fills the single column 9,
        ' directly after the 8-wide field that starts at column 1.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,75,9008,'3',' ',1,0,9,0,'A',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' cdCampo 215 is 14 wide from column 10, so it ends at 23 and the next field starts at 24.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,76,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Width 4 at column 24 covers columns 24 to 27.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,77,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Width 8 at column 28 covers columns 28 to 35, so the filler below starts at 36.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,78,9014,'Total de Registros','#0',8,0,28,0,'0',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A filler of 67 blanks runs from column 36 to 102, which pushes the totalizers to start
        ' at column 103.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,79,9004,'Brancos',' ',67,0,36,0,'A',0,0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' First of six totalizer rows, all cdCampo 9005, and the only rows in this routine with a
        ' non-zero nrCampoAcumulador. They sit at columns 103, 118, 133, 148, 163 and 178, each 15
        ' wide with 2 decimals. Their accumulator numbers run 241, 242, 243 twice, so each of the
        ' three numbers is used by exactly two totalizers.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,80,9005,'Campo Totalizador','000000000000000',15,0,103,2,'N',0,241,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second totalizer: 103 + 15 = 118, with accumulator 242.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,81,9005,'Campo Totalizador','000000000000000',15,0,118,2,'N',0,242,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Accumulator 243 at column 133 closes the first 241-242-243 group, which occupies columns
        ' 103 to 147.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,82,9005,'Campo Totalizador','000000000000000',15,0,133,2,'N',0,243,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The accumulator cycle starts over with 241 at column 148. The second group repeats the
        ' first group's accumulator numbers in the same order, 15 × 3 = 45 columns further right.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,83,9005,'Campo Totalizador','000000000000000',15,0,148,2,'N',0,241,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Accumulator 242 again, at 148 + 15 = 163, spanning columns 163 to 177.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,84,9005,'Campo Totalizador','000000000000000',15,0,163,2,'N',0,242,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Last row: column 178 + 15 − 1 = 192 is the final column of record type 3 defined here,
        ' and nrSequencia ends at 85. A field appended after it would need nrSequencia 86 and
        ' nrColuna 193 to keep both sequences contiguous.
        glbSql2 = " VALUES(" & CStr(glbFormatoDestinoDirf) & ",3,3,0,85,9005,'Campo Totalizador','000000000000000',15,0,178,2,'N',0,243,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

    End Sub


End Module
