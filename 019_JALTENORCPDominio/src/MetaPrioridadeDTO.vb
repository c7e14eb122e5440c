''' <summary>
''' Meta de prioridade de uma ação da LDO: unidade de medida e a quantidade somada das metas físicas.
''' </summary>
Public Class MetaPrioridadeDTO
    Public Property descricaoUnidadeMedida As String
    Public Property quantidadeUnidadeMedida As Decimal
End Class
