Imports GARMETIX.Financeira.CP.Dominio

''' <summary>
''' The state of a unit's integration with the CM system (idIntegracao), as StatusIntegracaoCM
''' stores it: pending, or integrated. Any other value reads as an integration still pending.
''' </summary>
Public Enum ENTIDADEINTEGRADA As Short
    Pendente = StatusIntegracaoCM.PENDENTE
    INTEGRADA = StatusIntegracaoCM.ATIVADO
End Enum
