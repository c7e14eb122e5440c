''' <summary>
''' Kind of LCP account entry: accounting account, subject group, reference or common element, 1 to
''' 4.
''' </summary>
Public Enum enuTipoContaLCP
    enuContaContabil = 1
    enuGrupoAssunto = 2
    enuReferencia = 3
    enuElementoComum = 4
End Enum
