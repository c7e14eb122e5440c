' A disposable lookup of TipoDocumento by Integer code, plus SQL text.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio


Public Interface ITipoDocumentoDao
  Inherits IDisposable

  Function Obter(ByVal parCodigo As Integer, ByVal parDataBaseMovto As DAODatabase) As TipoDocumento
  Function ObterSQLConsulta() As String
End Interface
