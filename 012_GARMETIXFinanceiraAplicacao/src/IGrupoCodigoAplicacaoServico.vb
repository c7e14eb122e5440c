''' <summary>
''' Declares a disposable lookup of an application code group by code, plus a consultation, in the
''' movement database.
''' </summary>
Public Interface IGrupoCodigoAplicacaoServico
	Inherits IDisposable

    Function Obter(ByVal parCodigo As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As GrupoCodigoAplicacaoViewModel

    Function Consultar(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As GrupoCodigoAplicacaoViewModel
End Interface
