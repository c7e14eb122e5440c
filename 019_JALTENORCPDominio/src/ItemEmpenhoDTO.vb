''' <summary>
''' DTO para objetos que levam apenas a descrição do item de empenho.
''' </summary>
Public Class ItemEmpenhoDTO
    ''' <summary>
    ''' Leaves DESCRICAO_ITEM as Nothing.
    ''' </summary>
    Public Sub New()

    End Sub


    ''' <summary>
    ''' Stores dsItem as given, with no trimming or null check.
    ''' </summary>
    Public Sub New(dsItem As String)
        DESCRICAO_ITEM = dsItem
    End Sub

    Public Property DESCRICAO_ITEM As String

End Class
