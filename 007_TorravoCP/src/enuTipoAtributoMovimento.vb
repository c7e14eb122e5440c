''' <summary>
''' Atributo do movimento (superávit financeiro): Financeiro e, logo depois, Permanente, na ordem
''' em que fugRetornaTipoAtributoMovimento os lista.
''' </summary>
Public Enum enuTipoAtributoMovimento
    enuTipoAtributoMovimento_Financeiro = 1
    enuTipoAtributoMovimento_Permanente = 2
End Enum
