''' <summary>
''' Defines enumerations for payment-order status, bank-statement and bank-movement reconciliation,
''' reconciliation kinds, statement-import file extensions, manual reconciliation kinds,
''' chronological-order status and payment-block status. Each original member carries a Description
''' attribute with its display text. Several enums add alias members that reuse an existing value,
''' so two or more names share one number and compare as equal. Aliases have no Description. For a
''' shared value, .NET does not guarantee which name Enum.GetName or ToString returns.
''' </summary>
Public Enum StatusOBEEnum
    <System.ComponentModel.Description("Emitida")> Emitida = 0
    <System.ComponentModel.Description("Pendente")> Pendente = 1
    <System.ComponentModel.Description("Paga")> Paga = 2
    <System.ComponentModel.Description("Rejeitada")> Rejeitada = 3
    <System.ComponentModel.Description("Cancelada")> Cancelada = 4
End Enum

Public Enum SituacaoConciliacaoExtratoBancario
    <System.ComponentModel.Description("Não Conciliado")> NaoConciliado = 0
    <System.ComponentModel.Description("Conciliado")> Conciliado = 1
    <System.ComponentModel.Description("Com Erro")> ComErro = 2
    <System.ComponentModel.Description("Multi Vinculo")> MultiVinculo = 3
    <System.ComponentModel.Description("Pendente")> Pendente = 4
    <System.ComponentModel.Description("Conciliado parcial")> ConciliadoParcial = 5
    ' Names used by the FM application's services (029); an unbalanced date continues from 6.
    ParcialmenteConciliado = ConciliadoParcial
    ''' <summary>
    ''' ParcialmenteConciliado, ConciliadoParcialmente and ConciliadoParcial are all 5, and
    ''' ConciliadoIntegral is 1. A test against any one of these names therefore matches the others.
    ''' </summary>
    ConciliadoParcialmente = ConciliadoParcial
    ConciliadoIntegral = Conciliado
    <System.ComponentModel.Description("Desbalanceada")> Desbalanceada = 6
End Enum

Public Enum SituacaoConciliacaoBancaria
    <System.ComponentModel.Description("LIBERADO")> Liberado = 0
    <System.ComponentModel.Description("CONCILIADO EXTRATO")> ConciliadoExtrato = 1
    <System.ComponentModel.Description("BLOQUEADO")> BloqueadoExtrato = 2
    <System.ComponentModel.Description("BLOQUEADO EXTRATO")> Bloqueado = 3
    ' Names used by the FM application's reconciliation (029); an unblocked movement continues from 4.
    MovimentoLiberado = Liberado
    ''' <summary>
    ''' MovimentoBloqueado equals Bloqueado (3), not BloqueadoExtrato (2).
    ''' </summary>
    MovimentoBloqueado = Bloqueado
    <System.ComponentModel.Description("DESBLOQUEADO")> MovimentoDesbloqueado = 4
End Enum

''' <summary>
''' No member has value 0, so an unassigned field of this type holds a value with no named member.
''' </summary>
Public Enum StatusConciliacaoBancaria
    <System.ComponentModel.Description("Conciliado")> Conciliado = 1
    <System.ComponentModel.Description("Conciliado Manual")> ConciliadoManual = 2
    <System.ComponentModel.Description("Conciliado Extrato")> ConciliadoExtrato = 3
    <System.ComponentModel.Description("Não Conciliado")> NaoConciliado = 4
    <System.ComponentModel.Description("Todos")> Todos = 5
    <System.ComponentModel.Description("Pendente")> Pendente = 6
    ' Names used by the reconciliation service and the availability panel.
    ConciliadoAutomaticamenteManualmente = Conciliado
    ConciliadoManualmente = ConciliadoManual
    ''' <summary>
    ''' The aliases map to 1, 2 and 3 in turn, so ConciliadoAutomaticamente is the same value as
    ''' ConciliadoExtrato.
    ''' </summary>
    ConciliadoAutomaticamente = ConciliadoExtrato
    ''' <summary>
    ''' The new values take 7 and 8, after Pendente = 6.
    ''' </summary>
    <System.ComponentModel.Description("Movimentação Inconsistente")> MovimentacaoIncosistente = 7
    <System.ComponentModel.Description("Movimentação Consistente")> MovimentacaoConsistente = 8
End Enum

Public Enum TipoConciliacaoBancaria
    <System.ComponentModel.Description("Manual")> Manual = 1
    <System.ComponentModel.Description("Movimento")> Movimento = 2
    <System.ComponentModel.Description("Todos")> Todos = 3
    ' Names used by the FM application's reconciliation (029): the manual entries, and the system's
    ' movements.
    Conciliacao = Manual
    ''' <summary>
    ''' ManuaisSiafi is value 2, the same as Movimento, not Manual.
    ''' </summary>
    ManuaisSiafi = Movimento
End Enum

Public Enum NomeExtensaoArquivoImportacaoExtratoEnum
    ''' <summary>
    ''' The Description holds the extension with its leading dot, such as ".OFX" for OFX = 1.
    ''' </summary>
    <System.ComponentModel.Description(".OFX")> OFX = 1
    <System.ComponentModel.Description(".OFC")> OFC = 2
    <System.ComponentModel.Description(".TXT")> TXT = 3
End Enum

Public Enum TipoConciliacaoManual
    ''' <summary>
    ''' Values start at 501, and the digit in each Description is the value minus 500; for example,
    ''' 503 shows "3-".
    ''' </summary>
    <System.ComponentModel.Description("1-Entrada não considerada pelo banco")> EntradaNaoConsideradaPeloBanco = 501
    <System.ComponentModel.Description("2-Saída não considerada pelo banco")> SaidaNaoConsideradaPeloBanco = 502
    <System.ComponentModel.Description("3-Entrada não contabilizada")> EntradaNaoContabilizada = 503
    <System.ComponentModel.Description("4-Saída não contabilizada")> SaidaNaoContabilizada = 504
End Enum

Public Enum StatusOrdemCronologica
    <System.ComponentModel.Description("Em Elaboração")> EmElaboracao = 1
    <System.ComponentModel.Description("Publicada")> Publicada = 2
    <System.ComponentModel.Description("Arquivada")> Arquivada = 3
    ' Names used by the chronological-order service and its mock.
    Inserido = EmElaboracao
    Publicado = Publicada
    Arquivado = Arquivada
    ''' <summary>
    ''' Ativo and Publicado share 2 with Publicada. Inativo and Arquivado share 3, and Invalido and
    ''' Inserido share 1.
    ''' </summary>
    Ativo = Publicada
    Inativo = Arquivada
    Invalido = EmElaboracao
End Enum

Public Enum StatusBloqueioPagamento
    <System.ComponentModel.Description("Em Aberto")> EmAberto = 1
    <System.ComponentModel.Description("Finalizado")> Finalizado = 2
    ' Names used by the payment-block service and its mock: a block stays open until unblocked.
    Bloqueado = EmAberto
    ''' <summary>
    ''' Bloqueado and AguardandoDesbloqueio are both 1, so their values cannot tell the two apart.
    ''' </summary>
    AguardandoDesbloqueio = EmAberto
    Desbloqueado = Finalizado
End Enum
