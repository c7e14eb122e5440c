''' <summary>
''' The first two members take the implicit values 0 and 1, then FiltroMedicao is fixed at 3.
''' </summary>
Public Enum enuOrigemChamada
    FiltroProcesso
    FiltroRequsicao
    FiltroMedicao = 3
End Enum
