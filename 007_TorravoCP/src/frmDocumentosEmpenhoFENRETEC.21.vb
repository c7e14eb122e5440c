' Validates the committed amount typed for a note and for a receipt. The Leave handlers skip all
' checks when focus moves to certain tab or document controls. Otherwise they turn an empty entry
' into zero, format it and cap it at the document's own value. They then query ValoresEmpenho for
' the paid-minus-proven balance of the empenho identified by sub-empenho, year label, empenho
' number and unit code. The committed amount must not exceed that balance, plus locValorAnterior
' when locAltera is nonzero. Both Leave handlers reuse glbSQL and snpValoresEmpenho, closing the
' recordset on each path that opened it.
Imports SULibrary

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    Private Sub txtVlComprometidoNota_Leave() Handles txtvlComprometidoNota.Leave
        ' Moving focus to any of these controls ends the handler before any validation.
        If Me.ActiveControl6 Is picTabs Then Exit Sub
        If Me.ActiveControl6 Is txtnrNota Then Exit Sub
        If Me.ActiveControl6 Is txtRecibo Then Exit Sub
        If Me.ActiveControl6 Is txtBilhete Then Exit Sub
        If Me.ActiveControl6 Is mskAnoFolha Then Exit Sub
        If Me.ActiveControl6 Is txtMatriculaDiaria Then Exit Sub
        If Me.ActiveControl6 Is txtDocumento Then Exit Sub
        If supValidaCampo(txtvlComprometidoNota) = False Then Exit Sub

        ' An empty field becomes "0" so the numeric check and the later CDec calls have a number
        ' to convert.
        If txtvlComprometidoNota.Text = "" Then txtvlComprometidoNota.Text = "0"
        If supNumericoPreenchido(txtvlComprometidoNota, False) = False Then Exit Sub

        '30/06/2003: estava dando type mismatch qdo vazio
        supFormataConteudo(txtvlComprometidoNota)

        'Verificar se VlComprometido é maior que ValorNotas
        If CDec(txtvlComprometidoNota.Text) > CDec(txtValorNota.Text) Then
            ' The amount is replaced by the note value and formatted again, and execution goes on,
            ' so the balance check below tests the capped amount.
            supSMsgBox("Valor comprometido maior que valor da nota!", vbCritical)
            txtvlComprometidoNota.Text = txtValorNota.Text
            supFormataConteudo(txtvlComprometidoNota)
            supVoltaCampo(txtvlComprometidoNota)
        End If

        ' Sums vlPago minus vlComprovado over matching rows; rows paid 1000 and proven 400, plus
        ' paid 500 and proven 500, give VlAPrestar 600.
        glbSQL = "SELECT SUM(vlPago - vlComprovado) As VlAPrestar FROM ValoresEmpenho"
        glbSQL = glbSQL & " WHERE nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
        ' Quotes in the empenho number are doubled to keep the SQL literal intact; numeric keys
        ' pass through Val, so non-numeric text becomes 0.
        glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(CType(lblAno, VBLibrary.VB6Label).Caption) & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        ' If the recordset cannot be opened, the mouse pointer is reset and the balance check is
        ' skipped.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ORDERED_TABLE_VIEW, glbPlataforma, snpValoresEmpenho) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If locAltera = 0 Then
            ' With no matching rows the SUM is Null and counts as 0, so any positive amount is
            ' rejected here.
            If CDec(txtvlComprometidoNota.Text) > If(IsNull(snpValoresEmpenho!VlAPrestar.Value), 0, snpValoresEmpenho!VlAPrestar.Value) Then
                supSMsgBox("Valor maior que valor pago!", vbCritical)
                supVoltaCampo(txtvlComprometidoNota)
                snpValoresEmpenho.Close()
                Exit Sub
            End If
        Else
            ' In the other mode the stored amount is added to the balance; balance 600 and
            ' locValorAnterior 200 allow up to 800.
            locvlCalculo = snpValoresEmpenho!VlAPrestar.Value + locValorAnterior
            If CDec(txtvlComprometidoNota.Text) > locvlCalculo Then
                supSMsgBox("Valor maior que valor pago!", vbCritical)
                ' On rejection the field goes back to the stored amount rather than being capped
                ' at the balance.
                txtvlComprometidoNota.Text = locValorAnterior
                supVoltaCampo(txtvlComprometidoNota)
                snpValoresEmpenho.Close()
                Exit Sub
            End If
        End If
        snpValoresEmpenho.Close()
    End Sub

    Private Sub txtVlComprometidoRecibo_Enter() Handles txtvlComprometidoRecibo.Enter
        ' When locAltera is 0 and the field has text, it is cut down to the receipt value before
        ' editing; e.g. receipt 300 and committed 450 leaves 300.
        If locAltera = 0 And txtvlComprometidoRecibo.Text <> "" Then
            If CDec(txtValorRecibo.Text) < CDec(txtvlComprometidoRecibo.Text) Then txtvlComprometidoRecibo.Text = txtValorRecibo.Text
        End If
        supTiraFormatoNumerico(txtvlComprometidoRecibo)
    End Sub

    ''' <summary>
    ''' KeyCode is passed ByRef, so the shared helper can change the key seen by the control.
    ''' </summary>
    Private Sub txtVlComprometidoRecibo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlComprometidoRecibo.KeyDown
        supVerificaTeclasEspeciais(txtvlComprometidoRecibo, KeyCode)
    End Sub

    Private Sub txtVlComprometidoRecibo_KeyPress(ByRef KeyAscii As Short) Handles txtvlComprometidoRecibo.KeyPress
        ' KeyAscii is ByRef, letting supInputNumerico alter or cancel the typed character.
        supInputNumerico(txtvlComprometidoRecibo, KeyAscii)
    End Sub

    ''' <summary>
    ''' Follows the note handler step by step, using the receipt value and receipt field instead.
    ''' </summary>
    Private Sub txtVlComprometidoRecibo_Leave() Handles txtvlComprometidoRecibo.Leave
        If Me.ActiveControl6 Is picTabs Then Exit Sub
        If Me.ActiveControl6 Is txtnrNota Then Exit Sub
        If Me.ActiveControl6 Is txtRecibo Then Exit Sub
        If Me.ActiveControl6 Is txtBilhete Then Exit Sub
        If Me.ActiveControl6 Is mskAnoFolha Then Exit Sub
        If Me.ActiveControl6 Is txtMatriculaDiaria Then Exit Sub
        If Me.ActiveControl6 Is txtDocumento Then Exit Sub
        If supValidaCampo(txtvlComprometidoRecibo) = False Then Exit Sub

        If txtvlComprometidoRecibo.Text = "" Then txtvlComprometidoRecibo.Text = "0"
        If supNumericoPreenchido(txtvlComprometidoRecibo, False) = False Then Exit Sub

        '30/06/2003: estava dando type mismatch qdo vazio
        supFormataConteudo(txtvlComprometidoRecibo)

        'Verificar se VlComprometido é maior que ValorRecibo
        If CDec(txtvlComprometidoRecibo.Text) > CDec(txtValorRecibo.Text) Then
            supSMsgBox("Valor comprometido maior que valor do recibo!", vbCritical)
            ' As for the note, the receipt value replaces the amount and the balance check still
            ' runs on it.
            txtvlComprometidoRecibo.Text = txtValorRecibo.Text
            supFormataConteudo(txtvlComprometidoRecibo)
            supVoltaCampo(txtvlComprometidoRecibo)
        End If
        ' Uses the same balance query and keys as the note handler.
        glbSQL = "SELECT SUM(vlPago - vlComprovado) As VlAPrestar FROM ValoresEmpenho"
        glbSQL = glbSQL & " WHERE nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
        glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(CType(lblAno, VBLibrary.VB6Label).Caption) & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ORDERED_TABLE_VIEW, glbPlataforma, snpValoresEmpenho) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If locAltera = 0 Then
            ' A Null sum counts as 0 here as well.
            If CDec(txtvlComprometidoRecibo.Text) > If(IsNull(snpValoresEmpenho!VlAPrestar.Value), 0, snpValoresEmpenho!VlAPrestar.Value) Then
                supSMsgBox("Valor maior que valor pago!", vbCritical)
                supVoltaCampo(txtvlComprometidoRecibo)
                snpValoresEmpenho.Close()
                Exit Sub
            End If
        Else
            ' Adds the stored amount to the balance, as the note handler does.
            locvlCalculo = snpValoresEmpenho!VlAPrestar.Value + locValorAnterior
            If CDec(txtvlComprometidoRecibo.Text) > locvlCalculo Then
                supSMsgBox("Valor maior que valor pago!", vbCritical)
                txtvlComprometidoRecibo.Text = locValorAnterior
                supVoltaCampo(txtvlComprometidoRecibo)
                snpValoresEmpenho.Close()
                Exit Sub
            End If
        End If
        ' Closed on the path where the amount passes the balance check.
        snpValoresEmpenho.Close()
    End Sub

End Class
