''' <summary>
''' Checks that an account belongs to the LCP's subject group as of DataAlteracao, via
''' fugVerificaGrupoAssunto. Set the properties, directly or with Contrutor, before Valida. Valida
''' always returns True, clears parMensagem first and reports failure only by filling it.
''' </summary>
Public Class ValidacaoContaGrupoAssunto
    Implements IValidacaoContaContabil

    Property CodigoContaContabil As Integer
    Property CodigoGrupoAssunto As Short
    Property DataAlteracao As Date

    Public Sub Contrutor(parcdContaContabil As Integer, parcdGrupoAssunto As Short, pardtAlteracao As Date)
        CodigoContaContabil = parcdContaContabil
        CodigoGrupoAssunto = parcdGrupoAssunto
        DataAlteracao = pardtAlteracao
    End Sub

    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoContaContabil.Valida

        parMensagem = ""

        If fugVerificaGrupoAssunto(CodigoContaContabil, CodigoGrupoAssunto, DataAlteracao) = False Then
            parMensagem = "Conta informada não pertence ao grupo de assunto do LCP."
        End If

        Return True

    End Function
End Class
