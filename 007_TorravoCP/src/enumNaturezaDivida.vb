''' <summary>
''' Debt nature: securities, contractual, and two kinds of court-ordered debt split by a cutoff
''' date.
''' </summary>
Public Enum enumNaturezaDivida

    enumNaturezaDivida_Mobiliaria = 1
    enumNaturezaDivida_Contratual = 2
    enumNaturezaDivida_PrecatoriosPosteriores05052000 = 3
    enumNaturezaDivida_PrecatoriosAnteriores05052000 = 4

End Enum
