''' <summary>
''' The module a phase entry comes from, passed where the entry's menu level goes: the process
''' entries that the pregão's helpers add are items of the menu (level 3).
''' </summary>
Public Enum ModuloOrigem
    Pregao = 3
End Enum
