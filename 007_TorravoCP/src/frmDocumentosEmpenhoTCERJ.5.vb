' Saves payment-sheet (folha) and invoice (nota fiscal) documents linked to a commitment. Each
' routine asks a lookup (buscaDocFolha or buscaDocNotaFiscal) whether the document row already
' exists, then builds either an INSERT or an UPDATE in glbSQL from the form's fields. It also sets
' locUpdate, locValorAnterior, locValorComprovado and the audit text glbServico. The update branch
' reads the stored row from snpDocumentos, which is closed after a successful write. A failed
' statement resets the mouse pointer and calls sugRollback. A successful one refreshes the
' commitment totals through buscaValoresEmpenho.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls

Imports SULibrary

Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

#Region "Rotinas do cadastro"

    Private Sub GravaFolha()
        ' The lookup keys on year, commitment number, sub-commitment, management unit and payment
        ' date, the same fields the UPDATE's WHERE clause filters on; the movement month is not
        ' part of the key here.
        If Not buscaDocFolha(mskAno.Text, "", mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskcdUG.Text), Format6(mskdtPagamentoFolha.Text, "MM/DD/YYYY")) Then
            ' locUpdate is 2 for an insert and 1 for an update, for whatever reads the flag after
            ' saving.
            locUpdate = 2
            glbSQL = "INSERT INTO RJ_DocumentoFolhaPagto ("
            glbSQL = glbSQL & "dtMesMovimento, "
            glbSQL = glbSQL & "dtAnoEmpenho, "
            glbSQL = glbSQL & "nrEmpenho, "
            glbSQL = glbSQL & "nrSequenciaSubempenho, "
            glbSQL = glbSQL & "idEmpenho, "
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "dtAnoReferenciaFolha, "
            glbSQL = glbSQL & "dtMesReferenciaFolha, "
            glbSQL = glbSQL & "vlTotal, "
            glbSQL = glbSQL & "dsFolha, "
            glbSQL = glbSQL & "dtPagamento, "
            glbSQL = glbSQL & "VALIDO) "
            glbSQL = glbSQL & "VALUES ("
            ' Values follow the column list order exactly; Val turns empty or non-numeric text
            ' into 0.
            glbSQL = glbSQL & Val(mskMes.Text)
            glbSQL = glbSQL & ", " & Val(mskAno.Text)
            ' Text literals in the INSERT are delimited with double quotes, while the UPDATE's
            ' WHERE uses single quotes with apostrophes doubled by Replace.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(mskEmpenho.Text) & """"
            glbSQL = glbSQL & ", " & Val(mskSubEmpenho.Text)
            ' idEmpenho is always written as 1, matching the idEmpenho = 1 filter used when
            ' updating.
            glbSQL = glbSQL & ", " & 1
            glbSQL = glbSQL & ", " & Val(mskcdUG.Text)
            glbSQL = glbSQL & ", " & Val(mskAnoFolha.Text)
            glbSQL = glbSQL & ", " & Val(mskMesFolha.Text)
            ' The typed amount is passed through the conversion helper before being placed
            ' unquoted in the SQL text.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtValorFolha.Text)
            ' An empty description is stored as a single space instead of an empty string.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(txtDescricaoFolha.Text = "", " ", txtDescricaoFolha.Text)) & """"
            ' Dates are written as #...# literals in month/day/year order, the same form used in
            ' the lookup and in the UPDATE filter.
            glbSQL = glbSQL & ", #" & Format6(mskdtPagamentoFolha.Text, "MM/DD/YYYY") & "#"
            ' CStr(True) puts the literal True into the statement, marking the row valid.
            glbSQL = glbSQL & ", " & CStr(True)
            glbSQL = glbSQL & ")"

            ' The month is padded to two digits, so month 3 gives "Folha 03/" followed by the
            ' year.
            glbServico = "Inclusão: Folha " & Format6(mskMesFolha.Text, "00") & "/" & Val(mskAnoFolha.Text)
        Else
            locUpdate = 1
            ' Only reference period, amount, description and the valid flag change; key columns
            ' and dtMesMovimento keep their stored values.
            glbSQL = "UPDATE RJ_DocumentoFolhaPagto SET "
            glbSQL = glbSQL & "dtAnoReferenciaFolha = " & Val(mskAnoFolha.Text)
            glbSQL = glbSQL & ", dtMesReferenciaFolha = " & Val(mskMesFolha.Text)
            glbSQL = glbSQL & ", vlTotal = " & supConverteNumeroFormatoAmericano(txtValorFolha.Text)
            glbSQL = glbSQL & ", dsFolha = """ & supDuplicaAspas(If(txtDescricaoFolha.Text = "", " ", txtDescricaoFolha.Text)) & """"
            glbSQL = glbSQL & ", VALIDO = " & CStr(True)

            glbSQL = glbSQL & " Where dtAnoEmpenho = " & Val(mskAno.Text)
            glbSQL = glbSQL & " And dtPagamento = #" & Format6(mskdtPagamentoFolha.Text, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & " And nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
            glbSQL = glbSQL & " And idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            ' The stored amount counts as the previous value only when the existing row is valid;
            ' an invalidated row contributes 0.
            If snpDocumentos("VALIDO").Value Then
                locValorAnterior = snpDocumentos("vlTotal").Value
            Else
                locValorAnterior = 0
            End If

            glbServico = "Alteração: Folha " & Format6(mskMesFolha.Text, "00") & "/" & Val(mskAnoFolha.Text)
        End If

        ' The new amount is taken from the raw text and converted implicitly on assignment.
        locValorComprovado = txtValorFolha.Text

        ' On failure the routine exits before refreshing totals.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, supAbreDynaset, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            sugRollback()
            Exit Sub
        End If

        ' Totals are recomputed only after the write succeeds, so they reflect the new or changed
        ' document.
        buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text))

        snpDocumentos.Close()
    End Sub
    ''' <summary>
    ''' Same insert-or-update flow as the payment sheet, keyed additionally on movement month and
    ''' invoice number.
    ''' </summary>
    Private Sub GravaNotaFiscal()
        ' The payment date is passed to the lookup already wrapped in # delimiters, unlike the
        ' payment-sheet lookup.
        If Not buscaDocNotaFiscal(mskAno.Text, Val(mskMes.Text), mskEmpenho.Text, Val(mskSubEmpenho.Text), txtnrNota.Text, Val(mskcdUG.Text), "#" & Format6(mskDtComprovacaoNota.Text, "MM/DD/YYYY") & "#") Then
            locUpdate = 2
            glbSQL = "INSERT INTO RJ_DocumentoNotaFiscal ("
            glbSQL = glbSQL & "dtMesMovimento, "
            glbSQL = glbSQL & "dtAnoEmpenho, "
            glbSQL = glbSQL & "nrEmpenho, "
            glbSQL = glbSQL & "nrSequenciaSubempenho, "
            glbSQL = glbSQL & "idEmpenho, "
            glbSQL = glbSQL & "nrNotaFiscal, "
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "nrSerieNotaFiscal, "
            glbSQL = glbSQL & "nrSubserieNotaFiscal, "
            glbSQL = glbSQL & "cdFornecedor, "
            glbSQL = glbSQL & "idTipoJuridico, "
            glbSQL = glbSQL & "nrCGCCPF, "
            glbSQL = glbSQL & "vlTotal, "
            glbSQL = glbSQL & "dsNotaFiscal, "
            glbSQL = glbSQL & "dtEmissao, "
            glbSQL = glbSQL & "vlComprometido, "
            glbSQL = glbSQL & "nmRazaoSocial, "
            glbSQL = glbSQL & "dtPagamento, "
            glbSQL = glbSQL & "VALIDO) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Val(mskMes.Text)
            glbSQL = glbSQL & ", " & Val(mskAno.Text)
            glbSQL = glbSQL & ", """ & supDuplicaAspas(mskEmpenho.Text) & """"
            glbSQL = glbSQL & ", " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & ", " & 1
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtnrNota.Text) & """"
            glbSQL = glbSQL & ", " & Val(mskcdUG.Text)
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(txtSerieNota.Text = "", " ", txtSerieNota.Text)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(txtSubserieNota.Text = "", " ", txtSubserieNota.Text)) & """"
            ' An empty creditor code is written as 0 explicitly; a non-numeric one also becomes 0
            ' through Val.
            glbSQL = glbSQL & ", " & If(mskCredorNota.Text = "", 0, Val(mskCredorNota.Text))
            glbSQL = glbSQL & ", " & Val(mskTipoCredorNota.Text)
            glbSQL = glbSQL & ", " & Val(mskCgcNota.Text)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtValorNota.Text)
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(txtDescricaoNota.Text = "", " ", txtDescricaoNota.Text)) & """"
            glbSQL = glbSQL & ", #" & Format6(mskDataNota.Text, "MM/DD/YYYY") & "#"
            ' An empty committed value becomes 0; otherwise it goes through the same number
            ' conversion as the total.
            glbSQL = glbSQL & ", " & If(txtvlComprometidoNota.Text = "", 0, supConverteNumeroFormatoAmericano(txtvlComprometidoNota.Text))
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtRazaoNota.Text) & """"
            glbSQL = glbSQL & ", #" & Format6(mskDtComprovacaoNota.Text, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & ", " & CStr(True)

            glbSQL = glbSQL & ")"

            glbServico = "Inclusão: N.F. " & Trim(txtnrNota.Text)
        Else
            locUpdate = 1
            glbSQL = "UPDATE RJ_DocumentoNotaFiscal SET "
            glbSQL = glbSQL & "nrSerieNotaFiscal = """ & supDuplicaAspas(If(txtSerieNota.Text = "", " ", txtSerieNota.Text)) & """"
            glbSQL = glbSQL & ", nrSubserieNotaFiscal = """ & supDuplicaAspas(If(txtSubserieNota.Text = "", " ", txtSubserieNota.Text)) & """"
            glbSQL = glbSQL & ", cdFornecedor = " & If(mskCredorNota.Text = "", 0, Val(mskCredorNota.Text))
            glbSQL = glbSQL & ", idTipoJuridico = " & Val(mskTipoCredorNota.Text)
            glbSQL = glbSQL & ", nrCGCCPF = " & Val(mskCgcNota.Text)
            glbSQL = glbSQL & ", vlTotal = " & supConverteNumeroFormatoAmericano(txtValorNota.Text)
            glbSQL = glbSQL & ", dsNotaFiscal = """ & supDuplicaAspas(If(txtDescricaoNota.Text = "", " ", txtDescricaoNota.Text)) & """"
            glbSQL = glbSQL & ", dtEmissao = #" & Format6(mskDataNota.Text, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & ", vlComprometido = " & If(txtvlComprometidoNota.Text = "", 0, supConverteNumeroFormatoAmericano(txtvlComprometidoNota.Text))
            glbSQL = glbSQL & ", nmRazaoSocial = """ & supDuplicaAspas(txtRazaoNota.Text) & """"
            glbSQL = glbSQL & ", VALIDO = " & CStr(True)

            ' The filter includes dtMesMovimento and nrNotaFiscal, so the same invoice number in
            ' another month or on another commitment is a different row.
            glbSQL = glbSQL & " Where dtAnoEmpenho = " & Val(mskAno.Text) & " And dtMesMovimento = " & Val(mskMes.Text)
            glbSQL = glbSQL & " And nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
            glbSQL = glbSQL & " And idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & " And nrNotaFiscal = '" & Replace(txtnrNota.Text, "'", "''") & "'"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text) & " "
            glbSQL = glbSQL & " AND dtPagamento = #" & Format6(mskDtComprovacaoNota.Text, "MM/DD/YYYY") & "#"

            If snpDocumentos("VALIDO").Value Then
                ' For invoices the previous value is the committed amount, not vlTotal, matching
                ' what locValorComprovado records below.
                locValorAnterior = snpDocumentos("vlComprometido").Value
            Else
                locValorAnterior = 0
            End If
            glbServico = "Alteração: N.F. " & Trim(txtnrNota.Text)
        End If

        ' An empty committed value counts as 0 comprovado; otherwise the text is converted on
        ' assignment.
        locValorComprovado = If(txtvlComprometidoNota.Text = "", 0, txtvlComprometidoNota.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, supAbreDynaset, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            sugRollback()
            Exit Sub
        End If

        buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text))

        snpDocumentos.Close()
    End Sub
#End Region
End Class
