' Declares disposable insert, two single-record lookups and an argument-less ObterSQLConsulta for
' TipoTermoAditivoConvenio.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Interface ITipoTermoAditivoConvenioDAO
    Inherits IDisposable

    Function Adicionar(ByVal parTipoTermo As TipoTermoAditivoConvenio, ByVal parDataBasePPA As DAODatabase) As Boolean

    Function ObterPorCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As DAODatabase) As TipoTermoAditivoConvenio

    ''' <summary>
    ''' This is named separately from ObterPorCodigo because both take an Integer and a DAODatabase,
    ''' and VB cannot overload on parameter names alone.
    ''' </summary>
    Function ObterPorID(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As TipoTermoAditivoConvenio

    Function ObterSQLConsulta() As String
End Interface
