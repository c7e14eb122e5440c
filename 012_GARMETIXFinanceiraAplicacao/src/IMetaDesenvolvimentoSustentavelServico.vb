''' <summary>
''' Declares the disposable contract for sustainable development targets in the PPA database. A
''' target can be read by id, listed, mapped from its code to an id returned as a String, or checked
''' against an objective id. InicializarTabela and AtualizarTabela set up and update the table.
''' ConsultaMetaDesenvolvimentoSustentavel takes a text filter and returns the chosen value through
''' a ByRef integer.
''' </summary>
Public Interface IMetaDesenvolvimentoSustentavelServico
    Inherits IDisposable

    Function ObterIDPorCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As String

    Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As MetaDesenvolvimentoSustentavelViewModel

    Function ObterTodos(ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of MetaDesenvolvimentoSustentavelViewModel)

    Function ExisteMetaPorObjetivo(ByVal parIDObjetivo As Integer, ByVal parIDMeta As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

    Function InicializarTabela(ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

    Function AtualizarTabela(ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

    Function ConsultaMetaDesenvolvimentoSustentavel(ByRef parRetorno As Integer, _
                                             ByVal locFiltro As String,
                                             ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

End Interface
