''' <summary>
''' enuQualquerValor is 0, so an unset variable reads as enuQualquerValor.
''' </summary>
Public Enum enuValorPositivoNegativo
    enuQualquerValor = 0
    enuSoPositivo = 1
    enuSoNegativo = 2
    ' How the RGF annex lines adjust a computed value (funAjustaValorPositivoNegativo): kept as it
    ' is, negative cancelled to zero, sign inverted, or made absolute.
    mantemValor = enuQualquerValor
    Positivo = enuQualquerValor
    vlPositivo = enuQualquerValor
    calcelaValorNegativo = 3
    InvertePositivoNegativo = 4
    MantemNumeroAbsolutoDoValor = 5
End Enum
