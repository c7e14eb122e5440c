' Supplies test doubles behind IDaoFactory. Each property that yields a DAO builds it with New at
' the moment it is read, and the class holds no fields, so two reads of the same property give two
' separate objects. The caller owns what it receives, and for the DAO interfaces here that inherit
' IDisposable it should dispose it. Any state a mock keeps in its own fields lasts only as long as
' the reference the caller holds, so arranging data through one read and querying through another
' read reaches different objects.
Imports System
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Namespace Mock
''' <summary>
''' Implements IDaoFactory, so anything that accepts the factory interface can be given this class;
''' there are no constructor arguments or fields to set up first.
''' </summary>
Public Class DaoFactory
    Implements IDaoFactory
    ''' <summary>
    ''' Builds a new ComplementoHistoricoDaoMock on each read; its interface keys records by UG code
    ''' plus number, so keep one reference when adding and then reading back.
    ''' </summary>
    Public ReadOnly Property ComplementoHistoricoDao As IComplementoHistoricoDAO Implements IDaoFactory.ComplementoHistoricoDao
        Get
            Return New ComplementoHistoricoDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Has no Implements clause, so this property is reachable only through a Mock.DaoFactory
    ''' reference, not through IDaoFactory.
    ''' </summary>
    Public ReadOnly Property ProximaNumeracaoDao As IProximaNumeracaoDAO
        Get
            Return New ProximaNumeracaoDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Returns a LogSistemaDaoMock, built afresh on each access like the other mock getters.
    ''' </summary>
    Public ReadOnly Property LogSistemaDAO As ILogSistemaDAO Implements IDaoFactory.LogSistemaDAO
        Get
            Return New LogSistemaDaoMock()
        End Get
    End Property
    Public ReadOnly Property AlteracaoLegalDAO As IAlteracaoLegalDAO Implements IDaoFactory.AlteracaoLegalDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property
    ''' <summary>
    ''' Each read of MovimentoDAO yields a distinct MovimentoDaoMock instance.
    ''' </summary>
    Public ReadOnly Property MovimentoDAO As IMovimentoDao Implements IDaoFactory.MovimentoDAO
        Get
            Return New MovimentoDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a fresh MovimentoBloqueadoDaoMock per access; hold the returned reference to keep
    ''' working with the same object.
    ''' </summary>
    Public ReadOnly Property MovimentoBloqueadoDAO As IMovimentoBloqueadoDAO Implements IDaoFactory.MovimentoBloqueadoDAO
        Get
            Return New MovimentoBloqueadoDaoMock()
        End Get
    End Property
    Public ReadOnly Property MovimentoRestosDAO As IMovimentoRestosDAO Implements IDaoFactory.MovimentoRestosDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property
    ''' <summary>
    ''' Builds a new ParametrosOrcamentoDaoMock each time the property is read.
    ''' </summary>
    Public ReadOnly Property ParametrosOrcamentoDao As IParametrosOrcamentoDao Implements IDaoFactory.ParametrosOrcamentoDao
        Get
            Return New ParametrosOrcamentoDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new ParametrosMovimentoDaoMock each time, independent of the budget-parameter mock
    ''' above.
    ''' </summary>
    Public ReadOnly Property ParametrosMovimentoDao As IParametrosMovimentoDao Implements IDaoFactory.ParametrosMovimentoDao
        Get
            Return New ParametrosMovimentoDaoMock()
        End Get
    End Property
    Public ReadOnly Property ParametrosTesourariaDao As IParametrosTesourariaDAO Implements IDaoFactory.ParametrosTesourariaDao
        Get
            Throw New NotImplementedException
        End Get
    End Property
    Public ReadOnly Property SaldoDespesaDao As ISaldoDespesaDAO Implements IDaoFactory.SaldoDespesaDao
        Get
            Throw New NotImplementedException
        End Get
    End Property
    Public ReadOnly Property SaldoReceitaDao As ISaldoReceitaDAO Implements IDaoFactory.SaldoReceitaDao
        Get
            Throw New NotImplementedException
        End Get
    End Property
    ''' <summary>
    ''' Returns RFRestosAPagarSaudeDAO, a name without the Mock suffix; inside Namespace Mock the
    ''' compiler resolves it to a type of that name in Mock if one exists, otherwise to one in an
    ''' enclosing namespace.
    ''' </summary>
    Public ReadOnly Property RFRestosAPagarSaudeDAO As IRFRestosAPagarSaudeDAO Implements IDaoFactory.RFRestosAPagarSaudeDAO
        Get
            Return New RFRestosAPagarSaudeDAO()
        End Get
    End Property
    Public ReadOnly Property ConfiguracaoServidorSMTPDao As IConfiguracaoServidorSMTPDAO Implements IDaoFactory.ConfiguracaoServidorSMTPDao
        Get
            Throw New NotImplementedException
        End Get
    End Property
    Public ReadOnly Property ConfiguracaoFilaContabilizacaoDAO As IConfiguracaoFilaContabilizacaoDAO Implements IDaoFactory.ConfiguracaoFilaContabilizacaoDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property
    ''' <summary>
    ''' Builds a new ContabilizacaoFilaDaoMock per read; the interface's Adicionar and Atualizar
    ''' return the entity, so tests should use what the mock hands back.
    ''' </summary>
    Public ReadOnly Property ContabilizacaoFilaDao As IContabilizacaoFilaDao Implements IDaoFactory.ContabilizacaoFilaDao
        Get
            Return New ContabilizacaoFilaDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new ContabilizacaoEventoDaoMock per read; events are found by queue id, but queue
    ''' and event mocks come from separate reads and share nothing through this factory.
    ''' </summary>
    Public ReadOnly Property ContabilizacaoEventoDao As IContabilizacaoEventoDao Implements IDaoFactory.ContabilizacaoEventoDao
        Get
            Return New ContabilizacaoEventoDaoMock()
        End Get
    End Property

    Public ReadOnly Property NotificacaoDAO As INotificacaoDAO Implements IDaoFactory.NotificacaoDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property
    ''' <summary>
    ''' Same name resolution as RFRestosAPagarSaudeDAO applies to this un-suffixed type, created
    ''' anew per read.
    ''' </summary>
    Public ReadOnly Property RelGastosSaudeFonteDestDAO As IRelGastosSaudeFonteDestDAO Implements IDaoFactory.RelGastosSaudeFonteDestDAO
        Get
            Return New RelGastosSaudeFonteDestDAO()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new UsuarioDaoMock on every read of the property.
    ''' </summary>
    Public ReadOnly Property UsuarioDAO As IUsuarioDAO Implements IDaoFactory.UsuarioDAO
        Get
            Return New UsuarioDaoMock()
        End Get
    End Property
    Public ReadOnly Property FatoContabilDAO As IFatoContabilDAO Implements IDaoFactory.FatoContabilDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property
    ''' <summary>
    ''' Builds a new ComplementoFonteDaoMock; its interface mixes database-bound listings with
    ''' ObterSQL methods that return text only, so both kinds of call reach this mock.
    ''' </summary>
    Public ReadOnly Property ComplementoFonteDAO As IComplementoFonteDAO Implements IDaoFactory.ComplementoFonteDAO
        Get
            Return New ComplementoFonteDaoMock()
        End Get
    End Property
    Public ReadOnly Property TipoInstituicaoCredoraDAO As ITipoInstituicaoCredoraDAO Implements IDaoFactory.TipoInstituicaoCredoraDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property
    Public ReadOnly Property DatabaseDAO As IDatabaseDAO Implements IDaoFactory.DatabaseDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property
    Public ReadOnly Property ContaCorrenteDAO As IContaCorrenteDAO Implements IDaoFactory.ContaCorrenteDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property

    Public ReadOnly Property LancamentoPadronizadoDAO As ILancamentoPadronizadoDAO Implements IDaoFactory.LancamentoPadronizadoDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property

    Public ReadOnly Property ObjetivoDesenvolvimentoSustentavelDAO As IObjetivoDesenvolvimentoSustentavelDAO Implements IDaoFactory.ObjetivoDesenvolvimentoSustentavelDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property
    Public ReadOnly Property MetaDesenvolvimentoSustentavelDAO As IMetaDesenvolvimentoSustentavelDAO Implements IDaoFactory.MetaDesenvolvimentoSustentavelDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property
    Public ReadOnly Property PPAProgramaObjetivoMetaDAO As IPPAProgramaObjetivoMetaDAO Implements IDaoFactory.PPAProgramaObjetivoMetaDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property
    ''' <summary>
    ''' Builds a new PessoaDaoMock per access.
    ''' </summary>
    Public ReadOnly Property PessoaDAO As IPessoaDAO Implements IDaoFactory.PessoaDAO
        Get
            Return New PessoaDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new DespesaDaoMock per access; the blank line before End Get has no effect.
    ''' </summary>
    Public ReadOnly Property DespesaDao As IDespesaDao Implements IDaoFactory.DespesaDao
        Get
            Return New DespesaDaoMock()

        End Get
    End Property
    ''' <summary>
    ''' Builds a new EmpenhoDaoMock per access.
    ''' </summary>
    Public ReadOnly Property EmpenhoDAO As IEmpenhoDAO Implements IDaoFactory.EmpenhoDAO
        Get
            Return New EmpenhoDaoMock()

        End Get
    End Property
    ''' <summary>
    ''' Builds a new MovimentoPessoaDaoMock per access, separate from the MovimentoDAO mock.
    ''' </summary>
    Public ReadOnly Property MovimentoPessoaDAO As IMovimentoPessoaDAO Implements IDaoFactory.MovimentoPessoaDAO
        Get
            Return New MovimentoPessoaDaoMock()

        End Get
    End Property
    Public ReadOnly Property MovimentoIntegracaoPedidoLCDAO As IMovimentoIntegracaoPedidoLCDAO Implements IDaoFactory.MovimentoIntegracaoPedidoLCDAO
        Get
            Throw New NotImplementedException

        End Get
    End Property
    ''' <summary>
    ''' Builds a new IntegracaoGestaoDocumentosDaoMock on each read.
    ''' </summary>
    Public ReadOnly Property IntegracaoGestaoDocumentosDAO As IIntegracaoGestaoDocumentosDAO Implements IDaoFactory.IntegracaoGestaoDocumentosDAO
        Get
            Return New IntegracaoGestaoDocumentosDaoMock()

        End Get
    End Property
    ''' <summary>
    ''' Builds a new NotaAImprimirDaoMock on each read.
    ''' </summary>
    Public ReadOnly Property NotaAImprimirDAO As INotaAImprimirDAO Implements IDaoFactory.NotaAImprimirDAO
        Get
            Return New NotaAImprimirDaoMock()

        End Get
    End Property

    ''' <summary>
    ''' Builds a new QuerySaldoDespesaDaoMock on each read.
    ''' </summary>
    Public ReadOnly Property QuerySaldoDespesaDao As IQuerySaldoDespesaDao Implements IDaoFactory.QuerySaldoDespesaDao
        Get
            Return New QuerySaldoDespesaDaoMock()
        End Get
    End Property

    ''' <summary>
    ''' Builds a new UnidadeGestoraDaoMock on each read.
    ''' </summary>
    Public ReadOnly Property UnidadeGestoraDao As IUnidadeGestoraDao Implements IDaoFactory.UnidadeGestoraDao
        Get
            Return New UnidadeGestoraDaoMock()
        End Get
    End Property

    ''' <summary>
    ''' Builds a new MunicipioDaoMock on each read.
    ''' </summary>
    Public ReadOnly Property MunicipioDAO As IMunicipioDAO Implements IDaoFactory.MunicipioDAO
        Get
            Return New MunicipioDaoMock()
        End Get
    End Property

    ''' <summary>
    ''' BancoDAO, BairroDAO and AgenciaDAO each build their own mock on each read, so no data passes
    ''' between them through the factory.
    ''' </summary>
    Public ReadOnly Property BancoDAO As IBancoDAO Implements IDaoFactory.BancoDAO
        Get
            Return New BancoDaoMock()
        End Get
    End Property

    ''' <summary>
    ''' Builds a new BairroDaoMock serving IBairroDAO, including its query-text method that needs no
    ''' database.
    ''' </summary>
    Public ReadOnly Property BairroDAO As IBairroDAO Implements IDaoFactory.BairroDAO
        Get
            Return New BairroDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new AgenciaDaoMock serving IAgenciaDAO's lookups by bank id, bank code and agency.
    ''' </summary>
    Public ReadOnly Property AgenciaDAO As IAgenciaDAO Implements IDaoFactory.AgenciaDAO
        Get
            Return New AgenciaDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new CodigoAplicacaoDaoMock per read.
    ''' </summary>
    Public ReadOnly Property CodigoAplicacaoDao As ICodigoAplicacaoDAO Implements IDaoFactory.CodigoAplicacaoDao
        Get
            Return New CodigoAplicacaoDaoMock()
        End Get
    End Property
    Public ReadOnly Property ValoresEmpenhoDao As IValoresEmpenhoDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property

    ''' <summary>
    ''' Builds a new GrupoNaturezaReceitaDaoMock per read.
    ''' </summary>
    Public ReadOnly Property GrupoNaturezaReceitaDao As IGrupoNaturezaReceitaDao Implements IDaoFactory.GrupoNaturezaReceitaDao
        Get
            Return New GrupoNaturezaReceitaDaoMock()
        End Get
    End Property

    ''' <summary>
    ''' Builds a new FonteRecursoDAOMock per read; note the upper-case DAO in this mock's type name.
    ''' </summary>
    Public ReadOnly Property FonteRecursoDao As IFonteRecursoDAO Implements IDaoFactory.FonteRecursoDao
        Get
            Return New FonteRecursoDAOMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new FonteDestinacaoDAOMock per read, independent of the resource-source mock.
    ''' </summary>
    Public ReadOnly Property FonteDestinacaoDao As IFonteDestinacaoDAO Implements IDaoFactory.FonteDestinacaoDao
        Get
            Return New FonteDestinacaoDAOMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new GrupoCodigoAplicacaoDaoMock per read.
    ''' </summary>
    Public ReadOnly Property GrupoCodigoAplicacaoDao As IGrupoCodigoAplicacaoDao Implements IDaoFactory.GrupoCodigoAplicacaoDao
        Get
            Return New GrupoCodigoAplicacaoDaoMock()
        End Get
    End Property

    ''' <summary>
    ''' Builds a new GrupoFonteRecursoDaoMock per read.
    ''' </summary>
    Public ReadOnly Property GrupoFonteRecursoDao As IGrupoFonteRecursoDao Implements IDaoFactory.GrupoFonteRecursoDao
        Get
            Return New GrupoFonteRecursoDaoMock()
        End Get
    End Property

    ''' <summary>
    ''' Builds a new TipoLicitacaoDaoMock per read.
    ''' </summary>
    Public ReadOnly Property TipoLicitacaoDao As ITipoLicitacaoDao Implements IDaoFactory.TipoLicitacaoDao
        Get
            Return New TipoLicitacaoDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new TipoDocumentoDaoMock per read.
    ''' </summary>
    Public ReadOnly Property TipoDocumentoDao As ITipoDocumentoDao Implements IDaoFactory.TipoDocumentoDao
        Get
            Return New TipoDocumentoDaoMock()
        End Get
    End Property

    ''' <summary>
    ''' Builds a new OrgaoUnidadeDaoMock per read.
    ''' </summary>
    Public ReadOnly Property OrgaoUnidadeDao As IOrgaoUnidadeDao Implements IDaoFactory.OrgaoUnidadeDao
        Get
            Return New OrgaoUnidadeDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new NaturezaDespesaDaoMock per read.
    ''' </summary>
    Public ReadOnly Property NaturezaDespesaDao As INaturezaDespesaDao Implements IDaoFactory.NaturezaDespesaDao
        Get
            Return New NaturezaDespesaDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new OpcaoSimNaoDaoMock per read.
    ''' </summary>
    Public ReadOnly Property OpcaoSimNaoDao As IOpcaoSimNaoDao Implements IDaoFactory.OpcaoSimNaoDao
        Get
            Return New OpcaoSimNaoDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new BloqueioFornecedorDaoMock serving add, update and per-supplier listing of
    ''' blocks.
    ''' </summary>
    Public ReadOnly Property BloqueioFornecedorDao As IBloqueioFornecedorDao Implements IDaoFactory.BloqueioFornecedorDao
        Get
            Return New BloqueioFornecedorDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Like ProximaNumeracaoDao, this has no Implements clause, so only code holding
    ''' Mock.DaoFactory directly can reach FornecedorDAOMock.
    ''' </summary>
    Public ReadOnly Property FornecedorDAO As IFornecedorDAO
        Get
            Return New FornecedorDAOMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new ContaContabilDaoMock, serving the account lookups by UG, agency, bank account
    ''' and financial product.
    ''' </summary>
    Public ReadOnly Property ContaContabilDao As IContaContabilDao Implements IDaoFactory.ContaContabilDao
        Get
            Return New ContaContabilDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new ContaCorrenteFornecedorDaoMock per read, separate from the supplier-block mock.
    ''' </summary>
    Public ReadOnly Property ContaCorrenteFornecedorDao As IContaCorrenteFornecedorDao Implements IDaoFactory.ContaCorrenteFornecedorDao
        Get
            Return New ContaCorrenteFornecedorDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new TipoContratacaoDaoMock per read.
    ''' </summary>
    Public ReadOnly Property TipoContratacaoDao As ITipoContratacaoDAO Implements IDaoFactory.TipoContratacaoDao
        Get
            Return New TipoContratacaoDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new ConfiguracaoAssinaturaDaoMock serving the per-report, per-unit signer listing.
    ''' </summary>
    Public ReadOnly Property ConfiguracaoAssinaturaDao As IConfiguracaoAssinaturaDao Implements IDaoFactory.ConfiguracaoAssinaturaDao
        Get
            Return New ConfiguracaoAssinaturaDaoMock()
        End Get
    End Property
    Public ReadOnly Property AssinanteDao As IAssinanteDao Implements IDaoFactory.AssinanteDao
        Get
            Throw New NotImplementedException
        End Get
    End Property
    Public ReadOnly Property TipoDespesaRPPSDao As ITipoDespesaRPPSDao
        Get
            Throw New NotImplementedException
        End Get
    End Property
    ''' <summary>
    ''' Builds a new PostoAtendimentoDaoMock per read.
    ''' </summary>
    Public ReadOnly Property PostoAtendimentoDao As IPostoAtendimentoDAO Implements IDaoFactory.PostoAtendimentoDao
        Get
            Return New PostoAtendimentoDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new AgenciaBacenDaoMock serving IAgenciaBacenDAO, including its String-filtered
    ''' listing.
    ''' </summary>
    Public ReadOnly Property AgenciaBacenDao As IAgenciaBacenDAO Implements IDaoFactory.AgenciaBacenDao
        Get
            Return New AgenciaBacenDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new LocalExtraDAOMock per read.
    ''' </summary>
    Public ReadOnly Property LocalExtraDAO As ILocalExtraDAO Implements IDaoFactory.LocalExtraDAO
        Get
            Return New LocalExtraDAOMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new ParametrosIntegracaoLCDaoMock per read.
    ''' </summary>
    Public ReadOnly Property ParametrosIntegracaoLCDao As IParametrosIntegracaoLCDAO Implements IDaoFactory.ParametrosIntegracaoLCDao
        Get
            Return New ParametrosIntegracaoLCDaoMock()
        End Get
    End Property

    Public ReadOnly Property ParametrosIntegracaoContratualDAO As IParametrosIntegracaoContratualDAO Implements IDaoFactory.ParametrosIntegracaoContratualDAO
        Get
            Throw New NotImplementedException
        End Get
    End Property

    ''' <summary>
    ''' Builds a new ElencoPadraoDAOMock per read.
    ''' </summary>
    Public ReadOnly Property ElencoPadraoDAO As IElencoPadraoDAO Implements IDaoFactory.ElencoPadraoDAO
        Get
            Return New ElencoPadraoDAOMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new MoedaDaoMock per read.
    ''' </summary>
    Public ReadOnly Property MoedaDao As IMoedaDao Implements IDaoFactory.MoedaDao
        Get
            Return New MoedaDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new CotacaoMoedaDaoMock per read, with no link to the currency mock through this
    ''' factory.
    ''' </summary>
    Public ReadOnly Property CotacaoMoedaDao As ICotacaoMoedaDao Implements IDaoFactory.CotacaoMoedaDao
        Get
            Return New CotacaoMoedaDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new AtividadeFornecedorDAOMock serving the single lookup by code.
    ''' </summary>
    Public ReadOnly Property AtividadeFornecedorDAO As IAtividadeFornecedorDAO Implements IDaoFactory.AtividadeFornecedorDAO
        Get
            Return New AtividadeFornecedorDAOMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new AjusteMetodologicoDaoMock serving bimestre lookups and id-based deletes.
    ''' </summary>
    Public ReadOnly Property AjusteMetodologicoDAO As IAjusteMetodologicoDAO Implements IDaoFactory.AjusteMetodologicoDAO
        Get
            Return New AjusteMetodologicoDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Builds a new DocumentoLiquidacaoDaoMock per read.
    ''' </summary>
    Public ReadOnly Property DocumentoLiquidacaoDAO As IDocumentoLiquidacaoDAO Implements IDaoFactory.DocumentoLiquidacaoDAO
        Get
            Return New DocumentoLiquidacaoDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' Another un-suffixed type, resolved the same way as RFRestosAPagarSaudeDAO and created anew
    ''' on each read.
    ''' </summary>
    Public ReadOnly Property HistoricoTransmissaoEFDReinfDAO As IHistoricoTransmissaoEFDReinfDAO Implements IDaoFactory.HistoricoTransmissaoEFDReinfDAO
        Get
            Return New HistoricoTransmissaoEFDReinfDAO()
        End Get
    End Property

    Public ReadOnly Property PrestacaoContaAdiantamentoDAO As IPrestacaoContaAdiantamentoDAO Implements IDaoFactory.PrestacaoContaAdiantamentoDAO
        Get
            Throw New System.NotImplementedException()
        End Get
    End Property

    ''' <summary>
    ''' Builds a new ConfiguracaoFormularioDaoMock whose queries and deletes are driven by a
    ''' ParametrosFormularioDTO.
    ''' </summary>
    Public ReadOnly Property ConfiguracaoFormularioDao As IConfiguracaoFormularioDao Implements IDaoFactory.ConfiguracaoFormularioDao
        Get
            Return New ConfiguracaoFormularioDaoMock()
        End Get
    End Property
End Class
End Namespace
