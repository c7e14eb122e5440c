' Passes a screen description and the accumulated message text to the shared message form in
' CPGeral, which shows them.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class clsMensagemTxt

    Public Sub MostraMensagem(ByVal parDescricaoTela As String, ByVal parMensagem As VBLibrary.AutoStringBuilder)

        CPGeral.frmMensagemForm.MostraMensagem(parDescricaoTela, parMensagem)

    End Sub

End Class
