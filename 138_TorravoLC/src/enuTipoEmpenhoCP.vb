''' <summary>
''' Numbers three commitment types from 1 to 3, so zero, a variable's default, names none.
''' </summary>
Public Enum enuTipoEmpenhoCP
    Tipo_Ordinario = 1
    Tipo_Global = 2
    Tipo_Estimativa = 3
End Enum
