' Gives the AR parameters form its keyboard close, its input-error messages for three grids, and
' buttons that open the shared TCE table lookup form. The three lookup buttons differ only in the
' Tag value they set before showing that form.
Imports JALTENOR.CP.Forms
Imports JALTENOR.AR.Repositorio
Imports JALTENOR.AR.Dominio


Partial Public Class frmParametrosAR
    Inherits Form

    ''' <summary>
    ''' Reacts to keys typed inside child controls only when the form's KeyPreview is enabled.
    ''' </summary>
    Private Sub frmParametrosAR_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Handling DataError replaces the grid's default error dialog with this message about the
    ''' matching TCE table.
    ''' </summary>
    Private Sub dgvTipoUtilizacaoImovel_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvTipoUtilizacaoImovel.DataError
        MsgBox("Conteúdo inválido. Por favor, informe o valor correspondente à tabela do TCE: Tipo de Utilização do Imóvel.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
    End Sub
    Private Sub dgvTipoImovel_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvTipoImovel.DataError
        MsgBox("Conteúdo inválido. Por favor, informe o valor correspondente à tabela do TCE: Tipo de Imóvel.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
    End Sub
    Private Sub dgvTipoCondicaoContribuinte_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvTipoCondicaoContribuinte.DataError
        MsgBox("Conteúdo inválido. Por favor, informe o valor correspondente à tabela do TCE: Tipo de Condição do Contribuinte.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' My.Forms gives the default instance, so repeated clicks reuse one lookup form, and Tag
        ' is set before Show runs.
        My.Forms.frmConsultaTabelaTCE.Tag = 90
        My.Forms.frmConsultaTabelaTCE.Show()
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        My.Forms.frmConsultaTabelaTCE.Tag = 91
        My.Forms.frmConsultaTabelaTCE.Show()
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        My.Forms.frmConsultaTabelaTCE.Tag = 92
        My.Forms.frmConsultaTabelaTCE.Show()
    End Sub
End Class
