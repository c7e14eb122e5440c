''' <summary>The kinds of mask the program keeps, by the number of decimal places their masks
''' carry: the quantity of material has four.</summary>
Public Enum enuClasseMascara As Short
    cmQuantidadeMaterial = 4
End Enum
