' Implements IDaoFactory for the Mock namespace, with every getter constructing a new object on
' each read, so no state is shared between reads. Thirteen properties build classes named with a
' Mock suffix, while the nine definition and evaluation properties from
' PPADefinicaoProjAtividadeDAO onward build classes without that suffix. Code that swaps in this
' factory therefore gets Mock-named types only for the first group. Because each returned DAO is
' IDisposable and freshly built, the caller owns it and should dispose it.
Imports GARMETIX.Financeira.PL.Dominio

Namespace Mock
Public Class DaoFactory
    Implements IDaoFactory


    Public ReadOnly Property FundamentoLegalDao As IFundamentoLegalDao Implements IDaoFactory.FundamentoLegalDao
        Get
            ' A new FundamentoLegalDaoMock on every read; two reads yield two separate objects.
            Return New FundamentoLegalDaoMock
        End Get
    End Property
    Public ReadOnly Property EmentaDao As IEmentaDao Implements IDaoFactory.EmentaDao
        Get
            Return New EmentaDaoMock()
        End Get
    End Property
    Public ReadOnly Property ParametrosRelatorioDao As IParametrosRelatorioDao Implements IDaoFactory.ParametrosRelatorioDao
        Get
            Return New ParametrosRelatorioDaoMock
        End Get
    End Property
    Public ReadOnly Property ControleExclusaoDao As ICodigoExclusaoDAO Implements IDaoFactory.ControleExclusaoDao
        Get
            ' Satisfies ControleExclusaoDao with CodigoExclusaoDaoMock, matching the
            ' ICodigoExclusaoDAO type rather than the property name.
            Return New CodigoExclusaoDaoMock()
        End Get
    End Property
    Public ReadOnly Property ValoresMovimentoDao As IValoresMovimentoDao Implements IDaoFactory.ValoresMovimentoDao
        Get
            Return New ValoresMovimentoDaoMock()
        End Get
    End Property
    Public ReadOnly Property ReceitaDao As IReceitaDao Implements IDaoFactory.ReceitaDao
        Get
            Return New ReceitaDaoMock()
        End Get
    End Property
    Public ReadOnly Property TipoFundamentoLegalDAO As ITipoFundamentoLegalDAO Implements IDaoFactory.TipoFundamentoLegalDAO
        Get
            Return New TipoFundamentoLegalDaoMock()
        End Get
    End Property
    Public ReadOnly Property NaturezaReceitaRestricaoFonteRecursoDao As INaturezaReceitaRestricaoFonteRecursoDao Implements IDaoFactory.NaturezaReceitaRestricaoFonteRecursoDao
        Get
            Return New NaturezaReceitaRestricaoFonteRecursoDaoMock()
        End Get
    End Property
    Public ReadOnly Property NaturezaReceitaDao As INaturezaReceitaDao Implements IDaoFactory.NaturezaReceitaDao
        Get
            Return New NaturezaReceitaDaoMock()
        End Get
    End Property
    Public ReadOnly Property DespesaPorFuncoesOCDEDAO As IDespesaPorFuncoesOCDEDAO Implements IDaoFactory.DespesaPorFuncoesOCDEDAO
        Get
            ' The last property in this class that builds a Mock-suffixed type before the
            ' TextoJuridico group.
            Return New DespesaPorFuncoesOCDEDAOMock()
        End Get
    End Property


    Public ReadOnly Property TextoJuridicoDAO As ITextoJuridicoDAO Implements IDaoFactory.TextoJuridicoDAO
        Get
            Return New TextoJuridicoDaoMock
        End Get
    End Property

    Public ReadOnly Property TextoJuridicoArquivoDAO As ITextoJuridicoArquivoDAO Implements IDaoFactory.TextoJuridicoArquivoDAO
        Get
            Return New TextoJuridicoArquivoDaoMock
        End Get
    End Property

    Public ReadOnly Property TextoJuridicoPublicidadeDAO As ITextoJuridicoPublicidadeDAO Implements IDaoFactory.TextoJuridicoPublicidadeDAO
        Get
            Return New TextoJuridicoPublicidadeDaoMock()
        End Get
    End Property
    ''' <summary>
    ''' From here on, every getter except the three TextoJuridico ones constructs a class whose name
    ''' has no Mock suffix, the same as in the PPA and LDO definition and evaluation interfaces.
    ''' </summary>
    Public ReadOnly Property PPADefinicaoProjAtividadeDAO As IPPADefinicaoProjAtividadeDAO Implements IDaoFactory.PPADefinicaoProjAtividadeDAO
        Get
            Return New PPADefinicaoProjAtividadeDao()
        End Get
    End Property
    Public ReadOnly Property LDODefinicaoProjAtividadeDAO As ILDODefinicaoProjAtividadeDAO Implements IDaoFactory.LDODefinicaoProjAtividadeDAO
        Get
            Return New LDODefinicaoProjAtividadeDao()
        End Get
    End Property
    Public ReadOnly Property DefinicaoMetasFisicasValorDAO As IDefinicaoMetasFisicasValorDAO Implements IDaoFactory.DefinicaoMetasFisicasValorDAO
        Get
            Return New DefinicaoMetasFisicasValorDao()
        End Get
    End Property
    Public ReadOnly Property DefinicaoMetasFisicasEstagioDAO As IDefinicaoMetasFisicasEstagioDAO Implements IDaoFactory.DefinicaoMetasFisicasEstagioDAO
        Get
            Return New DefinicaoMetasFisicasEstagioDao()
        End Get
    End Property
    Public ReadOnly Property ScOrcamentoTceDAO As IScOrcamentoTceDAO Implements IDaoFactory.ScOrcamentoTceDAO
        Get
            ' The class name matches the property name; New requires a type, so this constructs
            ' the ScOrcamentoTceDAO class rather than reading the property.
            Return New ScOrcamentoTceDAO()
        End Get
    End Property
    Public ReadOnly Property AvaliacaoMetaFisicaDAO As IAvaliacaoMetaFisicaDAO Implements IDaoFactory.AvaliacaoMetaFisicaDAO
        Get
            Return New AvaliacaoMetaFisicaDAO()
        End Get
    End Property
    Public ReadOnly Property AvaliacaoSituacaoProgramaDAO As IAvaliacaoSituacaoProgramaDAO Implements IDaoFactory.AvaliacaoSituacaoProgramaDAO
        Get
            Return New AvaliacaoSituacaoProgramaDAO()
        End Get
    End Property
    Public ReadOnly Property AvaliacaoProgramaDAO As IAvaliacaoProgramaDAO Implements IDaoFactory.AvaliacaoProgramaDAO
        Get
            Return New AvaliacaoProgramaDAO()
        End Get
    End Property
    Public ReadOnly Property AvaliacaoProgramasMetasPPADAO As IAvaliacaoProgramasMetasPPADAO Implements IDaoFactory.AvaliacaoProgramasMetasPPADAO
        Get
            Return New AvaliacaoProgramasMetasPPADAO()
        End Get
    End Property
End Class
End Namespace
