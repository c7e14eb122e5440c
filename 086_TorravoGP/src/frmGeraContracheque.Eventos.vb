Imports SULibrary
Imports VBLibrary

' The batch operation box's events, which no piece handled: entering it with nothing chosen
' selects the first operation (Inclusão), as reading the bank's settings does; leaving it checks
' it was filled, on the Bradesco tab (1) where the generation sends the user back to it.
Partial Public Class frmGeraContracheque

    Private Sub cbocdOperacaoLote_Enter() Handles cbocdOperacaoLote.Enter
        Try
            If cbocdOperacaoLote.ListIndex = -1 Then
                cbocdOperacaoLote.ListIndex = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cbocdOperacaoLote_Leave() Handles cbocdOperacaoLote.Leave
        Try
            If Not (supValidaCampo(cbocdOperacaoLote)) Then Exit Sub
            If supCampoPreenchidoTab(cbocdOperacaoLote, picTabs, 1) Then
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
