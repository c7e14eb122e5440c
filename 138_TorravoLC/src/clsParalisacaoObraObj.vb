''' <summary>
''' Records one stoppage of a work: its reason, date and description.
''' </summary>
Public Class clsParalisacaoObraObj
    Public Property Id As Integer
    Public Property MotivoParalisacao As clsMotivoParalisacaoObraObj
    Public Property DataParalisacao As DateTime
    Public Property Descricao As String
End Class
