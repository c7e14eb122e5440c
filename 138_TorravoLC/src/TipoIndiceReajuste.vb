''' <summary>
''' IndiceReajuste.tpIndiceReajuste of the index a process's prices are updated by (2, as
''' funSnapshot_IndiceAtualizacao reads the update index).
''' </summary>
Public Enum TipoIndiceReajuste
    PRECOS = 2
End Enum
