''' <summary>
''' Electronic bank-order mode: not used (1), bordereau (2) or processing the return (3).
''' </summary>
Public Enum enuOrdemBancariaEletronica
    enuNaoUsaOBE = 1
    enuUsaBordero = 2
    enuProcessaRetornoOBE = 3

End Enum
