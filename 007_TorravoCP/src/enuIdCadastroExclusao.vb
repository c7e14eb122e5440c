''' <summary>
''' Identifies the register a deletion targets, from creditor (1) to agreement amendments (9),
''' numbered with no gaps.
''' </summary>
Public Enum enuIdCadastroExclusao
    enuCredor = 1
    enuAplicacao = 2
    enuDomicilioBancario = 3
    enuGenerica = 4
    enuContaCorrente = 5
    enuContratoInicial = 6
    enuTermosAditivosContrato = 7
    enuConvenioInicial = 8
    enuTermosAditivosConvenio = 9
End Enum
