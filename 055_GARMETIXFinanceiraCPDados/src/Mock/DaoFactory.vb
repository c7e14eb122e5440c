' Implements IDaoFactory with in-memory fakes: each property getter constructs a new DAO, so a
' caller gets a fresh, independent instance on every read and is responsible for disposing it.
' Twenty-six properties return the Mock classes of this project, whose reads give fixed records
' and whose writes report success. ESfingeDAO returns an ESfingeDAO instance. The remaining
' properties throw NotImplementedException from the getter itself, so merely reading them fails
' before any DAO method is called. Code that depends only on IDaoFactory can receive this factory
' and get mock DAOs that ignore the DAODatabase passed to them.
Imports GARMETIX.Financeira.CP.Dados.Mock

Namespace Mock

    Public Class DaoFactory
        Implements IDaoFactory


        ''' <summary>
        ''' A new ContabilizacaoReceitaDaoMock is created per read, so
        ''' factory.ContabilizacaoReceitaDao Is factory.ContabilizacaoReceitaDao is False. Keep the
        ''' result in a variable when several calls must share one DAO.
        ''' </summary>
        Public ReadOnly Property ContabilizacaoReceitaDao As IContabilizacaoReceitaDao Implements IDaoFactory.ContabilizacaoReceitaDao
            Get
                Return New ContabilizacaoReceitaDaoMock
            End Get
        End Property

        ''' <summary>
        ''' Every expense lookup through the returned mock yields the same ContabilizacaoDespesa.
        ''' </summary>
        Public ReadOnly Property ContabilizacaoDespesaDao As IContabilizacaoDespesaDao Implements IDaoFactory.ContabilizacaoDespesaDao
            Get
                Return New ContabilizacaoDespesaDaoMock
            End Get
        End Property

        ''' <summary>
        ''' The returned mock's writes succeed, but its ObterDadosJustificativaEmpenho throws, so
        ''' reads of justification data cannot go through this factory.
        ''' </summary>
        Public ReadOnly Property JustificativaEmpenhoDao As IJustificativaEmpenhoDao Implements IDaoFactory.JustificativaEmpenhoDao
            Get
                Return New JustificativaEmpenhoDaoMock
            End Get
        End Property

        ''' <summary>
        ''' The instance is created normally, but each of its lookup methods throws
        ''' NotImplementedException, so the failure appears on the first call rather than here.
        ''' </summary>
        Public ReadOnly Property TipoJustificativaEmpenhoDao As ITipoJustificativaEmpenhoDao Implements IDaoFactory.TipoJustificativaEmpenhoDao
            Get
                Return New TipoJustificativaEmpenhoDaoMock
            End Get
        End Property

        ''' <summary>
        ''' Same pattern as TipoJustificativaEmpenhoDao: construction succeeds, and every data
        ''' method of ValoresDigitaveisPASEPDaoMock throws.
        ''' </summary>
        Public ReadOnly Property ValoresDigitaveisPASEPDao As IValoresDigitaveisPASEPDao Implements IDaoFactory.ValoresDigitaveisPASEPDao
            Get
                Return New ValoresDigitaveisPASEPDaoMock
            End Get
        End Property

        ''' <summary>
        ''' Throws inside the getter, so even reading the property, for example to pass it along or
        ''' wrap it in Using, raises NotImplementedException. No instance can be obtained from this
        ''' factory.
        ''' </summary>
        Public ReadOnly Property RelacaoContasBancariasDao As IRelacaoContasBancariasDao Implements IDaoFactory.RelacaoContasBancariasDao
            Get
                Throw New NotImplementedException
            End Get
        End Property

        Public ReadOnly Property PrevisaoReceitaConvenioDao As IPrevisaoReceitaConvenioDAO Implements IDaoFactory.PrevisaoReceitaConvenioDao
            Get
                Throw New NotImplementedException
            End Get
        End Property

        Public ReadOnly Property TCEMGAnexo8FundebDao As ITCEMGAnexo8FundebDAO Implements IDaoFactory.TCEMGAnexo8FundebDao
            Get
                Throw New NotImplementedException()
            End Get
        End Property

        ''' <summary>
        ''' The returned mock's ObterSQLConsulta gives an empty string rather than a query.
        ''' </summary>
        Public ReadOnly Property TipoComplementoBancarioDAO As ITipoComplementoBancarioDAO Implements IDaoFactory.TipoComplementoBancarioDAO
            Get
                Return New TipoComplementoBancarioDAOMock()
            End Get
        End Property

        Public ReadOnly Property TipoTermoAditivoConvenioDAO As ITipoTermoAditivoConvenioDAO Implements IDaoFactory.TipoTermoAditivoConvenioDAO
            Get
                Throw New NotImplementedException
            End Get
        End Property

        Public ReadOnly Property MovimentoCentrodeCustoDao As IMovimentoCentrodeCustoDao Implements IDaoFactory.MovimentoCentrodeCustoDao
            Get
                Throw New NotImplementedException
            End Get
        End Property

        ''' <summary>
        ''' ParametrosIntegracaoGPDaoMock exposes its Obter only through the interface, which is the
        ''' type this property returns, so callers here reach it without casting.
        ''' </summary>
        Public ReadOnly Property ParametrosIntegracaoGPDao As IParametrosIntegracaoGPDAO Implements IDaoFactory.ParametrosIntegracaoGPDao
            Get
                Return New ParametrosIntegracaoGPDaoMock
            End Get
        End Property

        Public ReadOnly Property ParametrosIntegracaoPMDao As IParametrosIntegracaoPMDAO Implements IDaoFactory.ParametrosIntegracaoPMDao
            Get
                Return New ParametrosIntegracaoPMDaoMock
            End Get
        End Property

        ''' <summary>
        ''' The CM mock answers both the per-unit and the per-exercise variants with constant
        ''' parameters.
        ''' </summary>
        Public ReadOnly Property ParametrosIntegracaoCMDao As IParametrosIntegracaoCMDAO Implements IDaoFactory.ParametrosIntegracaoCMDao
            Get
                Return New ParametrosIntegracaoCMDaoMock
            End Get
        End Property

        Public ReadOnly Property ParametrosIntegracaoPPDao As IParametrosIntegracaoPPDAO Implements IDaoFactory.ParametrosIntegracaoPPDao
            Get
                Return New ParametrosIntegracaoPPDaoMock
            End Get
        End Property

        Public ReadOnly Property TipoDocumentoFinanceiroDao As ITipoDocumentoFinanceiroDao Implements IDaoFactory.TipoDocumentoFinanceiroDao
            Get
                Return New TipoDocumentoFinanceiroDaoMock
            End Get
        End Property

        Public ReadOnly Property FonteRecursoDEPARADao As IFonteRecursoDEPARADao Implements IDaoFactory.FonteRecursoDEPARADao
            Get
                Return New FonteRecursoDEPARADaoMock
            End Get
        End Property

        ''' <summary>
        ''' Each read yields a CampoGeradorDaoMock whose Obter returns Codigo 175 regardless of the
        ''' code requested.
        ''' </summary>
        Public ReadOnly Property CampoGeradorDao As ICampoGeradorDao Implements IDaoFactory.CampoGeradorDao
            Get
                Return New CampoGeradorDaoMock
            End Get
        End Property

        ''' <summary>
        ''' Lookups by code and by id on this mock both return the record with Codigo 13 and Id 1.
        ''' </summary>
        Public ReadOnly Property IntegracaoGPApropriacaoDao As IIntegracaoGPApropriacaoDao Implements IDaoFactory.IntegracaoGPApropriacaoDao
            Get
                Return New IntegracaoGPApropriacaoDaoMock
            End Get
        End Property

        Public ReadOnly Property IntegracaoGPApropriacaoContaContabilDao As IIntegracaoGPApropriacaoContaContabilDao Implements IDaoFactory.IntegracaoGPApropriacaoContaContabilDao
            Get
                Return New IntegracaoGPApropriacaoContaContabilDaoMock
            End Get
        End Property

        Public ReadOnly Property TipoConvenioDao As ITipoConvenioDao Implements IDaoFactory.TipoConvenioDao
            Get
                Return New TipoConvenioDaoMock
            End Get
        End Property

        Public ReadOnly Property TipoMeioTransporteDao As ITipoMeioTransporteDao Implements IDaoFactory.TipoMeioTransporteDao
            Get
                Return New TipoMeioTransporteDaoMock
            End Get
        End Property

        Public ReadOnly Property MovimentoIntegracaoGPDao As IMovimentoIntegracaoGPDao Implements IDaoFactory.MovimentoIntegracaoGPDao
            Get
                Return New MovimentoIntegracaoGPDaoMock()
            End Get
        End Property

        ''' <summary>
        ''' The property name differs only in case from IDaoFactory.ContratoDao. VB names are
        ''' case-insensitive, so both spellings reach the same member.
        ''' </summary>
        Public ReadOnly Property ContratoDAO As IContratoDAO Implements IDaoFactory.ContratoDao
            Get
                Return New ContratoDaoMock
            End Get
        End Property

        Public ReadOnly Property TermoAditivoContratoDAO As ITermoAditivoContratoDAO Implements IDaoFactory.TermoAditivoContratoDAO
            Get
                Return New TermoAditivoContratoDaoMock
            End Get
        End Property

        Public ReadOnly Property Lei4320Anexo12DAO As ILei4320Anexo12DAO Implements IDaoFactory.Lei4320Anexo12DAO
            Get
                Return New Lei4320Anexo12DAOMock
            End Get
        End Property

        Public ReadOnly Property Anexo06LinhaDAO As IAnexo06LinhaDAO Implements IDaoFactory.Anexo06LinhaDAO
            Get
                Return New Anexo06LinhaDAOMock
            End Get
        End Property

        Public ReadOnly Property Anexo06MetaDAO As IAnexo06MetaDAO Implements IDaoFactory.Anexo06MetaDAO
            Get
                Return New Anexo06MetaDAOMock
            End Get
        End Property

        Public ReadOnly Property ContratoMovimentoDAO As IContratoMovimentoDAO Implements IDaoFactory.ContratoMovimentoDAO
            Get
                Return New ContratoMovimentoDaoMock
            End Get
        End Property

        Public ReadOnly Property ContratoSaldoDAO As IContratoSaldoDAO Implements IDaoFactory.ContratoSaldoDAO
            Get
                Return New ContratoSaldoDaoMock
            End Get
        End Property

        Public ReadOnly Property TermoAditivoContratoSaldoDAO As ITermoAditivoContratoSaldoDAO Implements IDaoFactory.TermoAditivoContratoSaldoDAO
            Get
                Return New TermoAditivoContratoSaldoDaoMock
            End Get
        End Property

        ''' <summary>
        ''' As with the other throwing properties, the exception comes from the getter itself,
        ''' before any item method is reached.
        ''' </summary>
        Public ReadOnly Property ItemEmpenhoDao As IItemEmpenhoDao Implements IDaoFactory.ItemEmpenhoDao
            Get
                Throw New NotImplementedException
            End Get
        End Property

        Public ReadOnly Property RazaoCredorDao As IRazaoCredorDao Implements IDaoFactory.RazaoCredorDao
            Get
                Throw New NotImplementedException()
            End Get
        End Property

        Public ReadOnly Property PercentualSaudeEducacaoDao As IPercentualSaudeEducacaoDao Implements IDaoFactory.PercentualSaudeEducacaoDao
            Get
                Throw New NotImplementedException
            End Get
        End Property

        Public ReadOnly Property RateioReceitaPRDao As IRateioReceitaPRDao Implements IDaoFactory.RateioReceitaPRDao
            Get
                Throw New NotImplementedException()
            End Get
        End Property

        ''' <summary>
        ''' Returns ESfingeDAO rather than a class named with Mock, so its behaviour is whatever
        ''' that class does. It is still built afresh on each read.
        ''' </summary>
        Public ReadOnly Property ESfingeDAO As IESfingeDAO Implements IDaoFactory.ESfingeDAO
            Get
                Return New ESfingeDAO()
            End Get
        End Property

        ' Chamado 886462 - Criação do layout - Balancete PR para Agência Condutora
        Public ReadOnly Property BalanceteReceitaExtraDao As IBalanceteReceitaExtraDao Implements IDaoFactory.BalanceteReceitaExtraDao
            Get
                Throw New NotImplementedException
            End Get
        End Property

        Public ReadOnly Property BalanceteDespesaExtraDao As IBalanceteDespesaExtraDao Implements IDaoFactory.BalanceteDespesaExtraDao
            Get
                Throw New NotImplementedException
            End Get
        End Property

        ''' <summary>
        ''' Like the other properties that throw on read, it cannot supply a DAO, so callers that
        ''' need this DAO must use another IDaoFactory implementation.
        ''' </summary>
        Public ReadOnly Property RelRelacionamentoDeParaReceitaDao As IRelRelacionamentoDeParaReceitaDao Implements IDaoFactory.RelRelacionamentoDeParaReceitaDao
            Get
                Throw New NotImplementedException()
            End Get
        End Property
    End Class

End Namespace
