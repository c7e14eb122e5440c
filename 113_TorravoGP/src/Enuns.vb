Public Enum enuContrPrev
    enumBaseCalculo = 1
    enumValorContribuicao = 2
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
