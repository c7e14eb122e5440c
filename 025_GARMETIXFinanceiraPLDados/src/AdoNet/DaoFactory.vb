' Supplies the ADO.NET-side implementation of IDaoFactory, where each read-only property builds a
' new DAO object and returns it typed as its domain interface. Nothing is cached or shared, so two
' reads of the same property yield two separate instances, no property depends on another being
' read first, and none returns Nothing. Callers reach this class through DaoFactories.GetFactory
' and then pick the DAO they need from it.
Imports GARMETIX.Financeira.PL.Dominio

Namespace AdoNet

    Public Class DaoFactory
        Implements IDaoFactory

        ''' <summary>
        ''' A fresh object is created on every Get, so a caller that reads this property again gets
        ''' a different instance; keep the reference when the same object is needed across calls.
        ''' </summary>
        Public ReadOnly Property FundamentoLegalDao() As IFundamentoLegalDao Implements IDaoFactory.FundamentoLegalDao
            Get
                Return New FundamentoLegalDao()
            End Get
        End Property

        Public ReadOnly Property EmentaDao() As IEmentaDao Implements IDaoFactory.EmentaDao
            Get
                Return New EmentaDao()
            End Get
        End Property

        Public ReadOnly Property ParametrosRelatorioDao() As IParametrosRelatorioDao Implements IDaoFactory.ParametrosRelatorioDao
            Get
                Return New ParametrosRelatorioDao
            End Get
        End Property

        ''' <summary>
        ''' The property name differs from the class built here: ControleExclusaoDao hands out a
        ''' CodigoExclusaoDao through ICodigoExclusaoDAO, so trace it by the class name.
        ''' </summary>
        Public ReadOnly Property ControleExclusaoDao() As ICodigoExclusaoDAO Implements IDaoFactory.ControleExclusaoDao
            Get
                Return New CodigoExclusaoDao
            End Get
        End Property

        Public ReadOnly Property ValoresMovimentoDao() As IValoresMovimentoDao Implements IDaoFactory.ValoresMovimentoDao
            Get
                Return New ValoresMovimentoDao
            End Get
        End Property

        Public ReadOnly Property ReceitaDao() As IReceitaDao Implements IDaoFactory.ReceitaDao
            Get
                ' VB identifiers are case-insensitive, so ReceitaDAO here names the same class a
                ' ReceitaDao spelling would; the mixed casing across these properties never
                ' selects different types.
                Return New ReceitaDAO
            End Get
        End Property

        ''' <summary>
        ''' TipoFundamentoLegalDAO implements IDisposable.Dispose through ITipoFundamentoLegalDAO,
        ''' and since each read makes a new instance, the caller owns it and decides when to dispose
        ''' it.
        ''' </summary>
        Public ReadOnly Property TipoFundamentoLegalDAO() As ITipoFundamentoLegalDAO Implements IDaoFactory.TipoFundamentoLegalDAO
            Get
                Return New TipoFundamentoLegalDAO
            End Get
        End Property

        Public ReadOnly Property NaturezaReceitaRestricaoFonteRecursoDao() As INaturezaReceitaRestricaoFonteRecursoDao Implements IDaoFactory.NaturezaReceitaRestricaoFonteRecursoDao
            Get
                Return New NaturezaReceitaRestricaoFonteRecursoDao
            End Get
        End Property

        Public ReadOnly Property NaturezaReceitaDao() As INaturezaReceitaDao Implements IDaoFactory.NaturezaReceitaDao
            Get
                Return New NaturezaReceitaDao
            End Get
        End Property

        Public ReadOnly Property DespesaPorFuncoesOCDEDAO() As IDespesaPorFuncoesOCDEDAO Implements IDaoFactory.DespesaPorFuncoesOCDEDAO
            Get
                Return New DespesaPorFuncoesOCDEDAO
            End Get
        End Property

        Public ReadOnly Property TextoJuridicoDAO() As ITextoJuridicoDAO Implements IDaoFactory.TextoJuridicoDAO
            Get
                Return New TextoJuridicoDAO()
            End Get
        End Property

        Public ReadOnly Property TextoJuridicoArquivoDAO() As ITextoJuridicoArquivoDAO Implements IDaoFactory.TextoJuridicoArquivoDAO
            Get
                Return New TextoJuridicoArquivoDAO()
            End Get
        End Property

        Public ReadOnly Property TextoJuridicoPublicidadeDAO() As ITextoJuridicoPublicidadeDAO Implements IDaoFactory.TextoJuridicoPublicidadeDAO
            Get
                Return New TextoJuridicoPublicidadeDAO
            End Get
        End Property

        Public ReadOnly Property PPADefinicaoProjAtividadeDAO() As IPPADefinicaoProjAtividadeDAO Implements IDaoFactory.PPADefinicaoProjAtividadeDAO
            Get
                ' The DAO suffix on the property and the Dao suffix on the class are one spelling
                ' to the compiler; the same holds for the LDO and metas properties below.
                Return New PPADefinicaoProjAtividadeDao()
            End Get
        End Property

        Public ReadOnly Property LDODefinicaoProjAtividadeDAO() As ILDODefinicaoProjAtividadeDAO Implements IDaoFactory.LDODefinicaoProjAtividadeDAO
            Get
                Return New LDODefinicaoProjAtividadeDao()
            End Get
        End Property

        Public ReadOnly Property DefinicaoMetasFisicasValorDAO() As IDefinicaoMetasFisicasValorDAO Implements IDaoFactory.DefinicaoMetasFisicasValorDAO
            Get
                Return New DefinicaoMetasFisicasValorDao()
            End Get
        End Property

        Public ReadOnly Property DefinicaoMetasFisicasEstagioDAO() As IDefinicaoMetasFisicasEstagioDAO Implements IDaoFactory.DefinicaoMetasFisicasEstagioDAO
            Get

                Return New DefinicaoMetasFisicasEstagioDao()
            End Get
        End Property

        ''' <summary>
        ''' Returned as IScOrcamentoTceDAO, so callers see only the interface members, not anything
        ''' extra the concrete class may add.
        ''' </summary>
        Public ReadOnly Property ScOrcamentoTceDAO() As IScOrcamentoTceDAO Implements IDaoFactory.ScOrcamentoTceDAO
            Get
                Return New ScOrcamentoTceDao()
            End Get
        End Property

        Public ReadOnly Property AvaliacaoMetaFisicaDAO() As IAvaliacaoMetaFisicaDAO Implements IDaoFactory.AvaliacaoMetaFisicaDAO
            Get
                Return New AvaliacaoMetaFisicaDAO()
            End Get
        End Property


        Public ReadOnly Property AvaliacaoSituacaoProgramaDAO() As IAvaliacaoSituacaoProgramaDAO Implements IDaoFactory.AvaliacaoSituacaoProgramaDAO
            Get
                Return New AvaliacaoSituacaoProgramaDao
            End Get
        End Property

        Public ReadOnly Property AvaliacaoProgramaDAO() As IAvaliacaoProgramaDAO Implements IDaoFactory.AvaliacaoProgramaDAO
            Get
                Return New AvaliacaoProgramaDAO
            End Get
        End Property

        ''' <summary>
        ''' Adding a DAO means adding a property to IDaoFactory and a matching Implements property
        ''' both here and in Mock.DaoFactory, since DaoFactories returns both as IDaoFactory.
        ''' </summary>
        Public ReadOnly Property AvaliacaoProgramasMetasPPADAO() As IAvaliacaoProgramasMetasPPADAO Implements IDaoFactory.AvaliacaoProgramasMetasPPADAO
            Get
                Return New AvaliacaoProgramasMetasPPADAO()
            End Get
        End Property

    End Class


End Namespace
