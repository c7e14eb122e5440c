Imports GARMETIX.Financeira.Dominio


Partial Public Class ValidacaoEmenta

    ''' <summary>
    ''' Critica a operação da ementa pela regra da Unidade da Federação
    ''' </summary>
    ''' <param name="parcdEmenta">Codigo da Ementa</param>
    ''' <param name="parUfPrefeitura">Unidade da Federaçao</param>
    ''' <param name="parOperacao">Tipo de Credito (Orcamentario/Especial/Extraordinario)</param>
    ''' <param name="parReducao">Utiliza Reducao? (True/False)</param>
    ''' <param name="parReestima">Utiliza Reestima? (True/False)</param>
    ''' <returns>True quando a regra passar, e False quando a regra falhar (o inverso das CriticaRegra)</returns>
    Private Function CriticaOperacao(ByVal parcdEmenta As Short, ByVal parUfPrefeitura As String, ByVal parOperacao As TipoCreditoEnum, ByVal parReducao As Boolean, ByVal parReestima As Boolean) As Boolean
        ' Same state table as RetornarOperacao and RetornaReducaoReestimativa.
        Select Case parUfPrefeitura
            Case "ES"
                Return Not CriticaRegraES(parcdEmenta, parOperacao, parReducao, parReestima)
            Case "MG"
                Return Not CriticaRegraMG(parcdEmenta, parOperacao, parReducao, parReestima)
            Case "PR"
                Return Not CriticaRegraPR(parcdEmenta, parOperacao, parReducao, parReestima)
            Case "SC"
                Return Not CriticaRegraSC(parcdEmenta, parOperacao, parReducao, parReestima)
            Case "RJ"
                Return Not CriticaRegraRJ(parcdEmenta, parOperacao, parReducao, parReestima)
            Case "SP"
                Return Not CriticaRegraSP(parcdEmenta, parOperacao, parReducao, parReestima)
            Case "RS"
                Return Not CriticaRegraRS(parcdEmenta, parOperacao, parReducao)
            Case Else
                Return Not CriticaRegraDemaisEstados(parcdEmenta, parOperacao, parReducao, parReestima)
        End Select
    End Function

End Class
