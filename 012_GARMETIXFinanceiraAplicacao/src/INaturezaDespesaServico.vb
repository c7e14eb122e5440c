' Declares the disposable contract for expense natures in the movement database, looked up by
' string code either one at a time or as the hierarchy under a code.
Imports GARMETIX.Financeira.Utils

Public Interface INaturezaDespesaServico
    Inherits IDisposable

    Function Obter(ByVal parCodigo As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As NaturezaDespesaViewModel

    ''' <summary>
    ''' Each plain lookup has a TodaSituacao twin with the same arguments and result type.
    ''' </summary>
    Function ObterTodaSituacao(ByVal parCodigo As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As NaturezaDespesaViewModel

    Function ObterTodosPorHierarquia(ByVal parCodigo As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As List(Of NaturezaDespesaViewModel)

    Function ObterTodosPorHierarquiaTodaSituacao(ByVal parCodigo As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As List(Of NaturezaDespesaViewModel)

End Interface
