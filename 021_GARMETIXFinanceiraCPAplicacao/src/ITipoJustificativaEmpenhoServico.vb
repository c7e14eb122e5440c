' Declares a disposable service for commitment-justification types, with lookup by code plus a
' filter-option string, a Short-keyed lookup for a modal, and listing.
Imports VBLibrary
Imports System.Collections.Generic

Public Interface ITipoJustificativaEmpenhoServico
    Inherits IDisposable

    Function ObterTipoJustificativaEmpenho(idCodigo As Integer, opcaoFiltro As String, db As DAODatabase) As TipoJustificativaEmpenhoViewModel
    Function ObterModalTipoJustificativaEmpenho(identificador As Short, db As DAODatabase) As TipoJustificativaEmpenhoViewModel
    Function ObterTodos(db As DAODatabase) As ICollection(Of TipoJustificativaEmpenhoViewModel)
End Interface
