' Data-access contract for bank-reconciliation locks per financial product, with the movement
' database passed on each call.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IConciliacaoBancariaBloqueioDao

    Inherits IDisposable

#Region "Métodos"

    ''' <summary>
    ''' Day and month are passed separately from the full date, while Remover takes only the date
    ''' and product id.
    ''' </summary>
    Function Adicionar(ByVal parDtBloqueio As Date, parDiaBloqueio As Int16, parMesBloqueio As Int16, ByVal parIdProdutoFinanceiro As Integer, ByVal parDataBaseMvto As DAODatabase) As Boolean

    Function Remover(ByVal parDtBloqueio As Date, ByVal parIdProdutoFinanceiro As Integer, ByVal parDataBaseMvto As DAODatabase) As Boolean

    Function ObterBloqueioProdutoFinanceiro(ByVal parIdProdutoFinanceiro As Integer, ByVal parDataLimite As Date, ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoBancariaBloqueio)

#End Region

End Interface
