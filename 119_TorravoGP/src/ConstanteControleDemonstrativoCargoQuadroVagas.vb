''' <summary>
''' What a position's vacancy control is checked against (RetornaControleQuadroVagasEmpresa's PCondicao):
''' the numbers 065's clsQuadroVagas.RetornaControleQuadroVagas takes for the same three queries.
''' </summary>
Public Enum ConstanteControleDemonstrativoCargoQuadroVagas
    CARGO = 1
    LOTACAO = 2
    NIVEL = 3
End Enum
