''' <summary>
''' Executivo is 1 and Legislativo is 2, the reverse of enumPoder. Convert by name, not by
''' value.
''' </summary>
Public Enum enumPODERORGAO
    Executivo = 1
    Legislativo = 2
    Executivo_RPPS = 3
End Enum
