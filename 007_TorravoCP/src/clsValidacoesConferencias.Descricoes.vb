Partial Public Class clsValidacoesConferencias

    ''' <summary>
    ''' The id a system rule is kept under in PPARegrasValidacoes ("VC" and the rule's number, as the
    ''' later registrations write it with $"VC{...:D}"), which funValidate_ &amp; id then runs.
    ''' </summary>
    Private Function Descricoes(ByVal parValidacao As enuValidacoes) As String
        Return "VC" & CInt(parValidacao).ToString()
    End Function

End Class
