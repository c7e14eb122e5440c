' Declares a disposable service over TipoInstituicaoCredora data in the PPA database. It covers
' describing, listing, building a search parameter, deleting all records and initializing the
' table for a given Uf.
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Public Interface ITipoInstituicaoCredoraServico
    Inherits IDisposable

    Function ObterDescricao(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As String
    Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of TipoInstituicaoCredoraViewModel)
    ''' <summary>
    ''' The caller passes parSql text, and a ParametroPesquisaTabela comes back instead of data
    ''' rows.
    ''' </summary>
    Function ObterParametroConsulta(ByVal parSql As String, ByVal parDataBasePPA As DAODatabase) As ParametroPesquisaTabela
    Function ExcluirRegistros(ByVal parDataBasePPA As DAODatabase) As Boolean
    Function InicializarTabela(ByVal parUf As String, ByVal parDataBasePPA As DAODatabase) As Boolean

End Interface
