''' <summary>
''' Whether an item is revenue 1, expense 2, or secondary expense 3.
''' </summary>
Public Enum enuTipoRecDesp
    TIPORECEITA = 1
    TipoDespesa = 2
    TipoDespesaSecundaria = 3
End Enum
