''' <summary>
''' Scope of the item sequence for MEEPP quotas: per lot (0) or per process (1).
''' </summary>
Public Enum enuSequencialItensCotasMEEPP
    PorLote = 0
    PorProcesso = 1
End Enum
