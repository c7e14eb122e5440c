Imports Torravo.Financeira.Comum

Namespace Global.Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios
    ''' <summary>
    ''' The MSC (matriz de saldos contábeis) catalogues: the sets of complementary information,
    ''' the complementary information items and the powers and organs. Like IPPAContext and
    ''' ICPEContext it inherits IDbContext.
    ''' </summary>
    Public Interface IMSCContext
        Inherits IDbContext

#Region "Repositories"

        ReadOnly Property ConjuntoDeInfComplementares As Interfaces.IRepositoryConjuntoDeInfComplementares
        ReadOnly Property InformacoesComplementares As Interfaces.IRepositoryInformacaoComplementar
        ReadOnly Property Poderes As Interfaces.IRepositoryPoder

#End Region 'Repositories

    End Interface
End Namespace
