''' <summary>
''' Picks which management units the PPA covers: only the unit, only the group, all but the direct
''' or the consolidated, or all.
''' </summary>
Public Enum enuTipoPPAGrupoUnidadeGestora
    enuPPAGrupoUnidadeGestoraSomenteUG = 1
    enuPPAGrupoUnidadeGestoraSomenteGrupo = 2
    enuPPAGrupoUnidadeGestoraMenosDireta = 3
    enuPPAGrupoUnidadeGestoraMenosConsolidado = 4
    enuPPAGrupoUnidadeGestoraTodas = 5
End Enum
