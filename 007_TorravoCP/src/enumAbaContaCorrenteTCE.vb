''' <summary>
''' Tab index of the TCE current-account form, from 0: specification, accounts, rules.
''' </summary>
Public Enum enumAbaContaCorrenteTCE
    enuAbaContaCorrenteTCE_Especificacao = 0
    enuAbaContaCorrenteTCE_ContasContabeis = 1
    enuAbaContaCorrenteTCE_RegrasContabilizacao = 2
End Enum
