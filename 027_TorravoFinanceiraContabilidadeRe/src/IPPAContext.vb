' Declares the data context the PPA repositories depend on. On top of the shared IDbContext
' members it exposes one read-only repository per entity set, and each Repository class in this
' code reads its rows through the matching property here, reached via PPARepository._PPAContext.
' Adding an entity set means adding a property here and implementing it in every class that
' implements this interface.
Imports Torravo.Financeira.Comum
Public Interface IPPAContext : Inherits IDbContext
#Region "Repositories"

    ReadOnly Property FONTEDESTINACAO As Interfaces.IRepositoryFONTEDESTINACAO
    ReadOnly Property NATUREZA As Interfaces.IRepositoryNATUREZA
    ReadOnly Property PLANO_CONTA As Interfaces.IRepositoryPLANO_CONTA
    ReadOnly Property PLANO_CONTA_RELACIONAMENTO As Interfaces.IRepositoryPLANO_CONTA_RELACIONAMENTO
    ReadOnly Property PPACC_TCE As Interfaces.IRepositoryPPACC_TCE
    ReadOnly Property PPACC_TCE_Elementos As Interfaces.IRepositoryPPACC_TCE_Elementos
    ReadOnly Property PPAElementoComum As Interfaces.IRepositoryPPAElementoComum
    ReadOnly Property PPAHierarquiaPlanoConta As Interfaces.IRepositoryPPAHierarquiaPlanoConta
    ReadOnly Property PPAPlanoConta As Interfaces.IRepositoryPPAPlanoConta
    ReadOnly Property FUNCAO_DESPESA As Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces.IRepositoryFUNCAO_DESPESA
    ReadOnly Property SUBFUNCAO_DESPESA As Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces.IRepositorySUBFUNCAO_DESPESA
    ReadOnly Property COMPLEMENTOFONTE As Interfaces.IRepositoryCOMPLEMENTOFONTE
#End Region 'Repositories
End Interface
