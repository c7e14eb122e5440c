' Declares a smaller set of seven DAO properties whose names and types match members of
' IDaoFactory. It does not inherit IDaoFactory, so a class must implement each interface
' separately, and an IDaoFactoryMock cannot be passed where an IDaoFactory is required.
Imports GARMETIX.Financeira.PL.Dominio

Public Interface IDaoFactoryMock

    ReadOnly Property FundamentoLegalDao As IFundamentoLegalDao
    ReadOnly Property EmentaDao As IEmentaDao
    ReadOnly Property ParametrosRelatorioDao As IParametrosRelatorioDao
    ReadOnly Property TextoJuridicoDao As ITextoJuridicoDAO
    ReadOnly Property TextoJuridicoArquivoDao As ITextoJuridicoArquivoDAO
    ReadOnly Property TextoJuridicoPublicidadeDao As ITextoJuridicoPublicidadeDAO
    ReadOnly Property ScOrcamentoTceDAO As IScOrcamentoTceDAO

End Interface
