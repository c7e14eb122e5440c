' Seeds the FormatacaoArquivoDirf table with fixed-width field definitions, one row per field,
' each tagged with the format code held in locFormatoDestino and with cdTipoFormatacao 3. The
' single method issues one INSERT per field through SULibrary.modSUSQL.supCreateRecordset. It
' first finishes record type 2 and then lays out the whole of record type 3, in strict nrSequencia
' order. Each row states its own start column (nrColuna), width, mask, decimals and field type,
' and the columns are literals rather than computed values. The sequences here continue from 36
' and the columns from 133, so any rows for the same format that come before them must end at
' sequence 35 and column 132.
Imports SULibrary

Partial Public Class clrParametrizacaoDirf
    Inherits SULibrary.SUControlador

#Region "INSERT - DIRF - Layout Enviado pela Receita"

    ''' <summary>
    ''' Runs 50 INSERTs in a fixed order: sequences 36 to 73 with cdTipoRegistro 2, then 74 to 85
    ''' with cdTipoRegistro 3. It takes no parameters and returns nothing, so locFormatoDestino is
    ''' its only input. Record 3 tiles columns 1 to 192 with widths 8, 1, 14, 4, 8 and 67, then six
    ''' 15-wide totals at 103 to 178. Those totals carry accumulator codes 241, 242, 243, 241, 242,
    ''' 243. Nothing here removes or looks up existing rows, so a second call for the same
    ''' locFormatoDestino adds a second copy of each row unless the table rejects it.
    ''' </summary>
    Private Sub subInsertFormatacaoArquivo20024()

        '**************************************************
        'REGISTRO 2 - CONTIUAÇÃO
        '**************************************************
        '15
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,36,287,'Imposto Retido','000000000000000',15,0,133,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' The Imposto Retido field just before this one starts at 133 and is 15 wide, so it covers
        ' 133 to 147 and this Rendimentos field starts at 148. Every amount field in this block
        ' follows the same rule: start column equals the previous start column plus 15.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,37,285,'Rendimentos','000000000000000',15,0,148,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' The amount fields repeat as a triplet of cdCampo 285 Rendimentos, 286 Deduções and 287
        ' Imposto Retido. This Deduções row takes sequence 38 and column 163, the middle slot of
        ' the first full triplet.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,38,286,'Deduções','000000000000000',15,0,163,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' nrSequencia rises by exactly one per row across both records, from 39 here to 85 at the
        ' end of record 3. Adding a field in the middle means renumbering every later row and
        ' shifting every later nrColuna by the new field's width.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,39,287,'Imposto Retido','000000000000000',15,0,178,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' From one amount row to the next, only nrSequencia, cdCampo, dsCampo and nrColuna change.
        ' nrLinha, nrRepeticoes, nrCampoAcumulador and vlConteudo stay 0 throughout record 2. Here
        ' the row gets sequence 40 and column 193.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,40,285,'Rendimentos','000000000000000',15,0,193,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' The mask is fifteen zeros, the same length as nrTamanhoCampo 15, and is paired with
        ' nrDecimaisCampo 2 and tpCampo 'N' on every amount row. Keep the mask length and the
        ' width equal when either one changes, as every amount row here does.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,41,286,'Deduções','000000000000000',15,0,208,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' The If has an empty body, so the Boolean returned by supCreateRecordset does not change
        ' what happens next. Sequence 43 is attempted whatever the outcome of sequence 42.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,42,287,'Imposto Retido','000000000000000',15,0,223,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' locFormatoDestino is joined into the SQL text between "VALUES(" and ",3,2,...", so its
        ' string form becomes the first value exactly as written. Whatever it holds must parse as
        ' a valid cdFormatacao value for the target database.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,43,285,'Rendimentos','000000000000000',15,0,238,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Labels are single-quoted SQL literals. A new dsCampo that contains an apostrophe would
        ' end the literal early, so any such quote must be doubled inside the string. This row is
        ' sequence 44 at column 253.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,44,286,'Deduções','000000000000000',15,0,253,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Every call passes the same trailing arguments: 128, glbDataBaseEmpresa,
        ' glbDatabaseEmpresaODBC, TipoRecordset.RTOnlyRead and glbPlataforma. The target
        ' connection therefore comes from those shared globals and is the same for all 50 rows.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,45,287,'Imposto Retido','000000000000000',15,0,268,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' For the amount rows, the column follows the formula 133 + 15 × (nrSequencia − 36). Check
        ' it on this row: sequence 46 gives 133 + 150 = 283, which matches the literal.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,46,285,'Rendimentos','000000000000000',15,0,283,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' cdCampo follows from (nrSequencia − 36) mod 3, where 0 gives 287, 1 gives 285 and 2
        ' gives 286. For sequence 47, 11 mod 3 is 2, so this row is 286 Deduções, at column 133 +
        ' 165 = 298.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,47,286,'Deduções','000000000000000',15,0,298,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Sequence 48: 12 mod 3 is 0, so this row is 287 Imposto Retido, at column 133 + 180 =
        ' 313. It closes the fourth full triplet.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,48,287,'Imposto Retido','000000000000000',15,0,313,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Each full triplet spans 45 columns, and triplet k starts at 148 + 45 × (k − 1). This
        ' Rendimentos at column 328 opens triplet five: 148 + 180.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,49,285,'Rendimentos','000000000000000',15,0,328,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Deduções at column 343 covers 343 to 357, which leaves 358 for the Imposto Retido that
        ' follows.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,50,286,'Deduções','000000000000000',15,0,343,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Imposto Retido at column 358 closes triplet five and ends at 372, so the next triplet
        ' must start at 373.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,51,287,'Imposto Retido','000000000000000',15,0,358,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Rendimentos at column 373 = 148 + 5 × 45, which opens triplet six with sequence 52.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,52,285,'Rendimentos','000000000000000',15,0,373,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Because the columns are literals, changing the width of any one field here would not
        ' move the fields after it. Every later nrColuna would have to be edited by hand, through
        ' the 13º fields and the final blanks.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,53,286,'Deduções','000000000000000',15,0,388,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Imposto Retido at column 403 (sequence 54) closes triplet six and ends at 417.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,54,287,'Imposto Retido','000000000000000',15,0,403,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Rendimentos at column 418 = 148 + 6 × 45 opens triplet seven with sequence 55.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,55,285,'Rendimentos','000000000000000',15,0,418,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Deduções at column 433 (sequence 56) takes the middle slot of triplet seven.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,56,286,'Deduções','000000000000000',15,0,433,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Imposto Retido at column 448 closes triplet seven. Sequence 57 gives 21 mod 3 = 0, which
        ' agrees with cdCampo 287.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,57,287,'Imposto Retido','000000000000000',15,0,448,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Rendimentos at column 463 = 148 + 7 × 45 opens triplet eight with sequence 58.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,58,285,'Rendimentos','000000000000000',15,0,463,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Deduções at column 478, with sequence 59 and 23 mod 3 = 2, so cdCampo is 286.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,59,286,'Deduções','000000000000000',15,0,478,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Imposto Retido at column 493 closes triplet eight and ends at 507.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,60,287,'Imposto Retido','000000000000000',15,0,493,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Rendimentos at column 508 = 148 + 8 × 45 opens triplet nine with sequence 61.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,61,285,'Rendimentos','000000000000000',15,0,508,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Deduções at column 523 (sequence 62) takes the middle slot of triplet nine.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,62,286,'Deduções','000000000000000',15,0,523,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Imposto Retido at column 538 closes triplet nine. Its cdCampo 287 matches the one that
        ' appears alone at column 133.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,63,287,'Imposto Retido','000000000000000',15,0,538,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Rendimentos at column 553 = 148 + 9 × 45 opens triplet ten with sequence 64.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,64,285,'Rendimentos','000000000000000',15,0,553,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Deduções at column 568 (sequence 65) takes the middle slot of triplet ten.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,65,286,'Deduções','000000000000000',15,0,568,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Imposto Retido at column 583 closes triplet ten and ends at 597.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,66,287,'Imposto Retido','000000000000000',15,0,583,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Rendimentos at column 598 = 148 + 10 × 45 opens triplet eleven, the last one that uses
        ' the 285, 286, 287 cycle.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,67,285,'Rendimentos','000000000000000',15,0,598,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Deduções at column 613 (sequence 68). Its 15 columns end at 627.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,68,286,'Deduções','000000000000000',15,0,613,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Imposto Retido at column 628 is the last row of the repeating cycle. It ends at 642, and
        ' the next row starts at 643.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,69,287,'Imposto Retido','000000000000000',15,0,628,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If

        ' cdCampo 288 breaks the 285 to 287 cycle. The three 13º Salário fields use 288, 289 and
        ' 290 at columns 643, 658 and 673, with the same 15-wide, 2-decimal 'N' format as the
        ' amounts before them.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,70,288,'Rendimentos 13º Salário','000000000000000',15,0,643,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Deduções 13º Salário takes sequence 71 at column 658 and covers 658 to 672.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,71,289,'Deduções 13º Salário','000000000000000',15,0,658,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Imposto Retido 13º Salário at column 673 is the last value field of record 2 and ends at
        ' column 687.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,2,0,72,290,'Imposto Retido 13º Salário','000000000000000',15,0,673,2,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        ' Blank padding uses cdCampo 9004, tpCampo 'A', a single-space mask and 0 decimals. Width
        ' 43 from column 688 fills the record through column 730 (688 + 43 − 1). Record 3 then
        ' starts again at column 1 with sequence 74. Unlike the other calls, this SQL string is
        ' written as one literal, which differs only by an extra space before VALUES.
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo])  VALUES(" & locFormatoDestino & ",3,2,0,73,9004,'Brancos',' ',43,0,688,0,'A',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If

        '**************************************************
        'REGISTRO 3 - FIXO
        '**************************************************
        '1 
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,3,0,74,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        '2 - DIRF
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,3,0,75,9008,'3',' ',1,0,9,0,'A',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        '3
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,3,0,76,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        '6 - Ano Calendário
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,3,0,77,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        '4 
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,3,0,78,9014,'Total de Registros','#0',8,0,28,0,'0',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        '5 - BRANCOS
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,3,0,79,9004,'Brancos',' ',67,0,36,0,'A',0,0,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If

        '6 - Campo Totalizador
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,3,0,80,9005,'Campo Totalizador','000000000000000',15,0,103,2,'N',0,241,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        '7 - Campo Totalizador
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,3,0,81,9005,'Campo Totalizador','000000000000000',15,0,118,2,'N',0,242,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        '8 - Campo Totalizador
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,3,0,82,9005,'Campo Totalizador','000000000000000',15,0,133,2,'N',0,243,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        '9 - Campo Totalizador
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,3,0,83,9005,'Campo Totalizador','000000000000000',15,0,148,2,'N',0,241,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        '10 - Campo Totalizador
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,3,0,84,9005,'Campo Totalizador','000000000000000',15,0,163,2,'N',0,242,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
        '11 - Campo Totalizador
        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & " VALUES(" & locFormatoDestino & ",3,3,0,85,9005,'Campo Totalizador','000000000000000',15,0,178,2,'N',0,243,0)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RTOnlyRead, glbPlataforma) Then
        End If
    End Sub

#End Region


End Class
