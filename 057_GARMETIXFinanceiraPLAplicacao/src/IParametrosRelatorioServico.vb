''' <summary>
''' Disposable service reporting, as a Boolean, whether a report code exists.
''' </summary>
Public Interface IParametrosRelatorioServico
    Inherits IDisposable

    Function ExisteRelatorio(cdRelatorio As Integer, db As VBLibrary.DAODatabase) As Boolean

End Interface
