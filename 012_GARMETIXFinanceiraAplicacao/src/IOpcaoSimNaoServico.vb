''' <summary>
''' Declares a disposable lookup of yes/no options by string code, plus a consultation, in the
''' movement database.
''' </summary>
Public Interface IOpcaoSimNaoServico
	Inherits IDisposable

	Function Obter(ByVal parCodigo As String,
				   ByVal parDataBaseMovto As VBLibrary.DAODatabase) As OpcaoSimNaoViewModel

    Function Consultar(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As OpcaoSimNaoViewModel

End Interface
