''' <summary>
''' Entry type codes counting up from Compra = 1 to Outras_Incorporacoes = 14, small enough for the
''' Short CdTpIngresso fields.
''' </summary>
Public Enum Enum_TipoIngresso
    Compra = 1
    Locacao
    COMODATO
    Doacao
    Reposicao_Ressarcimento
    Construcao
    Dacao_Em_Pagamento
    Desapropriacao
    Permuta
    Transferencia
    Achamento_Descoberta
    Sentenca_Judicial
    Fabricacao
    Outras_Incorporacoes
End Enum
