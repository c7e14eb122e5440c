''' <summary>
''' 1: Informativa
''' 2: Restritiva
''' </summary>
Public Enum enuRegraValidacaoQtdReqRP
    ''' <summary>
    ''' No member is 0, so an unset rule matches neither option.
    ''' </summary>
    Informativa = 1
    Restritiva = 2
End Enum
