' A disposable contract reading NaturezaDespesa by String code, singly or as a List for a
' hierarchy, with each read in two variants.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface INaturezaDespesaDao
  Inherits IDisposable

  Function Obter(ByVal parCodigo As String, ByVal parDataBaseMovto As DAODatabase) As NaturezaDespesa
  ''' <summary>
  ''' Each TodaSituacao member pairs with the plain member of the same arguments and return type.
  ''' </summary>
  Function ObterTodaSituacao(ByVal parCodigo As String, ByVal parDataBaseMovto As DAODatabase) As NaturezaDespesa
  Function ObterTodosPorHierarquia(parCodigo As String, parDataBaseMovto As DAODatabase) As List(Of NaturezaDespesa)
  Function ObterTodosPorHierarquiaTodaSituacao(parCodigo As String, parDataBaseMovto As DAODatabase) As List(Of NaturezaDespesa)

End Interface
