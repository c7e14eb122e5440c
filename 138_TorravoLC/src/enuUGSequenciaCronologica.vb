''' <summary>
''' A unit's idTipoInstituicao (funRetornaTipoUG): 1 is the direct administration, whose units
''' follow one chronological sequence.
''' </summary>
Public Enum enuUGSequenciaCronologica
    Direta = 1
End Enum
