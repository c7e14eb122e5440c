''' <summary>
''' Status of an imported sheet item; an unset value reads as OK (0).
''' </summary>
Public Enum enuStatusItemPlanilhaImportacao
    OK = 0
    Novo = 1
    Aviso = 2
    Erro = 3
End Enum
