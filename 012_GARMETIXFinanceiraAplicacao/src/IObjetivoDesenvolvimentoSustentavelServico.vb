''' <summary>
''' Declares the disposable contract for sustainable development objectives in the PPA database. It
''' maps a code to an id returned as a String, reads a description or a record by id, lists all
''' objectives, and sets up the table. Its consultation returns the chosen value through a ByRef
''' integer.
''' </summary>
Public Interface IObjetivoDesenvolvimentoSustentavelServico
    Inherits IDisposable

    Function ObterIDPorCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As String

    Function ObterDescricao(ByVal parID As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As String

    Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As ObjetivoDesenvolvimentoSustentavelViewModel

    Function ObterTodos(ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of ObjetivoDesenvolvimentoSustentavelViewModel)

    Function InicializarTabela(ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

    Function ConsultaObjetivoDesenvolvimentoSustentavel(ByRef parRetorno As Integer, _
                                                        ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

End Interface
