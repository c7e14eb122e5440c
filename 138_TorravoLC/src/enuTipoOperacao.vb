''' <summary>
''' Operation codes 0 to 2; tpInsert and tpUpdate are second names for 0 and 1.
''' </summary>
Public Enum enuTipoOperacao
    Inclusao = 0
    Alteracao = 1
    Exclusao = 2
    tpInsert = Inclusao
    tpUpdate = Alteracao
End Enum
