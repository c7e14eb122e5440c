' Disposable contract that checks whether a report code exists.
Imports VBLibrary
Public Interface IParametrosRelatorioDao
    Inherits IDisposable

    Function ExisteRelatorio(cdRelatorio As Integer, db As DAODatabase) As Boolean
End Interface
