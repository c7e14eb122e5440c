' Groups one read-only property per DAO interface, 22 in total, so consumers obtain data access
' through this contract without naming concrete classes. Mock.DaoFactory implements it, and its
' getters build a new object on every read. A consumer therefore should hold the returned
' reference for the duration of its work and dispose it, since the DAO interfaces shown inherit
' IDisposable, instead of reading the property again expecting the same instance.
Imports GARMETIX.Financeira.PL.Dominio

''' <summary>
''' The factory contract consumers resolve DAOs through.
''' </summary>
Public Interface IDaoFactory

    ReadOnly Property FundamentoLegalDao As IFundamentoLegalDao

    ReadOnly Property TipoFundamentoLegalDAO As ITipoFundamentoLegalDAO
    ReadOnly Property EmentaDao As IEmentaDao
    ReadOnly Property ParametrosRelatorioDao As IParametrosRelatorioDao
    ''' <summary>
    ''' The property is named ControleExclusaoDao but its type is ICodigoExclusaoDAO; search for
    ''' both names when tracing its uses.
    ''' </summary>
    ReadOnly Property ControleExclusaoDao As ICodigoExclusaoDAO
    ReadOnly Property ReceitaDao As IReceitaDao
    ReadOnly Property NaturezaReceitaRestricaoFonteRecursoDao As INaturezaReceitaRestricaoFonteRecursoDao
    ReadOnly Property NaturezaReceitaDao As INaturezaReceitaDao


    ''' <summary>
    ''' The properties below this line include all the evaluation and goal-definition DAOs declared
    ''' in the interface files above.
    ''' </summary>
    ReadOnly Property DespesaPorFuncoesOCDEDAO As IDespesaPorFuncoesOCDEDAO
    ReadOnly Property PPADefinicaoProjAtividadeDAO As IPPADefinicaoProjAtividadeDAO
    ReadOnly Property LDODefinicaoProjAtividadeDAO As ILDODefinicaoProjAtividadeDAO
    ReadOnly Property DefinicaoMetasFisicasValorDAO As IDefinicaoMetasFisicasValorDAO
    ReadOnly Property DefinicaoMetasFisicasEstagioDAO As IDefinicaoMetasFisicasEstagioDAO
    ReadOnly Property AvaliacaoMetaFisicaDAO As IAvaliacaoMetaFisicaDAO
    ReadOnly Property AvaliacaoSituacaoProgramaDAO As IAvaliacaoSituacaoProgramaDAO
    ReadOnly Property AvaliacaoProgramaDAO As IAvaliacaoProgramaDAO
    ReadOnly Property AvaliacaoProgramasMetasPPADAO As IAvaliacaoProgramasMetasPPADAO
    ReadOnly Property ScOrcamentoTceDAO As IScOrcamentoTceDAO
    ReadOnly Property ValoresMovimentoDao As IValoresMovimentoDao
    ReadOnly Property TextoJuridicoDAO As ITextoJuridicoDAO
    ReadOnly Property TextoJuridicoArquivoDAO As ITextoJuridicoArquivoDAO
    ReadOnly Property TextoJuridicoPublicidadeDAO As ITextoJuridicoPublicidadeDAO

End Interface
