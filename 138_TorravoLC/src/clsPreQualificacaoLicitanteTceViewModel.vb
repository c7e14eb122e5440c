''' <summary>
''' Carries one pre-qualification option's ID and description from the repository to the combo.
''' </summary>
Public Class clsPreQualificacaoLicitanteTceViewModel
    Public Property ID As Integer
    Public Property DESCRICAO As String
    Public Sub New(ID As Integer,
                   DESCRICAO As String)
        Me.ID = ID
        Me.DESCRICAO = DESCRICAO
    End Sub
End Class
