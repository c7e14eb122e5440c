''' <summary>
''' Two integer enumerations: three option choices from zero, and a three-valued adjustment flag
''' where Nao is 0.
''' </summary>
Public Enum EnumOpcao
    ContaContabil = 0
    Classificacao = 1
    Localizacao = 2
End Enum
Public Enum Enum_InMovtoAjuste
    Nao = 0
    Estorno_Exercicio_Anterior = 1
    Estorno_Mesmo_Exercicio = 2
End Enum
