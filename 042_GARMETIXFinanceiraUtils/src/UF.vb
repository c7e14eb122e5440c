''' <summary>
''' Plain data holder for one state: numeric id, abbreviation and name.
''' </summary>
Public Class UF
    Public Property id As Integer
    Public Property sigla As String
    Public Property nome As String
End Class
