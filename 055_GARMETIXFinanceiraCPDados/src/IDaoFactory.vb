' Declares the single access point for the data-access objects of this layer. Callers ask the
' factory for a DAO through a read-only property and then pass their own DAODatabase into that
' DAO's methods. The factory holds no connection parameters of its own. IDaoFactoryMock declares a
' narrower set of six of the same DAO types for a replacement factory. It does not inherit
' IDaoFactory, so the two cannot be swapped for each other.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Most of the returned DAO types inherit IDisposable. IContratoDAO, IContratoMovimentoDAO and
''' IContratoSaldoDAO do not, so a caller must not assume it can dispose every DAO it receives.
''' </summary>
Public Interface IDaoFactory

    ''' <summary>
    ''' Every property is ReadOnly, so an implementation decides which instance comes back, and
    ''' callers cannot replace it.
    ''' </summary>
    ReadOnly Property ContabilizacaoReceitaDao() As IContabilizacaoReceitaDao
    ReadOnly Property ContabilizacaoDespesaDao() As IContabilizacaoDespesaDao
    ReadOnly Property JustificativaEmpenhoDao() As IJustificativaEmpenhoDao
    ReadOnly Property TipoJustificativaEmpenhoDao() As ITipoJustificativaEmpenhoDao
    ReadOnly Property ValoresDigitaveisPASEPDao() As IValoresDigitaveisPASEPDao
    ReadOnly Property RelacaoContasBancariasDao() As IRelacaoContasBancariasDao
    ReadOnly Property PrevisaoReceitaConvenioDao() As IPrevisaoReceitaConvenioDAO
    ReadOnly Property TCEMGAnexo8FundebDao() As ITCEMGAnexo8FundebDAO
    ReadOnly Property TipoComplementoBancarioDAO() As ITipoComplementoBancarioDAO
    ReadOnly Property TipoTermoAditivoConvenioDAO() As ITipoTermoAditivoConvenioDAO
    ReadOnly Property MovimentoCentrodeCustoDao() As IMovimentoCentrodeCustoDao
    ReadOnly Property TipoDocumentoFinanceiroDao() As ITipoDocumentoFinanceiroDao
    ReadOnly Property FonteRecursoDEPARADao() As IFonteRecursoDEPARADao
    ReadOnly Property CampoGeradorDao() As ICampoGeradorDao
    ReadOnly Property ParametrosIntegracaoGPDao() As IParametrosIntegracaoGPDAO
    ReadOnly Property ParametrosIntegracaoPMDao() As IParametrosIntegracaoPMDAO
    ReadOnly Property ParametrosIntegracaoCMDao() As IParametrosIntegracaoCMDAO
    ReadOnly Property ParametrosIntegracaoPPDao() As IParametrosIntegracaoPPDAO
    ReadOnly Property IntegracaoGPApropriacaoDao() As IIntegracaoGPApropriacaoDao
    ReadOnly Property IntegracaoGPApropriacaoContaContabilDao() As IIntegracaoGPApropriacaoContaContabilDao
    ReadOnly Property TipoConvenioDao() As ITipoConvenioDao
    ReadOnly Property TipoMeioTransporteDao() As ITipoMeioTransporteDao
    ReadOnly Property MovimentoIntegracaoGPDao() As IMovimentoIntegracaoGPDao
    ''' <summary>
    ''' The contract family is split across four DAOs: header, amendments, movements and balances. A
    ''' full contract view therefore means calling several of these properties.
    ''' </summary>
    ReadOnly Property ContratoDAO() As IContratoDAO
    ReadOnly Property TermoAditivoContratoDAO() As ITermoAditivoContratoDAO
    ReadOnly Property ContratoMovimentoDAO() As IContratoMovimentoDAO
    ReadOnly Property ContratoSaldoDAO() As IContratoSaldoDAO
    ReadOnly Property Lei4320Anexo12DAO() As ILei4320Anexo12DAO
    ReadOnly Property TermoAditivoContratoSaldoDAO() As ITermoAditivoContratoSaldoDAO
    ReadOnly Property Anexo06LinhaDAO() As IAnexo06LinhaDAO
    ReadOnly Property Anexo06MetaDAO() As IAnexo06MetaDAO
    ReadOnly Property ItemEmpenhoDao() As IItemEmpenhoDao
    ReadOnly Property RazaoCredorDao() As IRazaoCredorDao
    ReadOnly Property PercentualSaudeEducacaoDao() As IPercentualSaudeEducacaoDao
    ReadOnly Property RateioReceitaPRDao() As IRateioReceitaPRDao
    ReadOnly Property ESfingeDAO() As IESfingeDAO
    ReadOnly Property BalanceteReceitaExtraDao() As IBalanceteReceitaExtraDao
    ReadOnly Property BalanceteDespesaExtraDao() As IBalanceteDespesaExtraDao
    ReadOnly Property RelRelacionamentoDeParaReceitaDao() As IRelRelacionamentoDeParaReceitaDao

End Interface

''' <summary>
''' Exposes six DAO types. MovimentoCentroCustoDao here has the same type as
''' MovimentoCentrodeCustoDao on IDaoFactory but a different name, so code moving between the two
''' interfaces must change the property name.
''' </summary>
Public Interface IDaoFactoryMock
    ReadOnly Property ContabilizacaoReceitaDao() As IContabilizacaoReceitaDao
    ReadOnly Property ContabilizacaoDespesaDao() As IContabilizacaoDespesaDao
    ReadOnly Property JustificativaEmpenhoDao() As IJustificativaEmpenhoDao
    ReadOnly Property TipoJustificativaEmpenhoDao() As ITipoJustificativaEmpenhoDao
    ReadOnly Property MovimentoCentroCustoDao() As IMovimentoCentrodeCustoDao
    ReadOnly Property Lei4320Anexo12DAO() As ILei4320Anexo12DAO
End Interface
