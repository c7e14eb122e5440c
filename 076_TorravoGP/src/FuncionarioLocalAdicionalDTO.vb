Imports GP.Dominio

''' <summary>
''' What frmFuncLocalAdicional hands back to the employee register (ObterDadosTela) and receives
''' again when reopened (SetaDadosAnteriores): the additional locations to save, those to delete,
''' whether all are to be deleted, and how many rows the grid held.
''' </summary>
Public Class FuncionarioLocalAdicionalDTO
    Public Property DadosSalvos As List(Of FuncLocalAdicionalModel)
    Public Property Deletados As List(Of FuncLocalAdicionalModel)
    Public Property EhDeletarTodos As Boolean
    Public Property TotalRegistros As Integer
End Class
