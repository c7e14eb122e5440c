''' <summary>
''' Declares the disposable contract for municipalities in the PPA database. A municipality is read
''' by id, by code, or by name plus state; municipalities can also be listed in full, added, updated
''' or bulk imported from a collection. Both Consultar overloads take an order-by-name flag, and the
''' longer one also filters by state and chooses a reduced display.
''' </summary>
Public Interface IMunicipioServico
    Inherits IDisposable

    Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As MunicipioViewModel

    Function Obter(ByVal parNomeMunicipio As String, ByVal parUF As String, ByVal parDataBasePPA As VBLibrary.DAODatabase) As MunicipioViewModel

    Function ObterTodos(ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of MunicipioViewModel)

    Function ObterCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As MunicipioViewModel

    Function Atualizar(ByVal parMunicipio As MunicipioViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

    Function Adicionar(ByVal parMunicipio As MunicipioViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

    Function Consultar(ByVal parOrdenaPorNome As Boolean, ByVal parDataBasePPA As VBLibrary.DAODatabase) As MunicipioViewModel

    Function Consultar(ByVal parOrdenaPorNome As Boolean, ByVal parUF As String, ByVal parMostrarReduzido As Boolean, ByVal parDataBasePPA As VBLibrary.DAODatabase) As MunicipioViewModel

    Function Importar(ByVal parListaMunicipio As ICollection(Of MunicipioViewModel), ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

End Interface
