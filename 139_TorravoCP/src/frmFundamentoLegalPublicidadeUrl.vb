' Dialog for editing one URL. The caller sets Url before showing it; Load copies it into the text
' box; saving validates the text, stores the trimmed value back in Url and closes with OK. A label
' counts the characters left before the text box's MaxLength.
Imports VB = Microsoft.VisualBasic
Imports SULibrary

Public Class frmFundamentoLegalPublicidadeUrl

  Public Property Url() As String

#Region "Eventos"

  Private Sub urlButtonBar_Grava() Handles sbbButtonBar.Grava

    ' Invalid input leaves Url unchanged and DialogResult unset, so the dialog stays open.
    If Not GARMETIX.Financeira.Utils.FuncoesValidacaoGenericas.FugValidaURL(txtDescricaoUrl.Text) Then

      supSMsgBox("A URL informada não é válida.", 48)

      Exit Sub

    End If

    Me.Url = txtDescricaoUrl.Text.Trim()

    Me.DialogResult = Windows.Forms.DialogResult.OK

  End Sub

  Private Sub RetornarCaracteresRestantesDescricao()

    If Not String.IsNullOrWhiteSpace(txtDescricaoUrl.Text) Then

      ' For example, a MaxLength of 500 with 20 characters typed gives 480.
      Dim CaracteresRestantes = txtDescricaoUrl.MaxLength - txtDescricaoUrl.Text.Count

      lblContador.Text = "Caracteres restantes: " & CaracteresRestantes.ToString.PadLeft(4, VB.Strings.Chr(32))

    End If

  End Sub

  Private Sub txtDescricaoUrl_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    RetornarCaracteresRestantesDescricao()

  End Sub

  Private Sub frmFundamentoLegalPublicidadeUrl_Load() Handles MyBase.Load

    txtDescricaoUrl.Text = Url

    RetornarCaracteresRestantesDescricao()

  End Sub

  Private Sub txtDescricaoUrl_TextChanged(sender As Object, e As EventArgs) Handles txtDescricaoUrl.TextChanged

    RetornarCaracteresRestantesDescricao()

  End Sub

#End Region

End Class
