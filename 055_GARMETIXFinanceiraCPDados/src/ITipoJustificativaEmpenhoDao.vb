' Declares a disposable read of every TipoJustificativaEmpenho on the given database, with no
' filter.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface ITipoJustificativaEmpenhoDao
    Inherits IDisposable

    Function ObterTodos(ByVal db As VBLibrary.DAODatabase) As ICollection(Of TipoJustificativaEmpenho)

End Interface
