''' <summary>
''' No zero member, so an unset status matches neither open nor finished.
''' </summary>
Public Enum StatusBloqueioFornecedor
    EmAberto = 1
    Finalizado = 2
End Enum
