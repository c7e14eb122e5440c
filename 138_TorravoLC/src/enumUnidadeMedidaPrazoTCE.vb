''' <summary>
''' Deadline unit: 0 uninformed (the default), 1 days, 2 months.
''' </summary>
Public Enum enumUnidadeMedidaPrazoTCE
    Nao_Informado = 0
    Dia = 1
    Mes = 2
End Enum
