''' <summary>
''' Declares a disposable service that writes one system log entry to the movement database.
''' </summary>
Public Interface ILogSistemaServico
	Inherits IDisposable

    Function Adicionar(ByVal parLogSistema As LogSistemaViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

End Interface
