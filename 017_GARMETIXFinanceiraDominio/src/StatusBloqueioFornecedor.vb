''' <summary>
''' No zero member, so an unset status matches neither open nor finished.
''' </summary>
Public Enum StatusBloqueioFornecedor
    EmAberto = 1
    Finalizado = 2
    ' Names used by the data and application layers for the same two states.
    Aberto = EmAberto
    Bloqueado = EmAberto
    Desbloqueado = Finalizado
End Enum
