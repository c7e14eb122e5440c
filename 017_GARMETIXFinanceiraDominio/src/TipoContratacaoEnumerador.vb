''' <summary>
''' Contract kinds with explicit, non-consecutive codes: 9, 11, 12, 14 and 99.
''' </summary>
Public Enum TipoContratacaoEnumerador

    OperacaoCredito = 9
    Concessao = 11
    Permissao = 12
    Internacional = 14
    Outros = 99
End Enum
