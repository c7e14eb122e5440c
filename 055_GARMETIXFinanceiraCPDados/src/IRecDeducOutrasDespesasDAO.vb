' Declares disposable CRUD operations for RecDeducOutrasDespesas, keyed by an Integer unit code
' and a String expense number and run against a parDatabasePPA argument. Obter returns one entity,
' and ObterTodos returns an ICollection for the same pair.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

#Region "Interface"
Public Interface IRecDeducOutrasDespesasDAO
    Inherits IDisposable

#Region "Métodos"
    Function Obter(ByVal parCodUG As Integer, ByVal parNumDespesa As String,
                   ByVal parDatabasePPA As DAODatabase) As RecDeducOutrasDespesas

    Function ObterTodos(ByVal parCodUG As Integer, ByVal parNumDespesa As String,
                        ByVal parDatabasePPA As DAODatabase) As ICollection(Of RecDeducOutrasDespesas)

    Function Adicionar(ByVal parRecDeducOutrasDespesas As RecDeducOutrasDespesas,
                       ByVal parDatabasePPA As DAODatabase) As Boolean

    Function Atualizar(ByVal parRecDeducOutrasDespesas As RecDeducOutrasDespesas,
                       ByVal parDatabasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' This is the only removal that takes parseq, so it targets one entry within a unit and
    ''' expense pair. RemoverTodos takes just the pair.
    ''' </summary>
    Function Remover(ByVal parCodUG As Integer, ByVal parNumDespesa As String,
                     ByVal parseq As Integer, ByVal parDatabasePPA As DAODatabase) As Boolean

    Function RemoverTodos(ByVal parCodUG As Integer, ByVal parNumDespesa As String,
                          ByVal parDatabasePPA As DAODatabase) As Boolean

#End Region


End Interface
#End Region
