' Declares a lookup by Integer code with a String filter option, a full listing, and a second
' lookup keyed by a Short identifier. All three take a database argument.
Imports GARMETIX.Financeira.CP.Dominio

Imports VBLibrary

Public Interface ITipoJustificativaEmpenhoDao
    Inherits IDisposable

    Function ObterTipoJustificativaEmpenho(ByVal idCodigo As Integer, ByVal opcaoFiltro As String, ByVal db As DAODatabase) As TipoJustificativaEmpenho
    Function ObterTodos(ByVal db As DAODatabase) As ICollection(Of TipoJustificativaEmpenho)
    Function ObterModalTipoJustificativaEmpenho(ByVal identificador As Short, ByVal db As DAODatabase) As TipoJustificativaEmpenho
End Interface
