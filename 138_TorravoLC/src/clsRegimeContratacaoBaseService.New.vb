Partial Friend Class clsRegimeContratacaoBaseService

    ''' <summary>
    ''' Regra do regime por estado: sem regra própria do estado, não há o que validar.
    ''' </summary>
    Protected Overridable Sub Valida(parcdFinalidade As Short, parcdRegimeContratacao As Short, parProcesso As IProcesso, parIsConcessao As Boolean, parIdLeiLicitacao As Integer)
    End Sub

End Class
