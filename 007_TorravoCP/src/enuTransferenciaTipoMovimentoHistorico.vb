''' <summary>
''' Codes the history movements of financial-transfer commitments, each code from 650 to 669 used
''' exactly once. Granted transfers take 660 to 669 and received ones take 650 to 659. On each side
''' come the PI, additions and reductions and their reversals, and then the settled movements. On
''' the granted side those are the concession, the devolution and their reversals. On the received
''' side they are the receipt, the devolution and their reversals. The settled codes fill the gaps,
''' so granted concession 663 sits between the reductions (662) and the reversed PI (664).
''' </summary>
Public Enum enuTransferenciaTipoMovimentoHistorico

    'TIPOS DE MOVIMENTOS RELACIONADOS COS EMPENHOS DE TRANSFERENCIAS FINANCEIRAS

    'MOVIMENTOS Concedidas PI
    enuTipoMovimentoTransferencia_ConcedidaPI = 660
    enuTipoMovimentoTransferencia_ConcedidaAdicoes = 661
    enuTipoMovimentoTransferencia_ConcedidaReducoes = 662
    enuTipoMovimentoTransferencia_ConcedidaEstornoPI = 664
    enuTipoMovimentoTransferencia_ConcedidaEstornoAdicoes = 665
    enuTipoMovimentoTransferencia_ConcedidaEstornoReducoes = 666

    'MOVIMENTOS RECEBIDAS PI
    enuTipoMovimentoTransferencia_RecebidaPI = 650
    enuTipoMovimentoTransferencia_RecebidaAdicoes = 651
    enuTipoMovimentoTransferencia_RecebidaReducoes = 652
    enuTipoMovimentoTransferencia_RecebidaEstornoPI = 655
    enuTipoMovimentoTransferencia_RecebidaEstornoAdicoes = 656
    enuTipoMovimentoTransferencia_RecebidaEstornoReducoes = 657


    'MOVIMENTOS LIQUIDADOS Concedidas 
    enuTipoMovimentoTransferencia_ConcedidaConcessao = 663
    enuTipoMovimentoTransferencia_ConcedidaDevolucao = 668
    enuTipoMovimentoTransferencia_ConcedidaEstornoConcessao = 667
    enuTipoMovimentoTransferencia_ConcedidaEstornoDevolucao = 669

    'MOVIMENTOS LIQUIDADOS RECEBIDAS 
    enuTipoMovimentoTransferencia_RecebidaRecebimento = 653
    enuTipoMovimentoTransferencia_RecebidaDevolucao = 654
    enuTipoMovimentoTransferencia_RecebidaEstornoRecebimento = 658
    enuTipoMovimentoTransferencia_RecebidaEstornoDevolucao = 659

End Enum
