''' <summary>
''' The kind of a revenue deduction (idDeducaoReceita): the numbers that modMotorRegras'
''' fugRetornaIdDeducaoReceita gives for each pair of history codes that clsDeducaoReceita's
''' CalculaHistoricoPadrao picks (582/583 renúncia, 584/585 restituição, ...).
''' </summary>
Public Enum enuIdentificadorDeducao
    Renuncia = 1
    Restituicao = 2
    DescontoConcedido = 3
    FUNDEB = 4
    Compensacao = 5
    Retificacao = 6
    OutrasDeducoes = 7
End Enum
