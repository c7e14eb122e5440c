Imports SUControls

Partial Public Class clrPessoa

    ''' <summary>
    ''' The person's name as the eSocial's registration check (qualificação cadastral) takes it:
    ''' letters (accented ones too) and spaces. A key outside them is refused (keyAscii 0); control
    ''' keys such as backspace pass.
    ''' </summary>
    Private Sub BloquearCaracteresEspeciaisConformeQualificacaoCadastral(ByRef keyAscii As Short)
        If keyAscii < 32 Then Exit Sub
        If Not CaracterValidoQualificacaoCadastral(ChrW(keyAscii)) Then keyAscii = 0
    End Sub

    ''' <summary>Takes out of the field what the typing filter would have refused (pasted text).</summary>
    Private Sub RemoveCaracteresInvalidos(ByVal parCampo As ISUMask)
        Dim texto As String = parCampo.Text
        Dim limpo As New System.Text.StringBuilder(texto.Length)
        For Each c As Char In texto
            If CaracterValidoQualificacaoCadastral(c) Then limpo.Append(c)
        Next
        If limpo.Length <> texto.Length Then parCampo.Text = limpo.ToString()
    End Sub

    Private Shared Function CaracterValidoQualificacaoCadastral(ByVal c As Char) As Boolean
        Return Char.IsLetter(c) OrElse c = " "c
    End Function

End Class
