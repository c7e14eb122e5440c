' Declares a disposable CRUD-style service for PostoAtendimentoViewModel records in a
' caller-supplied PA database, with a bulk import from a collection and a lookup by bank,
' municipality and bairro.
Imports VBLibrary

Public Interface IPostoAtendimentoServico
    Inherits IDisposable

    Function Obter(ByVal parID As Integer, ByVal parDatabasePA As DAODatabase) As PostoAtendimentoViewModel
    Function ObterTodos(ByVal parDataBasePA As DAODatabase) As ICollection(Of PostoAtendimentoViewModel)
    Function Adicionar(ByVal parPosto As PostoAtendimentoViewModel, ByVal parDataBasePA As DAODatabase) As Boolean

    Function Atualizar(ByVal parPosto As PostoAtendimentoViewModel, ByVal parDataBasePA As DAODatabase) As Boolean
    Function Excluir(ByVal parId As Integer, ByVal parDataBasePA As DAODatabase) As Boolean
    Function Importar(ByVal parListaPostos As ICollection(Of PostoAtendimentoViewModel), ByVal parDataBasePA As DAODatabase) As Boolean
    ''' <summary>
    ''' The municipality is an Integer while the bank code is a Short, so bank codes must fit the
    ''' Short range.
    ''' </summary>
    Function Consultar(ByVal parCodigoBanco As Short, ByVal parCodigoMunicipio As Integer,
                        ByVal parBairro As String, ByVal parDataBasePA As DAODatabase) As PostoAtendimentoViewModel


End Interface
