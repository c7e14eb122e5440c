''' <summary>
''' Single entry point that exposes one read-only property per data-access interface, twenty-two in
''' all. They cover chronological payment orders, bank accounts and financial products,
''' reconciliation, bank statements, cheques and the availability panel. Callers reach each DAO
''' through these properties instead of constructing one. The factory itself does not inherit
''' IDisposable, though every DAO interface it exposes does. None of the properties takes a
''' database; the connection is passed later to each DAO method.
''' </summary>
Public Interface IDaoFactory

    ReadOnly Property OrdemCronologicaDao As IOrdemCronologicaDao

    ReadOnly Property OrdemCronologicaCampoCriterioDao As IOrdemCronologicaCampoCriterioDao

    ReadOnly Property OrdemCronologicaCampoOrdenacaoDao As IOrdemCronologicaCampoOrdenacaoDao

    ReadOnly Property OrdemCronologicaPublicacaoDao As IOrdemCronologicaPublicacaoDao

    ReadOnly Property BloqueioPagamentoEmpenhoDao As IBloqueioPagamentoEmpenhoDao

    ReadOnly Property OrdemCronologicaJustificativaDao As IOrdemCronologicaJustificativaDao

    ReadOnly Property RelatorioQuebraOrdemCronologicaDao As IRelatorioQuebraOrdemCronologicaDao

    ReadOnly Property ProdutoFinanceiroDao As IProdutoFinanceiroDao

    ReadOnly Property ContaBancariaDao As IContaBancariaDao

    ReadOnly Property TipoContaBancariaDao As ITipoContaBancariaDao

    ReadOnly Property ConciliacaoBancariaDao As IConciliacaoBancariaDao

    ReadOnly Property ChequeDao As IChequeDao

    ReadOnly Property ControleConciliacaoBancariaDao As IControleConciliacaoBancariaDao

    ReadOnly Property MovimentoAnteriorConciliacaoBancariaDao As IMovimentoAnteriorConciliacaoBancariaDao

    ReadOnly Property ConversorProdutoFinanceiroDao As IConversorProdutoFinanceiroDao

    ReadOnly Property ConciliacaoBancariaBloqueioDao As IConciliacaoBancariaBloqueioDao

    ReadOnly Property ExtratoBancarioDao As IExtratoBancarioDao

    ReadOnly Property MovimentacaoExtratoBancarioDao As IMovimentacaoExtratoBancarioDao

    ReadOnly Property ConciliacaoExtratoBancarioDao As IConciliacaoExtratoBancarioDao

    ReadOnly Property CampoBaseDadosDao As ICampoBaseDadosDao

    ReadOnly Property ItensChequeBorderoDao As IItensChequeBorderoDao

    ReadOnly Property PainelDisponibilidadeFinanceiraDao As IPainelDisponibilidadeFinanceiraDao

End Interface
