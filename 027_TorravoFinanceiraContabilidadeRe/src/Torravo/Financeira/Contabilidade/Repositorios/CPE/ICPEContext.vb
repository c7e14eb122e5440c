' Declares a separate context for the CPE side that extends IDbContext and exposes two read-only
' repositories: TCE current-account movements and account queries.
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Imports Torravo.Financeira.Comum

Namespace Global.Torravo.Financeira.Contabilidade.Repositorios.CPE
    Public Interface ICPEContext
        Inherits IDbContext

#Region "Repositories"

        ''' <summary>
        ''' Its methods filter by year, month, movement type and UG list.
        ''' </summary>
        ReadOnly Property MovimentoCC_TCE As Interfaces.IRepositoryMovimentoCC_TCE
        ReadOnly Property QueryContaContabil As Interfaces.IRepositoryQueryContaContabil

#End Region 'Repositories

    End Interface
End Namespace
