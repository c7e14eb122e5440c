Public Enum enuContrPrev
    enumBaseCalculo = 1
    enumValorContribuicao = 2
    ' Under the names the TCE-PE generation passes: the RPPS base and the contribution itself.
    RPPS = enumBaseCalculo
    Prev = enumValorContribuicao
End Enum

''' <summary>
''' Values are the report's pay item codes, so never renumber them.
''' </summary>
Public Enum TipoVerbaSOLLERIO
    VencimentoBase = 900001
    Subsidio = 900002
    ProventosPelaMédiaDasRemunerações = 900003
    ComplementoParaPagamentoDePiso = 900005
    DescontoPrevidenciario = 910001
    BasePrevidencia = 1000000
    BaseIRRF = 2000000
End Enum
