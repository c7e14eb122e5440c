''' <summary>
''' Checks that a chosen account is a child of the synthetic account linked to the LCP, using
''' funValidaEhContaFilho on their codes. Both accounts must be set, through Contrutor or the
''' properties, before Valida is called. Valida always returns True. Failure shows only as a message
''' with code, level and description of both accounts. On success parMensagem is left as the caller
''' passed it.
''' </summary>
Public Class ValidacaoContaFilha
    Implements IValidacaoContaContabil

    Public Sub Contrutor(parCdContaContabilPai As ContaContabilDTO, parcdContaContabilFilha As ContaContabilDTO)

        Me.ContaContabilPai = parCdContaContabilPai

        Me.ContaContabilFilha = parcdContaContabilFilha

    End Sub

    Property ContaContabilPai As ContaContabilDTO
    Property ContaContabilFilha As ContaContabilDTO


    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoContaContabil.Valida
        Dim resultado = funValidaEhContaFilho(ContaContabilFilha.cdConta, ContaContabilPai.cdConta)

        If resultado = False Then
            parMensagem = "Conta contábil informada não é uma conta desdobrada da conta vinculada ao LCP. " & vbCrLf
            parMensagem = parMensagem & vbCrLf
            parMensagem = parMensagem & "Conta contábil sintética informada no LCP: " & vbCrLf
            parMensagem = parMensagem & "Código: " & ContaContabilPai.cdConta & vbCrLf
            parMensagem = parMensagem & "Nível: " & ContaContabilPai.nrNivelConta & vbCrLf
            parMensagem = parMensagem & "Descrição: " & ContaContabilPai.dsConta & vbCrLf
            parMensagem = parMensagem & vbCrLf
            parMensagem = parMensagem & "Conta contábil informada: " & vbCrLf
            parMensagem = parMensagem & "Código: " & ContaContabilFilha.cdConta & vbCrLf
            parMensagem = parMensagem & "Nível: " & ContaContabilFilha.nrNivelConta & vbCrLf
            parMensagem = parMensagem & "Descrição: " & ContaContabilFilha.dsConta & vbCrLf
        End If

        Return True

    End Function
End Class
