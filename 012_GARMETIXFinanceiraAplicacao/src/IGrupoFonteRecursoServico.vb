''' <summary>
''' Declares a disposable lookup of a resource source group by code, plus a consultation, in the
''' movement database.
''' </summary>
Public Interface IGrupoFonteRecursoServico
	Inherits IDisposable

    Function Obter(ByVal parCodigo As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As GrupoFonteRecursoViewModel

    Function Consultar(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As GrupoFonteRecursoViewModel
End Interface
