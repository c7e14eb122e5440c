' Opens frmObservacaoExpandida on the given text and writes the form's Observacao back through the
' ByRef argument once it closes. The first overload opens the form through ChamaFormulario with a
' parent form and optional informational text. The second overload uses a plain ShowDialog with no
' parent and no informational text.
Imports SUControls

Public Class clsObservacaoExpandida

    Public Shared Sub ChamaTelaObservacaoExpandida(ByRef pObservacao As String, pFormPai As ISUForm, pMaxLenght As Integer, pPermiteEdicao As Boolean, Optional pTitulo As String = "Observações", Optional callback As Func(Of String, Boolean) = Nothing, Optional pExibeInformativo As Boolean = False, Optional pInformativo As String = Nothing)

        Dim frmObservacao As New frmObservacaoExpandida(pObservacao, pMaxLenght, pPermiteEdicao, pTitulo, callback, pExibeInformativo, pInformativo)

        frmObservacao.ChamaFormulario(pFormPai)
        ' This read happens after the form returns, so the caller's variable receives the text as
        ' it was when the form closed.
        pObservacao = frmObservacao.Observacao

    End Sub

    Public Shared Sub ChamaTelaObservacaoExpandida(ByRef pObservacao As String, pMaxLenght As Integer, pPermiteEdicao As Boolean, Optional pTitulo As String = "Observações", Optional callback As Func(Of String, Boolean) = Nothing)

        Dim frmObservacao As New frmObservacaoExpandida(pObservacao, pMaxLenght, pPermiteEdicao, pTitulo, callback, False, Nothing)

        frmObservacao.ShowDialog()
        pObservacao = frmObservacao.Observacao

    End Sub

End Class
