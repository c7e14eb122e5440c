''' <summary>
''' Integer codes for the three kinds of common element, numbered 1 to 3.
''' </summary>
Public Enum enumTipoElementoComum As Integer
    enuTipoElementoReferencia = 1
    enuTipoElementoContaContabil = 2
    enuTipoElementoContaCorrenteTCE = 3
End Enum
