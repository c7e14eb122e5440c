' A form that centers itself, clears its screen and loads its information when opened.
' ConsultaCampoBoletim fills a masked text box and its description label with a code chosen from a
' lookup dialog, and keeps the chosen item in the form-level _campoboletim field.
Partial Public Class frmParametrosAR
    Inherits System.Windows.Forms.Form

    Private WithEvents btnFiltrarFracaoIdeal As System.Windows.Forms.Button
    Private WithEvents btnFiltrarEnviaCadastro As System.Windows.Forms.Button
    Private WithEvents btnFiltrarLogradouro As System.Windows.Forms.Button
    Private WithEvents btnFiltrarBairro As System.Windows.Forms.Button
    Private WithEvents btnFiltrarComplementoEndereco As System.Windows.Forms.Button
    Private WithEvents btnFiltrarNumeroImovel As System.Windows.Forms.Button

#Region "[VARIAVEIS]"

#End Region

    ''' <summary>
    ''' Clearing runs before loading, so the clear step does not act on values that have just been
    ''' loaded.
    ''' </summary>
    Private Sub frmParametrosAR_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToScreen()
        LimparTela()
        carregarInformacoes()
    End Sub

    Private Sub ConsultaCampoBoletim(ByRef campoTexto As MaskedTextBox, ByRef descricao As Label)

        Dim formConsulta As New frmConsultaCampoBoletim

        Try

            campoTexto.Focus()

            Dim lista
            ' The lookup list depends on the control's Name: these two fields get an extra "A"
            ' argument, so renaming either control changes which list it receives.
            If campoTexto.Name = "mskComplementoEndereco" Or campoTexto.Name = "mskEnviaCadastro" Then
                lista = dadosCampoBoletim.ObterCampoBoletim(1, "A")
            Else
                lista = dadosCampoBoletim.ObterCampoBoletim(1)
            End If

            ' If no list comes back, the dialog is skipped and both fields stay unchanged.
            If Not lista Is Nothing Then

                formConsulta.DataSource = lista
                formConsulta.ShowDialog()

                ' Closing without a selection clears the label only when the text box is already
                ' empty, so an existing code and its description survive a cancel.
                If formConsulta.ItemSelecionado Is Nothing Then
                    If campoTexto.Text = String.Empty Then
                        descricao.Text = String.Empty
                        campoTexto.Text = String.Empty
                        campoTexto.Focus()
                    End If
                Else
                    _campoboletim = formConsulta.ItemSelecionado
                    descricao.Text = _campoboletim.Descricao
                    campoTexto.Text = _campoboletim.Codigo
                End If

            End If

        Catch ex As Exception

            ' Any failure in the lookup or the dialog is shown to the user instead of being passed
            ' on.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            formConsulta = Nothing

        End Try

    End Sub

End Class
