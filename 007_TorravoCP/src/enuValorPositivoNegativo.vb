''' <summary>
''' enuQualquerValor is 0, so an unset variable reads as enuQualquerValor.
''' </summary>
Public Enum enuValorPositivoNegativo
    enuQualquerValor = 0
    enuSoPositivo = 1
    enuSoNegativo = 2
End Enum
