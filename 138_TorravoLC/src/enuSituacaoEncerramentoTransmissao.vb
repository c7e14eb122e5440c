Public Enum enuSituacaoEncerramentoTransmissao
    ''' <summary>
    ''' Pendente is 0, the value held when nothing is assigned.
    ''' </summary>
    Pendente = 0
    TransmissaoEncerrada = 1
    Todos = 2
    NaoSeAplica = 3
    ' The name the Licitacon remittance gives the pending one.
    TransmissaoPendente = Pendente
End Enum
