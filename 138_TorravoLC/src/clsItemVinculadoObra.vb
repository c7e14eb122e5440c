''' <summary>
''' Links an edital item ID to a record ID, 0 when not given, and an optional loaded clsItemEdital,
''' Nothing by default.
''' </summary>
Public Class clsItemVinculadoObra
    Public Property ID As Integer
    Public Property IdItemEdital As Integer
    Public Property ItemEdital As clsItemEdital
    Sub New(ByVal parIdItemEdital As Integer, Optional parID As Integer = 0, Optional ByVal parItemEdital As clsItemEdital = Nothing)
        IdItemEdital = parIdItemEdital
        ID = parID
        ItemEdital = parItemEdital
    End Sub
End Class
