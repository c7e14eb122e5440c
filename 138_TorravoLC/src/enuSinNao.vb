''' <summary>
''' A yes/no column as LC writes it (-1 yes, as VB's True, 0 no; e.g. inPossuiPermissao = -1,
''' INCREDENCIAMENTO), and funVerificaProcessoConcessao's 0 for no concession.
''' </summary>
Public Enum enuSinNao
    Nao = 0
    Sim = -1
End Enum
