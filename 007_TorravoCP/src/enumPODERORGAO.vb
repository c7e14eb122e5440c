''' <summary>
''' Executivo is 1 and Legislativo is 2, the reverse of enumPoder. Convert by name, not by
''' value.
''' </summary>
Public Enum enumPODERORGAO
    Executivo = 1
    Legislativo = 2
    Executivo_RPPS = 3
    ' Other names the callers give them.
    ExecutivoRPPSMunicipal = Executivo_RPPS
    Executivo_RPPS_Municipal = Executivo_RPPS
    Executivo_Não_RPPS_Municipal = Executivo
End Enum
