' Supplies the data-access objects of the financial module through one ADO.NET-backed factory. The
' callers go through the IDaoFactory interface, and DaoFactories.GetFactory picks the
' implementation from a provider string. Each property getter builds a new DAO instance on every
' read. DaoFactory holds no fields, so there is no shared state between reads and no call order to
' respect. A caller that wants to reuse one DAO across several operations must keep the returned
' reference itself. The database handle is passed to each DAO method, not stored by the factory.
Namespace AdoNet

    ''' <summary>
    ''' Implements IDaoFactory by mapping each interface property to a concrete class of this
    ''' assembly. The property name must match the IDaoFactory member named in its Implements
    ''' clause. The returned class only has to implement the declared interface.
    ''' </summary>
    Public Class DaoFactory
        Implements IDaoFactory

        ''' <summary>
        ''' Reading this property twice gives two distinct AlteracaoLegalDAO objects, because
        ''' nothing is cached. Identity comparisons between reads will therefore fail.
        ''' </summary>
        Public ReadOnly Property AlteracaoLegalDAO() As IAlteracaoLegalDAO Implements IDaoFactory.AlteracaoLegalDAO
            Get
                Return New AlteracaoLegalDAO()
            End Get
        End Property

        ''' <summary>
        ''' VB names are case-insensitive, so MovimentoDao here is the same class as MovimentoDAO.
        ''' The casing differences between property, interface and class names across this factory
        ''' do not change which type is bound.
        ''' </summary>
        Public ReadOnly Property MovimentoDAO() As IMovimentoDao Implements IDaoFactory.MovimentoDAO
            Get
                Return New MovimentoDao()
            End Get
        End Property

        Public ReadOnly Property MovimentoIntegracaoPedidoLCDAO() As IMovimentoIntegracaoPedidoLCDAO Implements IDaoFactory.MovimentoIntegracaoPedidoLCDAO
            Get
                Return New MovimentoIntegracaoPedidoLCDAO()
            End Get
        End Property

        Public ReadOnly Property MovimentoBloqueadoDAO() As IMovimentoBloqueadoDAO Implements IDaoFactory.MovimentoBloqueadoDAO
            Get
                Return New MovimentoBloqueadoDAO()
            End Get
        End Property

        ''' <summary>
        ''' Returns the ProximaNumeracaoDAO defined in ProximaNumeracaoDao.vb. That class keeps no
        ''' fields, so separate instances only share the database and the global transaction flag it
        ''' reads.
        ''' </summary>
        Public ReadOnly Property ProximaNumeracaoDao() As IProximaNumeracaoDAO Implements IDaoFactory.ProximaNumeracaoDao
            Get
                Return New ProximaNumeracaoDAO()
            End Get
        End Property

        Public ReadOnly Property ComplementoHistoricoDao() As IComplementoHistoricoDAO Implements IDaoFactory.ComplementoHistoricoDao
            Get
                Return New ComplementoHistoricoDAO()
            End Get
        End Property

        Public ReadOnly Property LogSistemaDAO() As ILogSistemaDAO Implements IDaoFactory.LogSistemaDAO
            Get
                Return New LogSistemaDAO()
            End Get
        End Property

        Public ReadOnly Property MovimentoRestosDAO() As IMovimentoRestosDAO Implements IDaoFactory.MovimentoRestosDAO
            Get
                Return New MovimentoRestosDao()
            End Get
        End Property

        ''' <summary>
        ''' Returns the ParametrosOrcamentoDao whose Obter reads the first ParametrosOrcamento row
        ''' and whose AtualizaDataMovimento rewrites dtMovimentoOrcamento on every row.
        ''' </summary>
        Public ReadOnly Property ParametrosOrcamentoDao() As IParametrosOrcamentoDao Implements IDaoFactory.ParametrosOrcamentoDao
            Get
                Return New ParametrosOrcamentoDao()
            End Get
        End Property

        ''' <summary>
        ''' Returns the ParametrosMovimentoDao, the reader and date updater for the
        ''' ParametrosMovimento table. Its Dispose only suppresses finalization, so disposing an
        ''' instance obtained here releases nothing.
        ''' </summary>
        Public ReadOnly Property ParametrosMovimentoDao() As IParametrosMovimentoDao Implements IDaoFactory.ParametrosMovimentoDao
            Get
                Return New ParametrosMovimentoDao()
            End Get
        End Property

        Public ReadOnly Property ParametrosTesourariaDao() As IParametrosTesourariaDAO Implements IDaoFactory.ParametrosTesourariaDao
            Get
                ' The New expression has no argument list. VB accepts that for a parameterless
                ' constructor, so it behaves like the getters that write the empty parentheses.
                Return New ParametrosTesourariaDAO
            End Get
        End Property

        Public ReadOnly Property SaldoDespesaDao() As ISaldoDespesaDAO Implements IDaoFactory.SaldoDespesaDao
            Get
                Return New SaldoDespesaDAO()
            End Get
        End Property

        Public ReadOnly Property SaldoReceitaDao() As ISaldoReceitaDAO Implements IDaoFactory.SaldoReceitaDao
            Get
                Return New SaldoReceitaDAO()
            End Get
        End Property

        Public ReadOnly Property RFRestosAPagarSaudeDAO() As IRFRestosAPagarSaudeDAO Implements IDaoFactory.RFRestosAPagarSaudeDAO
            Get
                Return New RFRestosAPagarSaudeDAO()
            End Get
        End Property

        Public ReadOnly Property ConfiguracaoServidorSMTPDao() As IConfiguracaoServidorSMTPDAO Implements IDaoFactory.ConfiguracaoServidorSMTPDao
            Get
                Return New ConfiguracaoServidorSMTPDAO()
            End Get
        End Property

        Public ReadOnly Property ConfiguracaoFilaContabilizacaoDAO() As IConfiguracaoFilaContabilizacaoDAO Implements IDaoFactory.ConfiguracaoFilaContabilizacaoDAO
            Get
                Return New ConfiguracaoFilaContabilizacaoDAO()
            End Get
        End Property

        Public ReadOnly Property ContabilizacaoFilaDao() As IContabilizacaoFilaDao Implements IDaoFactory.ContabilizacaoFilaDao
            Get
                Return New ContabilizacaoFilaDao()
            End Get
        End Property

        Public ReadOnly Property ContabilizacaoEventoDao() As IContabilizacaoEventoDao Implements IDaoFactory.ContabilizacaoEventoDao
            Get
                Return New ContabilizacaoEventoDao()
            End Get
        End Property

        Public ReadOnly Property NotificacaoDAO() As INotificacaoDAO Implements IDaoFactory.NotificacaoDAO
            Get
                Return New NotificacaoDAO()
            End Get
        End Property

        Public ReadOnly Property RelGastosSaudeFonteDestDAO() As IRelGastosSaudeFonteDestDAO Implements IDaoFactory.RelGastosSaudeFonteDestDAO
            Get
                Return New RelGastosSaudeFonteDestDAO()
            End Get
        End Property

        Public ReadOnly Property UsuarioDAO() As IUsuarioDAO Implements IDaoFactory.UsuarioDAO
            Get
                Return New UsuarioDAO()
            End Get
        End Property

        Public ReadOnly Property FatoContabilDAO() As IFatoContabilDAO Implements IDaoFactory.FatoContabilDAO
            Get
                Return New FatoContabilDAO()
            End Get
        End Property

        Public ReadOnly Property ComplementoFonteDAO() As IComplementoFonteDAO Implements IDaoFactory.ComplementoFonteDAO
            Get
                Return New ComplementoFonteDAO()
            End Get
        End Property

        Public ReadOnly Property TipoInstituicaoCredoraDAO() As ITipoInstituicaoCredoraDAO Implements IDaoFactory.TipoInstituicaoCredoraDAO
            Get
                Return New TipoInstituicaoCredoraDAO()
            End Get
        End Property

        Public ReadOnly Property FornecedorDAO() As IFornecedorDAO Implements IDaoFactory.FornecedorDAO
            Get
                Return New FornecedorDAO()
            End Get
        End Property

        ''' <summary>
        ''' DatabaseDAO is constructed like every other DAO here, with no arguments. Any database
        ''' selection happens in its own methods, not in the factory.
        ''' </summary>
        Public ReadOnly Property DatabaseDAO() As IDatabaseDAO Implements IDaoFactory.DatabaseDAO
            Get
                Return New DatabaseDAO()
            End Get
        End Property

        Public ReadOnly Property ContaCorrenteDAO() As IContaCorrenteDAO Implements IDaoFactory.ContaCorrenteDAO
            Get
                Return New ContaCorrenteDAO()
            End Get
        End Property

        Public ReadOnly Property LancamentoPadronizadoDAO() As ILancamentoPadronizadoDAO Implements IDaoFactory.LancamentoPadronizadoDAO
            Get
                Return New LancamentoPadronizadoDAO()
            End Get
        End Property

        Public ReadOnly Property ObjetivoDesenvolvimentoSustentavelDAO() As IObjetivoDesenvolvimentoSustentavelDAO Implements IDaoFactory.ObjetivoDesenvolvimentoSustentavelDAO
            Get
                Return New ObjetivoDesenvolvimentoSustentavelDAO()
            End Get
        End Property

        Public ReadOnly Property MetaDesenvolvimentoSustentavelDAO() As IMetaDesenvolvimentoSustentavelDAO Implements IDaoFactory.MetaDesenvolvimentoSustentavelDAO
            Get
                Return New MetaDesenvolvimentoSustentavelDAO()
            End Get
        End Property

        Public ReadOnly Property PPAProgramaObjetivoMetaDAO() As IPPAProgramaObjetivoMetaDAO Implements IDaoFactory.PPAProgramaObjetivoMetaDAO
            Get
                Return New PPAProgramaObjetivoMetaDAO()
            End Get
        End Property

        Public ReadOnly Property PessoaDAO() As IPessoaDAO Implements IDaoFactory.PessoaDAO
            Get
                Return New PessoaDAO
            End Get
        End Property

        ''' <summary>
        ''' Like the rest, DespesaDao is created per read. Code that relies on per-instance state in
        ''' it must hold the instance instead of reading this property again.
        ''' </summary>
        Public ReadOnly Property DespesaDao() As IDespesaDao Implements IDaoFactory.DespesaDao
            Get
                Return New DespesaDao()
            End Get
        End Property


        Public ReadOnly Property EmpenhoDAO() As IEmpenhoDAO Implements IDaoFactory.EmpenhoDAO
            Get
                Return New EmpenhoDAO
            End Get
        End Property

        Public ReadOnly Property MovimentoPessoaDAO() As IMovimentoPessoaDAO Implements IDaoFactory.MovimentoPessoaDAO
            Get
                Return New MovimentoPessoaDAO()
            End Get
        End Property

        Public ReadOnly Property IntegracaoGestaoDocumentosDAO() As IIntegracaoGestaoDocumentosDAO Implements IDaoFactory.IntegracaoGestaoDocumentosDAO
            Get
                Return New IntegracaoGestaoDocumentosDAO
            End Get
        End Property

        Public ReadOnly Property NotaAImprimirDAO() As INotaAImprimirDAO Implements IDaoFactory.NotaAImprimirDAO
            Get
                Return New NotaAImprimirDAO
            End Get
        End Property

        ''' <summary>
        ''' The interface and class share the same casing here. The interface type named in the
        ''' signature is what callers see, whatever the concrete class exposes beyond it.
        ''' </summary>
        Public ReadOnly Property QuerySaldoDespesaDao() As IQuerySaldoDespesaDao Implements IDaoFactory.QuerySaldoDespesaDao
            Get
                Return New QuerySaldoDespesaDao()
            End Get
        End Property


        Public ReadOnly Property UnidadeGestoraDao() As IUnidadeGestoraDao Implements IDaoFactory.UnidadeGestoraDao
            Get
                Return New UnidadeGestoraDao()
            End Get
        End Property

        Public ReadOnly Property CodigoAplicacaoDao() As ICodigoAplicacaoDAO Implements IDaoFactory.CodigoAplicacaoDao
            Get
                Return New CodigoAplicacaoDAO()
            End Get
        End Property

        ''' <summary>
        ''' Returns the ValoresEmpenhoDAO that looks up one ValoresEmpenho row by unit, year and
        ''' number, yielding Nothing when absent.
        ''' </summary>
        Public ReadOnly Property ValoresEmpenhoDao() As IValoresEmpenhoDAO Implements IDaoFactory.ValoresEmpenhoDao
            Get
                Return New ValoresEmpenhoDAO()
            End Get
        End Property

        Public ReadOnly Property GrupoNaturezaReceitaDao() As IGrupoNaturezaReceitaDao Implements IDaoFactory.GrupoNaturezaReceitaDao
            Get
                Return New GrupoNaturezaReceitaDao()
            End Get
        End Property

        Public ReadOnly Property FonteRecursoDao() As IFonteRecursoDAO Implements IDaoFactory.FonteRecursoDao
            Get
                Return New FonteRecursoDAO()
            End Get
        End Property

        Public ReadOnly Property FonteDestinacaoDao() As IFonteDestinacaoDAO Implements IDaoFactory.FonteDestinacaoDao
            Get
                Return New FonteDestinacaoDAO()
            End Get
        End Property

        Public ReadOnly Property GrupoCodigoAplicacaoDao() As IGrupoCodigoAplicacaoDao Implements IDaoFactory.GrupoCodigoAplicacaoDao
            Get
                Return New GrupoCodigoAplicacaoDao()
            End Get
        End Property

        Public ReadOnly Property GrupoFonteRecursoDao() As IGrupoFonteRecursoDao Implements IDaoFactory.GrupoFonteRecursoDao
            Get
                Return New GrupoFonteRecursoDao()
            End Get
        End Property


        Public ReadOnly Property TipoLicitacaoDao() As ITipoLicitacaoDao Implements IDaoFactory.TipoLicitacaoDao
            Get
                Return New TipoLicitacaoDao()
            End Get
        End Property

        Public ReadOnly Property TipoDocumentoDao() As ITipoDocumentoDao Implements IDaoFactory.TipoDocumentoDao
            Get
                Return New TipoDocumentoDao()
            End Get
        End Property

        Public ReadOnly Property OrgaoUnidadeDao() As IOrgaoUnidadeDao Implements IDaoFactory.OrgaoUnidadeDao
            Get
                Return New OrgaoUnidadeDao()
            End Get
        End Property

        Public ReadOnly Property NaturezaDespesaDao() As INaturezaDespesaDao Implements IDaoFactory.NaturezaDespesaDao
            Get
                Return New NaturezaDespesaDao()
            End Get
        End Property

        Public ReadOnly Property OpcaoSimNaoDao() As IOpcaoSimNaoDao Implements IDaoFactory.OpcaoSimNaoDao
            Get
                Return New OpcaoSimNaoDao()
            End Get
        End Property

        ''' <summary>
        ''' Returns the BloqueioFornecedorDao that inserts, updates and lists supplier block
        ''' records. Its Dispose routes through an overridable Dispose(Boolean) that does nothing
        ''' itself.
        ''' </summary>
        Public ReadOnly Property BloqueioFornecedorDao() As IBloqueioFornecedorDao Implements IDaoFactory.BloqueioFornecedorDao
            Get
                Return New BloqueioFornecedorDao
            End Get
        End Property

        Public ReadOnly Property ContaContabilDao() As IContaContabilDao Implements IDaoFactory.ContaContabilDao
            Get
                Return New ContaContabilDao
            End Get
        End Property

        Public ReadOnly Property ContaCorrenteFornecedorDao() As IContaCorrenteFornecedorDao Implements IDaoFactory.ContaCorrenteFornecedorDao
            Get
                Return New ContaCorrenteFornecedorDao
            End Get
        End Property

        Public ReadOnly Property TipoContratacaoDao() As ITipoContratacaoDAO Implements IDaoFactory.TipoContratacaoDao
            Get
                Return New TipoContratacaoDAO()
            End Get
        End Property

        Public ReadOnly Property MunicipioDAO() As IMunicipioDAO Implements IDaoFactory.MunicipioDAO
            Get
                Return New MunicipioDAO
            End Get
        End Property
        Public ReadOnly Property BancoDAO() As IBancoDAO Implements IDaoFactory.BancoDAO
            Get
                Return New BancoDAO
            End Get
        End Property
        Public ReadOnly Property BairroDAO() As IBairroDAO Implements IDaoFactory.BairroDAO
            Get
                Return New BairroDAO
            End Get
        End Property
        Public ReadOnly Property AgenciaDAO() As IAgenciaDAO Implements IDaoFactory.AgenciaDAO
            Get
                Return New AgenciaDAO
            End Get
        End Property

        Public ReadOnly Property ConfiguracaoAssinaturaDao() As IConfiguracaoAssinaturaDao Implements IDaoFactory.ConfiguracaoAssinaturaDao
            Get
                Return New ConfiguracaoAssinaturaDao
            End Get
        End Property

        Public ReadOnly Property AssinanteDao() As IAssinanteDao Implements IDaoFactory.AssinanteDao
            Get
                Return New AssinanteDao
            End Get
        End Property

        Public ReadOnly Property TipoDespesaRPPSDao() As ITipoDespesaRPPSDao Implements IDaoFactory.TipoDespesaRPPSDao
            Get
                Return New TipoDespesaRPPSDao
            End Get
        End Property

        Public ReadOnly Property PostoAtendimentoDao() As IPostoAtendimentoDAO Implements IDaoFactory.PostoAtendimentoDao
            Get
                Return New PostoAtendimentoDAO()
            End Get
        End Property

        ''' <summary>
        ''' The class is written AgenciaBacenDao while the interface is IAgenciaBacenDAO.
        ''' Case-insensitivity makes this the same binding pattern as the other properties.
        ''' </summary>
        Public ReadOnly Property AgenciaBacenDao() As IAgenciaBacenDAO Implements IDaoFactory.AgenciaBacenDao
            Get
                Return New AgenciaBacenDao
            End Get
        End Property

        Public ReadOnly Property LocalExtraDAO() As ILocalExtraDAO Implements IDaoFactory.LocalExtraDAO
            Get
                Return New LocalExtraDAO()
            End Get
        End Property

        ''' <summary>
        ''' Adding a new DAO means adding a member to IDaoFactory and a matching getter here.
        ''' Otherwise the class no longer satisfies the interface and the build fails.
        ''' </summary>
        Public ReadOnly Property ParametrosIntegracaoLCDao() As IParametrosIntegracaoLCDAO Implements IDaoFactory.ParametrosIntegracaoLCDao
            Get
                Return New ParametrosIntegracaoLCDao
            End Get
        End Property

        Public ReadOnly Property ParametrosIntegracaoContratualDAO() As IParametrosIntegracaoContratualDAO Implements IDaoFactory.ParametrosIntegracaoContratualDAO
            Get
                Return New ParametrosIntegracaoContratualDAO
            End Get
        End Property

        Public ReadOnly Property MoedaDao() As IMoedaDao Implements IDaoFactory.MoedaDao
            Get
                Return New MoedaDao()
            End Get
        End Property

        Public ReadOnly Property CotacaoMoedaDao() As ICotacaoMoedaDao Implements IDaoFactory.CotacaoMoedaDao
            Get
                Return New CotacaoMoedaDao()
            End Get
        End Property
        Public ReadOnly Property AtividadeFornecedorDAO() As IAtividadeFornecedorDAO Implements IDaoFactory.AtividadeFornecedorDAO
            Get
                Return New AtividadeFornecedorDAO()
            End Get
        End Property
        Public ReadOnly Property ElencoPadraoDAO() As IElencoPadraoDAO Implements IDaoFactory.ElencoPadraoDAO
            Get
                Return New ElencoPadraoDAO()
            End Get
        End Property

        Public ReadOnly Property AjusteMetodologicoDAO() As IAjusteMetodologicoDAO Implements IDaoFactory.AjusteMetodologicoDAO
            Get
                Return New AjusteMetodologicoDAO()
            End Get
        End Property

        Public ReadOnly Property DocumentoLiquidacaoDAO() As IDocumentoLiquidacaoDAO Implements IDaoFactory.DocumentoLiquidacaoDAO
            Get
                Return New DocumentoLiquidacaoDAO()
            End Get
        End Property
        Public ReadOnly Property HistoricoTransmissaoEFDReinfDAO() As IHistoricoTransmissaoEFDReinfDAO Implements IDaoFactory.HistoricoTransmissaoEFDReinfDAO
            Get
                Return New HistoricoTransmissaoEFDReinfDAO()
            End Get
        End Property
        Public ReadOnly Property PrestacaoContaAdiantamentoDAO() As IPrestacaoContaAdiantamentoDAO Implements IDaoFactory.PrestacaoContaAdiantamentoDAO
            Get
                Return New PrestacaoContaAdiantamentoDAO()
            End Get
        End Property

        Public ReadOnly Property ConfiguracaoFormularioDao() As IConfiguracaoFormularioDao Implements IDaoFactory.ConfiguracaoFormularioDao
            Get
                ' The last getter follows the same construct-on-read rule as all the others in
                ' this class.
                Return New ConfiguracaoFormularioDao()
            End Get
        End Property
    End Class

End Namespace

''' <summary>
''' Lives outside the AdoNet namespace, so it refers to the factory by the qualified name
''' AdoNet.DaoFactory. This also keeps it distinct from a Mock.DaoFactory of the same simple name.
''' </summary>
Public Class DaoFactories

    ''' <summary>
    ''' Daos serão criadas através dos métodos get de propriedades da DaoFactory
    ''' </summary>
    Public Shared Function GetFactory(ByVal dataProvider As String) As IDaoFactory

        ' The provider name is lowercased before matching, so "ADO.NET" and "Ado.Net" both reach
        ' the first case. A Nothing argument makes ToLower throw a NullReferenceException before
        ' any case is tested.
        Select Case dataProvider.ToLower()
            Case "ado.net"
                Return New AdoNet.DaoFactory()
#If DAO_MOCK Then
            ' This branch exists only when the DAO_MOCK compilation constant is defined. Without
            ' it, "mock" falls through to Case Else and receives the ADO.NET factory.
            Case "mock"
                Return New Mock.DaoFactory()
#End If
            ' Any unrecognised provider string, including an empty one, silently gets the ADO.NET
            ' factory rather than an error.
            Case Else
                Return New AdoNet.DaoFactory()
        End Select

    End Function


End Class
