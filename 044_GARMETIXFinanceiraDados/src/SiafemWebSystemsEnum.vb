Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Sistemas de origem do movimento (Movimento.idSistema), nos códigos de enumSistemaOrigem.
''' </summary>
Public Enum SiafemWebSystemsEnum As Integer
    AdmRes = enumSistemaOrigem.enuSistemaAR
    GestaoPessoas = enumSistemaOrigem.enuSistemaGP
End Enum
