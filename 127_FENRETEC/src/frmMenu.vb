''' <summary>
''' Menu form that closes on Escape and opens the transmit and query forms as modal dialogs through
''' their My.Forms default instances.
''' </summary>
Public Class frmMenu

    Private Sub frmConsole_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub picTransmitir_Click(sender As Object, e As EventArgs) Handles picTransmitir.Click
        My.Forms.frmTransmitir.ShowDialog()
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        My.Forms.frmConsultar.ShowDialog()
    End Sub

End Class
