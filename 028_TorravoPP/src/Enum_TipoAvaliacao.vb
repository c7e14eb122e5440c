''' <summary>
''' Valuation type codes from 1; the unassigned members follow as 2 and 3.
''' </summary>
Public Enum Enum_TipoAvaliacao
    REAVALIACAO = 1
    REDUCAO_ATIVO_VALOR_RECUPERAVEL
    Avaliacao_Zerada
End Enum
