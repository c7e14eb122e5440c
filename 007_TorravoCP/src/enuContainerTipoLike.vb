''' <summary>
''' Chooses where a LIKE match sits: anywhere (1), at the start (2) or at the end (3).
''' </summary>
Public Enum enuContainerTipoLike
    enuEntre = 1
    enuIniciaCom = 2
    enuTerminaCom = 3
End Enum
