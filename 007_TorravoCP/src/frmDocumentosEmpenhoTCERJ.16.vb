' Handles the payment-date fields on the document and payroll tabs. Leaving a field validates the
' date, then runs a payment lookup. When no payment matches, a message is shown and focus returns
' to the field. Both handlers share locdtPagamento with the lookup routines and read it after the
' call to decide the outcome.
Imports SULibrary.modSULIB

Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

#Region "NotaFiscal - Folha De Pagamento"

    Private Sub mskDtPagamentoDoc_ButtonClick() Handles mskDtPagamentoDoc.ButtonClick
        ' If the calendar returns False, focus goes back to the date field.
        If Not fugMostraTelaCalendario(Me, mskDtPagamentoDoc) Then
            supVoltaCampo(mskDtPagamentoDoc)
        End If
    End Sub

    Private Sub mskDtPagamentoDoc_Leave() Handles mskDtPagamentoDoc.Leave
        If Not supValidaCampo(mskDtPagamentoDoc) Then Exit Sub
        If Not FunValidarData(mskDtPagamentoDoc) Then Exit Sub

        ' Only a changed date triggers a lookup. An empty locdtPagamento is first filled from
        ' locData.
        If mskDtPagamentoDoc.Text <> locdtPagamento Then
            If locdtPagamento = "" Then
                locdtPagamento = CStr(locData)
            End If
            DataPagamento()
            ' An empty locdtPagamento after DataPagamento is treated as no payment on that date.
            If locdtPagamento = "" Then
                supSMsgBox("Não existe pagamento nesta Data", vbInformation)
                supVoltaCampo(mskDtPagamentoDoc)
            End If
        End If
    End Sub

    Private Sub mskdtPagamentoFolha_Leave(sender As Object, e As EventArgs) Handles mskdtPagamentoFolha.Leave
        If Not supValidaCampo(mskdtPagamentoFolha) Then Exit Sub
        If Not FunValidarData(mskdtPagamentoFolha) Then Exit Sub

        If Not String.IsNullOrWhiteSpace(mskdtPagamentoFolha.Text) Then
            DataPagamentoFolha()
            ' The date counts as matched only when the lookup leaves locdtPagamento equal to the
            ' typed text.
            If mskdtPagamentoFolha.Text <> locdtPagamento Then
                supSMsgBox("Não existe pagamento nesta Data", vbInformation)
                supVoltaCampo(mskdtPagamentoFolha)
            End If
        End If
    End Sub

#End Region

#Region "EVENTOS DO FORM"

    Private Sub SairDoForm()
        ' Leaving and closing both unload the form the same way.
        VBLibrary.VB6Methods.Unload6(Me)
    End Sub

    Private Sub FecharForm()
        VBLibrary.VB6Methods.Unload6(Me)
    End Sub

#End Region

#Region "Enumeradores"

    ''' <summary>
    ''' Tab values start at 1, not 0.
    ''' </summary>
    Private Enum EnumAbaDocumentosEmpenhos
        AbaNotaFiscal = 1
        AbaRecibo = 2
        AbaBilhete = 3
        AbaFolhaPagto = 4
        AbaDiaria = 5
        AbaDoctosDiversos = 6
    End Enum

#End Region

End Class
