''' <summary>
''' How a phase entry of the public call is treated, passed where the entry's menu level goes: an
''' entry treated by its permission is an item of the menu (level 3).
''' </summary>
Public Enum enuTrataModoCP
    TrataPermissao = 3
End Enum
