''' <summary>
''' Holds two integer codes and a description, with no logic.
''' </summary>
Public Class UnidadeOrcamentariaViewModel
    Public Property CODIGO_UNIDADE_ORCAMENTARIA As Integer
    Public Property DESCRICAO_UNIDADE_ORCAMENTARIA As String
    Public Property CODIGO_UNIDADE_GESTORA As Integer
End Class
