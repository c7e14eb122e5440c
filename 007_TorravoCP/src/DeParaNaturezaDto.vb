''' <summary>
''' Holds one DE_PARA_NATUREZA_TCE row: its ID, the source nature ID and the target nature ID.
''' </summary>
Public Class DeParaNaturezaDTO


    Public Property ID As Integer
    Public Property ID_NATUREZA_DE As Integer
    Public Property ID_NATUREZA_PARA As Integer


End Class
