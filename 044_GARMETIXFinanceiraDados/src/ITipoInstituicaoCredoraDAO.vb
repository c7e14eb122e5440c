' A disposable contract to read TipoInstituicaoCredora by ID or in full, build SQL text, delete
' the records and initialise the table.
Imports System.ComponentModel
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface ITipoInstituicaoCredoraDAO
    Inherits IDisposable

    Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As TipoInstituicaoCredora
    Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of TipoInstituicaoCredora)
    Function ObterSqlConsultaTipoInstituicaoCredora(ByVal parSql As String) As String
    Function ExcluirRegistros(ByVal parDataBasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Hidden from IntelliSense; unlike the other InicializarTabela members here, it also takes a
    ''' UF string.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Function InicializarTabela(ByVal parUf As String, ByVal parDataBasePPA As DAODatabase) As Boolean
End Interface
