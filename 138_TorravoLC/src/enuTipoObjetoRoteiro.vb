''' <summary>
''' Object a route applies to: Nenhum at zero, which is also the default, then Requisicao and
''' Processo.
''' </summary>
Public Enum enuTipoObjetoRoteiro
    Nenhum = 0
    Requisicao = 1
    Processo = 2
End Enum
