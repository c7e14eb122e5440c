''' <summary>
''' The module whose events frmEvento lists, passed in its "Modulo|" parameter: the phases' event
''' entries all pass the bidding's (1).
''' </summary>
Public Enum enuModuloEvento
    Licitacao = 1
    Licitacoes = Licitacao
End Enum
