Option Strict On
Option Explicit On

Namespace Mock

	''' <summary>
	''' Interface que ira construir interfaces de acesso a dados de uma entidade.
	''' </summary>
	Public Class DaoFactory
		Implements IDaoFactory

#Region "Métodos públicos - IDaoFactory"

		''' <summary>
		''' Acesso a dados da ordem cronologica de pagamento.
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property OrdemCronologicaDao As IOrdemCronologicaDao Implements IDaoFactory.OrdemCronologicaDao
			Get

				' Each read of a property builds a new instance, so two reads never share state.
				' The caller owns what it receives and ends it with Dispose, which the DAO classes
				' in this program implement through their interfaces.
				Return New OrdemCronologicaDaoMock

			End Get
		End Property

		''' <summary>
		''' Acesso a dados do campo critério da ordem cronologica de pagamento.
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property OrdemCronologicaCampoCriterioDao As IOrdemCronologicaCampoCriterioDao Implements IDaoFactory.OrdemCronologicaCampoCriterioDao
			Get

				Return New OrdemCronologicaCampoCriterioDaoMock

			End Get
		End Property

		''' <summary>
		''' Acesso a dados do campo ordenar da ordem cronologica de pagamento.
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property OrdemCronologicaCampoOrdenacaoDao As IOrdemCronologicaCampoOrdenacaoDao Implements IDaoFactory.OrdemCronologicaCampoOrdenacaoDao
			Get

				Return New OrdemCronologicaCampoOrdenacaoDaoMock

			End Get
		End Property

		''' <summary>
		''' Acesso a dados das publicações da ordem cronologica de pagamento.
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property OrdemCronologicaPublicacaoDao As IOrdemCronologicaPublicacaoDao Implements IDaoFactory.OrdemCronologicaPublicacaoDao
			Get

				Return New OrdemCronologicaPublicacaoDaoMock

			End Get
		End Property


		''' <summary>
		''' Acesso a dados da tabela de calculo dos empenhos bloqueados
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property BloqueioPagamentoEmpenhoDao As IBloqueioPagamentoEmpenhoDao Implements IDaoFactory.BloqueioPagamentoEmpenhoDao
			Get

				Return New BloqueioPagamentoEmpenhoDaoMock

			End Get

		End Property

		''' <summary>
		''' Acesso a dados da tabela de justificativa da ordem cronologica de pagamento
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property OrdemCronologicaJustificativaDao As IOrdemCronologicaJustificativaDao Implements IDaoFactory.OrdemCronologicaJustificativaDao
			Get

				Return New OrdemCronologicaJustificativaDaoMock

			End Get

		End Property

		''' <summary>
		''' Acesso a dados Relatorio de Quebra da Ordem Cronologica de Pagamento.
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property RelatorioQuebraOrdemCronologicaDao As IRelatorioQuebraOrdemCronologicaDao Implements IDaoFactory.RelatorioQuebraOrdemCronologicaDao

			Get

				Return New RelatorioQuebraOrdemCronologicaDaoMock

			End Get

		End Property

		''' <summary>
		''' Acesso a dados da tabela Produto Financeiro
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property ProdutoFinanceiroDao As IProdutoFinanceiroDao Implements IDaoFactory.ProdutoFinanceiroDao
			Get

				' ProdutoFinanceiroDaoMock and the other DAO classes returned below give fixed
				' sample rows and ignore the database arguments, so results do not depend on any
				' connection.
				Return New ProdutoFinanceiroDaoMock

			End Get
		End Property

		''' <summary>
		''' Acesso a dados da tabela Conciliacao Bancaria
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property ConciliacaoBancariaDao As IConciliacaoBancariaDao Implements IDaoFactory.ConciliacaoBancariaDao
			Get

				Throw New NotImplementedException

			End Get
		End Property

		''' <summary>
		''' Acesso a dados da tabela ContaBancaria
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property ContaBancariaDao As IContaBancariaDao Implements IDaoFactory.ContaBancariaDao
			Get

				' Every lookup on this instance returns account Id 1 or the same three accounts,
				' whatever bank, agency or account is asked for.
				Return New ContaBancariaDaoMock

			End Get
		End Property

		''' <summary>
		''' Acesso a dados da tabela TipoContaBancaria
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property TipoContaBancariaDao As ITipoContaBancariaDao Implements IDaoFactory.TipoContaBancariaDao
			Get

				Return New TipoContaBancariaDaoMock

			End Get

		End Property

		''' <summary>
		''' Acesso a dados da tabela PPAFormularioCheque.
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property ChequeDao As IChequeDao Implements IDaoFactory.ChequeDao
			Get

				Return New ChequeDaoMock

			End Get
		End Property

		''' <summary>
		''' Acesso a dados da tabela ControleConciliacaoBancaria
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property ControleConciliacaoBancariaDao As IControleConciliacaoBancariaDao Implements IDaoFactory.ControleConciliacaoBancariaDao
			Get

				Throw New NotImplementedException

			End Get
		End Property

		''' <summary>
		''' Acesso a dados da tabela MovimentoAnteriorBancarioDao
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property MovimentoAnteriorConciliacaoBancariaDao As IMovimentoAnteriorConciliacaoBancariaDao Implements IDaoFactory.MovimentoAnteriorConciliacaoBancariaDao
			Get

				Throw New NotImplementedException

			End Get
		End Property

		''' <summary>
		''' Acesso a dados da tabela de conversão do produto financeiro.
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property ConversorProdutoFinanceiroDao As IConversorProdutoFinanceiroDao Implements IDaoFactory.ConversorProdutoFinanceiroDao
			Get

				' ObterContasContabeis on this instance always yields five rows, cdContaContabil 1
				' to 5.
				Return New ConversorProdutoFinanceiroDaoMock

			End Get
		End Property

		''' <summary>
		''' Acesso a dados da tabela ConciliacaoBancariaBloqueio.
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property ConciliacaoBancariaBloqueioDao As IConciliacaoBancariaBloqueioDao Implements IDaoFactory.ConciliacaoBancariaBloqueioDao
			Get

				Return New ConciliacaoBancariaBloqueioDao

			End Get
		End Property

		Public ReadOnly Property ExtratoBancarioDao As IExtratoBancarioDao Implements IDaoFactory.ExtratoBancarioDao
			Get

				Return New ExtratoBancarioDao

			End Get
		End Property

		Public ReadOnly Property MovimentacaoExtratoBancarioDao As IMovimentacaoExtratoBancarioDao Implements IDaoFactory.MovimentacaoExtratoBancarioDao
			Get

				Return New MovimentacaoExtratoBancarioDao

			End Get
		End Property

		Public ReadOnly Property ConciliacaoExtratoBancarioDao As IConciliacaoExtratoBancarioDao Implements IDaoFactory.ConciliacaoExtratoBancarioDao
			Get

				Return New ConciliacaoExtratoBancarioDao

			End Get
		End Property

		''' <summary>
		''' DAO para a tabela CampoBaseDados
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property CampoBaseDadosDao As ICampoBaseDadosDao Implements IDaoFactory.CampoBaseDadosDao
			Get

				Throw New NotImplementedException

			End Get
		End Property

		''' <summary>
		''' Acesso a dados do Painel de Disponibilidade Financeira.
		''' </summary>
		''' <returns>Interface.</returns>
		Public ReadOnly Property PainelDisponibilidadeFinanceiraDao As IPainelDisponibilidadeFinanceiraDao Implements IDaoFactory.PainelDisponibilidadeFinanceiraDao
			Get

				Return New PainelDisponibilidadeFinanceiraDao

			End Get
		End Property

		''' <summary>
		''' Dao da tabela respectiva à entidade ITemChequeBordero.
		''' </summary>
		Public ReadOnly Property ItensChequeBorderoDao As IItensChequeBorderoDao Implements IDaoFactory.ItensChequeBorderoDao
			Get

				Throw New NotImplementedException

			End Get
		End Property

#End Region

	End Class

End Namespace
