''' <summary>
''' Main MDI window whose menu handlers close this window, open the accountability panel form as an
''' MDI child, and show the transmission form.
''' </summary>
Public Class mdiPrincipalCP

    Private Sub SairToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SairToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub PainelDePrestaçãoDeContasTCESCeSfingeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PainelDePrestaçãoDeContasTCESCeSfingeToolStripMenuItem.Click

        Dim confirmacao As Boolean = False

        ' Open forms are scanned so that an existing panel is focused instead of a second one
        ' being created; a new child is created only when none was found.
        For Each tela As Form In Application.OpenForms
            If TypeOf tela Is JALTENOR.CP.Forms.frmESfinge Then
                tela.Focus()
                confirmacao = True
            End If
        Next

        If confirmacao = False Then
            Dim txt As New JALTENOR.CP.Forms.frmESfinge
            txt.MdiParent = Me
            txt.Show()

        End If

    End Sub

    Private Sub TransmitirArquivosParaFENRETECToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransmitirArquivosParaFENRETECToolStripMenuItem.Click

        frmTransmitir.Show()

    End Sub

    Private Sub mdiPrincipalCP_Load()

        If Torravo.CP.modConstantesGerais.glbExercicio >= 2022 Then
            Me.TransmitirArquivosParaFENRETECToolStripMenuItem.Visible = False

        End If

    End Sub
End Class
