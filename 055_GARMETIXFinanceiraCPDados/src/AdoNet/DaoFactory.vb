' Each read-only property builds and returns a new data-access object for the IDaoFactory
' interface, so callers get DAOs through the interface and not from the concrete classes. Nothing
' is cached and the factory holds no fields. Two reads of the same property give two separate
' instances, and no state is shared between them. The factory only constructs objects: which
' connection to use is decided later, by the DAODatabase argument that each DAO method takes.
Namespace AdoNet
''' <summary>
''' The DAO classes in this document (JustificativaEmpenhoDao, TipoJustificativaEmpenhoDao,
''' ValoresDigitaveisPASEPDao, TCEMGAnexo8FundebDAO) declare no fields, and their Dispose only
''' suppresses finalization. Creating one per property read therefore carries nothing over between
''' calls.
''' </summary>
Public Class DaoFactory
	Implements IDaoFactory

    ''' <summary>
    ''' Callers should keep the returned instance in a local variable when they need it more than
    ''' once, because every Get constructs a fresh object.
    ''' </summary>
    Public ReadOnly Property RelRelacionamentoDeParaReceitaDao() As IRelRelacionamentoDeParaReceitaDao Implements IDaoFactory.RelRelacionamentoDeParaReceitaDao
        Get
            ' These first three properties, and the two IntegracaoGP ones further down, name their
            ' class without the Dados qualifier. Normal VB name lookup resolves those names from
            ' the AdoNet namespace outward.
            Return New RelRelacionamentoDeParaReceitaDao
        End Get
    End Property

    Public ReadOnly Property ContabilizacaoReceitaDao As IContabilizacaoReceitaDao Implements IDaoFactory.ContabilizacaoReceitaDao
        Get
            Return New ContabilizacaoReceitaDao
        End Get
    End Property

	Public ReadOnly Property ContabilizacaoDespesaDao As IContabilizacaoDespesaDao Implements IDaoFactory.ContabilizacaoDespesaDao
		Get
			Return New ContabilizacaoDespesaDao
		End Get
	End Property

	Public ReadOnly Property JustificativaEmpenhoDao() As IJustificativaEmpenhoDao Implements IDaoFactory.JustificativaEmpenhoDao
		Get
			' From here on, most properties name their class through Dados. Changing that
			' namespace means updating each of these qualified names.
			Return New Dados.JustificativaEmpenhoDao
		End Get
	End Property

	Public ReadOnly Property TipoJustificativaEmpenhoDao() As ITipoJustificativaEmpenhoDao Implements IDaoFactory.TipoJustificativaEmpenhoDao
		Get
			Return New Dados.TipoJustificativaEmpenhoDao
		End Get
	End Property
    Public ReadOnly Property ValoresDigitaveisPASEPDao() As IValoresDigitaveisPASEPDao Implements IDaoFactory.ValoresDigitaveisPASEPDao
        Get
            Return New Dados.ValoresDigitaveisPASEPDao
        End Get
    End Property
    Public ReadOnly Property RelacaoContasBancariasDao() As IRelacaoContasBancariasDao Implements IDaoFactory.RelacaoContasBancariasDao
        Get
            ' The class name RelacaoContasBancariasDAO is spelled with a different case from the
            ' property. VB identifiers are case-insensitive, so Dao and DAO refer to the same
            ' name.
            Return New Dados.RelacaoContasBancariasDAO
        End Get
    End Property
	Public ReadOnly Property PrevisaoReceitaConvenioDao() As IPrevisaoReceitaConvenioDAO Implements IDaoFactory.PrevisaoReceitaConvenioDao
		Get
			Return New Dados.PrevisaoReceitaConvenioDAO
		End Get
	End Property

	Public ReadOnly Property TCEMGAnexo8FundebDao() As ITCEMGAnexo8FundebDAO Implements IDaoFactory.TCEMGAnexo8FundebDao
		Get
			' The returned DAO runs a single aggregate revenue query. It takes its unit list and
			' date range as method arguments, not from the factory.
			Return New Dados.TCEMGAnexo8FundebDAO
		End Get
	End Property

	Public ReadOnly Property TipoComplementoBancarioDAO() As ITipoComplementoBancarioDAO Implements IDaoFactory.TipoComplementoBancarioDAO
		Get
			Return New Dados.TipoComplementoBancarioDAO
		End Get
    End Property

	Public ReadOnly Property TipoTermoAditivoConvenioDAO() As ITipoTermoAditivoConvenioDAO Implements IDaoFactory.TipoTermoAditivoConvenioDAO
		Get
			Return New Dados.TipoTermoAditivoConvenioDAO
		End Get
    End Property

    Public ReadOnly Property MovimentoCentrodeCustoDao() As IMovimentoCentrodeCustoDao Implements IDaoFactory.MovimentoCentrodeCustoDao
        Get
            Return New Dados.MovimentoCentrodeCustoDAO
        End Get
    End Property
	Public ReadOnly Property IntegracaoGPApropriacaoDao() As IIntegracaoGPApropriacaoDao Implements IDaoFactory.IntegracaoGPApropriacaoDao
		Get
			' This name and the one in the next property are resolved like the first three
			' properties, without the Dados qualifier.
			Return New IntegracaoGPApropriacaoDao
		End Get
	End Property
	Public ReadOnly Property IntegracaoGPApropriacaoContaContabilDao() As IIntegracaoGPApropriacaoContaContabilDao Implements IDaoFactory.IntegracaoGPApropriacaoContaContabilDao
		Get
			Return New IntegracaoGPApropriacaoContaContabilDao
		End Get
	End Property
	Public ReadOnly Property TipoDocumentoFinanceiroDao() As ITipoDocumentoFinanceiroDao Implements IDaoFactory.TipoDocumentoFinanceiroDao
		Get
			Return New Dados.TipoDocumentoFinanceiroDao
		End Get
	End Property
	Public ReadOnly Property FonteRecursoDEPARADao() As IFonteRecursoDEPARADao Implements IDaoFactory.FonteRecursoDEPARADao
		Get
			Return New Dados.FonteRecursoDEPARADao
		End Get
	End Property
    Public ReadOnly Property CampoGeradorDao() As ICampoGeradorDao Implements IDaoFactory.CampoGeradorDao
        Get
            Return New Dados.CampoGeradorDao
        End Get
    End Property

	''' <summary>
	''' Each of the four ParametrosIntegracao properties (GP, PM, CM, PP) returns its own DAO type
	''' through its own interface. They are not interchangeable.
	''' </summary>
	Public ReadOnly Property ParametrosIntegracaoGPDao() As IParametrosIntegracaoGPDAO Implements IDaoFactory.ParametrosIntegracaoGPDao
        Get
            Return New Dados.ParametrosIntegracaoGPDao
        End Get
	End Property

	Public ReadOnly Property ParametrosIntegracaoPMDao() As IParametrosIntegracaoPMDAO Implements IDaoFactory.ParametrosIntegracaoPMDao
		Get
			Return New Dados.ParametrosIntegracaoPMDao
		End Get
	End Property

	Public ReadOnly Property ParametrosIntegracaoCMDao() As IParametrosIntegracaoCMDAO Implements IDaoFactory.ParametrosIntegracaoCMDao
		Get
			Return New Dados.ParametrosIntegracaoCMDao
		End Get
	End Property

	Public ReadOnly Property ParametrosIntegracaoPPDao() As IParametrosIntegracaoPPDAO Implements IDaoFactory.ParametrosIntegracaoPPDao
		Get
			Return New Dados.ParametrosIntegracaoPPDao
		End Get
	End Property

	Public ReadOnly Property TipoConvenioDao() As ITipoConvenioDao Implements IDaoFactory.TipoConvenioDao
        Get
            Return New Dados.TipoConvenioDao
        End Get
    End Property
    Public ReadOnly Property TipoMeioTransporteDao() As ITipoMeioTransporteDao Implements IDaoFactory.TipoMeioTransporteDao
        Get
            Return New Dados.TipoMeioTransporteDao
        End Get
	End Property

	Public ReadOnly Property MovimentoIntegracaoGPDao() As IMovimentoIntegracaoGPDao Implements IDaoFactory.MovimentoIntegracaoGPDao
		Get
			Return New Dados.MovimentoIntegracaoGPDao
		End Get
	End Property
	Public ReadOnly Property TermoAditivoContratoDAO() As ITermoAditivoContratoDAO Implements IDaoFactory.TermoAditivoContratoDAO
		Get
			Return New Dados.TermoAditivoContratoDAO
		End Get
	End Property
	''' <summary>
	''' The contract-related properties (contract, movement, balance and the two amendment DAOs)
	''' each return an independent instance. Work that spans several of them shares only the
	''' DAODatabase the caller passes in.
	''' </summary>
	Public ReadOnly Property ContratoDAO() As IContratoDAO Implements IDaoFactory.ContratoDAO
		Get
			Return New Dados.ContratoDAO
		End Get
	End Property

	Public ReadOnly Property ContratoMovimentoDAO() As IContratoMovimentoDAO Implements IDaoFactory.ContratoMovimentoDAO
		Get
			Return New Dados.ContratoMovimentoDAO
		End Get
	End Property

	Public ReadOnly Property ContratoSaldoDAO() As IContratoSaldoDAO Implements IDaoFactory.ContratoSaldoDAO
		Get
			Return New Dados.ContratoSaldoDAO
		End Get
	End Property
    Public ReadOnly Property Lei4320Anexo12DAO() As ILei4320Anexo12DAO Implements IDaoFactory.Lei4320Anexo12DAO
        Get
            Return New Dados.Lei4320Anexo12DAO
        End Get
    End Property

	Public ReadOnly Property Anexo06LinhaDAO() As IAnexo06LinhaDAO Implements IDaoFactory.Anexo06LinhaDAO
		Get
			Return New Dados.Anexo06LinhaDAO
		End Get
	End Property
	Public ReadOnly Property Anexo06MetaDAO() As IAnexo06MetaDAO Implements IDaoFactory.Anexo06MetaDAO
		Get
			Return New Dados.Anexo06MetaDAO
		End Get
	End Property

	Public ReadOnly Property ItemEmpenhoDao() As IItemEmpenhoDao Implements IDaoFactory.ItemEmpenhoDao
		Get
			Return New Dados.ItemEmpenhoDao
		End Get
	End Property

	Public ReadOnly Property TermoAditivoContratoSaldoDAO As ITermoAditivoContratoSaldoDAO Implements IDaoFactory.TermoAditivoContratoSaldoDAO
		Get
			Return New Dados.TermoAditivoContratoSaldoDAO
		End Get
	End Property
    Public ReadOnly Property RazaoCredorDao() As IRazaoCredorDao Implements IDaoFactory.RazaoCredorDao
        Get
            Return New Dados.RazaoCredorDao
        End Get
    End Property

    Public ReadOnly Property PercentualSaudeEducacaoDao() As IPercentualSaudeEducacaoDao Implements IDaoFactory.PercentualSaudeEducacaoDao
        Get
            Return New Dados.PercentualSaudeEducacaoDao
        End Get
    End Property

    Public ReadOnly Property RateioReceitaPRDao() As IRateioReceitaPRDao Implements IDaoFactory.RateioReceitaPRDao
        Get
            Return New Dados.RateioReceitaPRDao
        End Get
    End Property
	Public ReadOnly Property ESfingeDAO() As IESfingeDAO Implements IDaoFactory.ESfingeDAO
		Get
			Return New Dados.ESfingeDAO
		End Get
	End Property
	Public ReadOnly Property BalanceteReceitaExtraDao() As IBalanceteReceitaExtraDao Implements IDaoFactory.BalanceteReceitaExtraDao
		Get
			Return New Dados.BalanceteReceitaExtraDao
		End Get
    End Property
    ''' <summary>
    ''' This is the last factory member. A new DAO needs its interface member in IDaoFactory and a
    ''' matching property here that returns a new instance.
    ''' </summary>
    Public ReadOnly Property BalanceteDespesaExtraDao() As IBalanceteDespesaExtraDao Implements IDaoFactory.BalanceteDespesaExtraDao
        Get
            Return New Dados.BalanceteDespesaExtraDao
        End Get
    End Property
End Class
End Namespace
