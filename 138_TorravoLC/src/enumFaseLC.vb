''' <summary>
''' The phase of an attachment (its CD_FASE), as the attachment screen filters the document types
''' by their parent phase: pre-bidding/requisition 1 (parent 1), the process 2 (internal or external,
''' 11 and 23), the contract 3 and its amendment or apostille 4 (both 50), and the three phases of a
''' commission 63 to 65 (62).
''' </summary>
Public Enum enumFaseLC
    REQUISICAO = 1
    PROCESSO_INTERNO = 2
    GERENCIA_CONTRATO = 3
    ADITIVO_APOSTILA = 4
    COMISSAO_PROCESSO_A = 63
    COMISSAO_PROCESSO_B = 64
    COMISSAO_PROCESSO_C = 65
End Enum

''' <summary>
''' The same phases as the TCE-RS submission of the attachments sees them: none, the contract's
''' execution (3) and its accounting with the amendments (4), whose submissions belong to the contract.
''' </summary>
Public Enum enuFasesProcesso
    Nenhuma = 0
    Execucao = enumFaseLC.GERENCIA_CONTRATO
    Prestacao_de_Conta = enumFaseLC.ADITIVO_APOSTILA
End Enum
