''' <summary>
''' Picks the bank-information service for a numeric bank code, with a general service as the
''' fallback.
''' </summary>
Public NotInheritable Class InformacoesBancariasFactory

    ''' <summary>
    ''' Each call returns a new instance; the numeric case values are bank codes, and each one maps
    ''' to its own bank-specific service.
    ''' </summary>
    Public Shared Function Obter(ByVal parBanco As Integer) As IInformacoesBancariasServico
        Select Case parBanco
            Case 1
                Return New InformacoesBancariasBancoBrasilServico
            Case 33
                Return New InformacoesBancariasSantanderServico
            Case 41
                Return New InformacoesBancariasBanrisulServico
            Case 85
                Return New InformacoesBancariasAilosServico
            Case 104
                Return New InformacoesBancariasCaixaServico
            Case 237
                Return New InformacoesBancariasBradescoServico
            Case 341
                Return New InformacoesBancariasItauServico
            Case 655
                Return New InformacoesBancariasVotorantimServico
            Case 748
                Return New InformacoesBancariasSicrediServico
            Case 756
                Return New InformacoesBancariasBancoobServico
            ' Any code not listed, including 0 or a negative value, gets the general service, so
            ' this method never returns Nothing.
            Case Else
                Return New InformacoesBancariasDemaisBancosServico
        End Select
    End Function

End Class
