' A disposable contract to read, add, update and delete PostoAtendimento records. Its SQL builder
' is filtered by bank code, municipality code and bairro.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IPostoAtendimentoDAO
    Inherits IDisposable

    Function ObterSQLConsulta(ByVal parCodigoBanco As Short, ByVal parCodigoMunicipio As Integer, ByVal parBairro As String) As String
    Function Obter(ByVal parID As Integer, ByVal parDatabasePA As DAODatabase) As PostoAtendimento
    Function ObterTodos(ByVal parDataBasePA As DAODatabase) As ICollection(Of PostoAtendimento)
    Function Adicionar(ByVal parPosto As PostoAtendimento, ByVal parDataBasePA As DAODatabase) As Boolean
    Function Atualizar(ByVal parPosto As PostoAtendimento, ByVal parDataBasePA As DAODatabase) As Boolean
    ''' <summary>
    ''' Takes only the database, so it acts on all records at once.
    ''' </summary>
    Function DesativarTodosCadastros(ByVal parDataBasePPA As DAODatabase) As Boolean
    Function Excluir(ByVal parId As Integer, ByVal parDataBasePA As DAODatabase) As Boolean
End Interface
