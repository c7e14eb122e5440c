' Shows a lock icon and enables or disables the given controls depending on what the host's
' Bloqueia handler sets.
Imports [AS].Comum

Public Class ucBloqueiaCampo

#Region " Eventos "

    Public Event Bloqueia(ByRef deveBloquear As Boolean, ByRef mensagem As String)

#End Region

#Region " Propriedades "

    Private _mensagem As String

#End Region

#Region " Métodos "

    ''' <summary>
    ''' Host handlers set deveBloquear and the message by reference. The tooltip shows the raw text,
    ''' and the stored message then has line breaks turned into &lt;br/&gt; for the click popup.
    ''' </summary>
    Public Sub VerificaBloqueio(ByVal campos() As Object)

        Dim deveBloquear As Boolean

        RaiseEvent Bloqueia(deveBloquear, _mensagem)

        imgCadeado.Visible = deveBloquear
        imgCadeado.ToolTipText = _mensagem

        _mensagem = Replace(_mensagem, vbCrLf, "<br/>")

        For Each Item In campos
            ' Each item must implement ISUControl, or the cast fails.
            CType(Item, SUControls.ISUControl).Enabled = Not deveBloquear
        Next

    End Sub

#End Region

#Region " Eventos dos Controles "

    Private Sub imgCadeado_Click() Handles imgCadeado.Click
        Try
            ' Clicking shows nothing when no message was provided.
            If String.IsNullOrEmpty(_mensagem) Then
                Exit Sub
            End If
            frmASToolTip.ExibeToolTipGenerica(_mensagem, My.Resources.CaptionInformacao, Me.FindForm(), 0, True, True)
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

#End Region

End Class
