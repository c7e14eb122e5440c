' Gives the rest of the data layer one place to obtain each ADO.NET data-access object through
' IDaoFactory, so callers depend on the DAO interfaces rather than on concrete classes. Every
' property getter builds a new instance on each read and keeps nothing, so two reads of the same
' property return two separate objects and the factory has no state to share or reset. The caller
' owns each object it receives. In the DAOs shown here the database handle is not held by the
' object but is passed as a DAODatabase argument to each method, as in
' RelatorioQuebraOrdemCronologicaDao.
Namespace AdoNet
    ''' <summary>
    ''' Has no fields, so the result of one property read never depends on an earlier read or on
    ''' which property was read before it.
    ''' </summary>
    Public Class DaoFactory
        Implements IDaoFactory

        ''' <summary>
        ''' This is a getter, not a cached field: each Get constructs a fresh OrdemCronologicaDao,
        ''' so keeping the result and reading the property again do not give the same object.
        ''' </summary>
        Public ReadOnly Property OrdemCronologicaDao As IOrdemCronologicaDao Implements IDaoFactory.OrdemCronologicaDao
            Get
                Return New OrdemCronologicaDao
            End Get
        End Property

        Public ReadOnly Property OrdemCronologicaCampoCriterioDao As IOrdemCronologicaCampoCriterioDao Implements IDaoFactory.OrdemCronologicaCampoCriterioDao
            Get
                Return New OrdemCronologicaCampoCriterioDao
            End Get
        End Property

        Public ReadOnly Property OrdemCronologicaCampoOrdenacaoDao As IOrdemCronologicaCampoOrdenacaoDao Implements IDaoFactory.OrdemCronologicaCampoOrdenacaoDao
            Get
                Return New OrdemCronologicaCampoOrdenacaoDao
            End Get
        End Property

        Public ReadOnly Property OrdemCronologicaPublicacaoDao As IOrdemCronologicaPublicacaoDao Implements IDaoFactory.OrdemCronologicaPublicacaoDao
            Get
                Return New OrdemCronologicaPublicacaoDao
            End Get
        End Property

        Public ReadOnly Property BloqueioPagamentoEmpenhoDao As IBloqueioPagamentoEmpenhoDao Implements IDaoFactory.BloqueioPagamentoEmpenhoDao
            Get
                ' Returns the ADO.NET BloqueioPagamentoEmpenhoDao; BloqueioPagamentoEmpenhoDaoMock
                ' implements the same interface with canned answers but is not what this factory
                ' hands out.
                Return New BloqueioPagamentoEmpenhoDao
            End Get
        End Property

        Public ReadOnly Property OrdemCronologicaJustificativaDao As IOrdemCronologicaJustificativaDao Implements IDaoFactory.OrdemCronologicaJustificativaDao
            Get
                ' The class is written with DAO in capitals here, and Visual Basic matches
                ' identifiers without regard to case, so the spelling does not affect which type
                ' is resolved.
                Return New OrdemCronologicaJustificativaDAO
            End Get
        End Property


        Public ReadOnly Property RelatorioQuebraOrdemCronologicaDao As IRelatorioQuebraOrdemCronologicaDao Implements IDaoFactory.RelatorioQuebraOrdemCronologicaDao
            Get
                ' RelatorioQuebraOrdemCronologicaDao has no fields and an empty Dispose, so a new
                ' instance per read costs only an allocation; its queries run on the DAODatabase
                ' given to each call.
                Return New RelatorioQuebraOrdemCronologicaDao
            End Get
        End Property

        Public ReadOnly Property ProdutoFinanceiroDao As IProdutoFinanceiroDao Implements IDaoFactory.ProdutoFinanceiroDao
            Get
                Return New ProdutoFinanceiroDao
            End Get
        End Property

        Public ReadOnly Property ConciliacaoBancariaDao As IConciliacaoBancariaDao Implements IDaoFactory.ConciliacaoBancariaDao
            Get
                Return New ConciliacaoBancariaDao
            End Get
        End Property

        Public ReadOnly Property ContaBancariaDao As IContaBancariaDao Implements IDaoFactory.ContaBancariaDao
            Get
                Return New ContaBancariaDao
            End Get
        End Property

        Public ReadOnly Property TipoContaBancariaDao As ITipoContaBancariaDao Implements IDaoFactory.TipoContaBancariaDao
            Get
                Return New TipoContaBancariaDao
            End Get
        End Property

        Public ReadOnly Property ChequeDao As IChequeDao Implements IDaoFactory.ChequeDao
            Get
                Return New ChequeDao
            End Get
        End Property

        Public ReadOnly Property ControleConciliacaoBancariaDao As IControleConciliacaoBancariaDao Implements IDaoFactory.ControleConciliacaoBancariaDao
            Get
                Return New ControleConciliacaoBancariaDao
            End Get
        End Property

        Public ReadOnly Property MovimentoAnteriorConciliacaoBancariaDao As IMovimentoAnteriorConciliacaoBancariaDao Implements IDaoFactory.MovimentoAnteriorConciliacaoBancariaDao
            Get
                Return New MovimentoAnteriorConciliacaoBancariaDao
            End Get
        End Property

        Public ReadOnly Property ConversorProdutoFinanceiroDao As IConversorProdutoFinanceiroDao Implements IDaoFactory.ConversorProdutoFinanceiroDao
            Get
                Return New ConversorProdutoFinanceiroDao
            End Get
        End Property

        Public ReadOnly Property ConciliacaoBancariaBloqueioDao As IConciliacaoBancariaBloqueioDao Implements IDaoFactory.ConciliacaoBancariaBloqueioDao
            Get
                ' Returns the ADO.NET ConciliacaoBancariaBloqueioDao;
                ' ConciliacaoBancariaBloqueioDaoMock implements the same interface but is not what
                ' this factory hands out.
                Return New ConciliacaoBancariaBloqueioDao
            End Get
        End Property

        Public ReadOnly Property ExtratoBancarioDao As IExtratoBancarioDao Implements IDaoFactory.ExtratoBancarioDao
            Get
                ' Returns ExtratoBancarioDao; ExtratoBancarioDaoMock implements
                ' IExtratoBancarioDao too, so a test needing fixed statements must obtain the mock
                ' some other way.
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
                ' Returns the ADO.NET ConciliacaoExtratoBancarioDao rather than
                ' ConciliacaoExtratoBancarioDaoMock.
                Return New ConciliacaoExtratoBancarioDao
            End Get
        End Property

        Public ReadOnly Property CampoBaseDadosDao As ICampoBaseDadosDao Implements IDaoFactory.CampoBaseDadosDao
            Get
                Return New CampoBaseDadosDao
            End Get
        End Property

        Public ReadOnly Property ItensChequeBorderoDao As IItensChequeBorderoDao Implements IDaoFactory.ItensChequeBorderoDao
            Get
                Return New ItensChequeBorderoDao
            End Get
        End Property

        Public ReadOnly Property PainelDisponibilidadeFinanceiraDao As IPainelDisponibilidadeFinanceiraDao Implements IDaoFactory.PainelDisponibilidadeFinanceiraDao
            Get
                Return New PainelDisponibilidadeFinanceiraDao
            End Get
        End Property

    End Class
End Namespace
