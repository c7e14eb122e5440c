''' <summary>
''' Authorization kind for Audesp processes, where 1 is NaoSeAplica.
''' </summary>
Public Enum enuTipoAutorizacao_ProcessoAudesp
    NaoSeAplica = 1
    LicitacaoExclusiva = 2
    TratamentoDiferenciado = 3
End Enum
