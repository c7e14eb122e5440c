' Builds the list of checks a movement date must pass for a given management unit. Whether the
' authenticator check joins the list depends on AutenticadoraServico. The exercício, blocked-date
' and expiry checks are always added after it, in that order.
Imports SULibrary.JalbeniaInfra

Public Class FactoryDataMovimento

    Public Function ObterValidacao(ByVal parCdUnidadeGestora As Short, ByVal pardtMovimento As Date, ByRef parMensagem As String, ByRef parListaValidacao As IColecao) As Boolean

        On Error GoTo trata_erro

        ' A list supplied by the caller is appended to, not replaced.
        If parListaValidacao Is Nothing Then
            parListaValidacao = New Colecao
        End If

        Dim llAutenticacao As New AutenticadoraServico
        Dim llTrabalhaComAutenticadora As Boolean
        ' If the lookup fails, or sets a message without failing, the method returns False before
        ' any check is added.
        If (Not llAutenticacao.UsarAutenticacao(llTrabalhaComAutenticadora, parMensagem)) Then
            ObterValidacao = False
            Exit Function
        End If

        If parMensagem <> "" Then
            ObterValidacao = False
            Exit Function
        End If

        Dim llValidacao As IValidacaoDataMovimento

        If llTrabalhaComAutenticadora Then
            llValidacao = New ValidacaoDataAutenticadora
            llValidacao.Construtor(parCdUnidadeGestora, pardtMovimento)
            parListaValidacao.Adiciona(llValidacao)
        End If

        llValidacao = New ValidacaoDataExercicio
        llValidacao.Construtor(parCdUnidadeGestora, pardtMovimento)
        parListaValidacao.Adiciona(llValidacao)

        llValidacao = New ValidacaoDataBloqueada
        llValidacao.Construtor(parCdUnidadeGestora, pardtMovimento)
        parListaValidacao.Adiciona(llValidacao)

        llValidacao = New ValidacaoDataExpiracao
        llValidacao.Construtor(parCdUnidadeGestora, pardtMovimento)
        parListaValidacao.Adiciona(llValidacao)


        ObterValidacao = True

        On Error Resume Next
        llAutenticacao = Nothing
        Exit Function

' Any runtime error ends here with the default False result and a fixed message; checks added
' before the error stay in the list.
trata_erro:
        parMensagem = "Ocorreu um problema ao obter as validações da data de movimentação."
    End Function
End Class
