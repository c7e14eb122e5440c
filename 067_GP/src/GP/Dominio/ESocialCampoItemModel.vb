' Item record made only of auto-properties; its String fields stay Nothing until assigned.
Namespace GP.Dominio
Public Class ESocialCampoItemModel
    Public Property ID As Integer
    Public Property ID_CAMPO As Integer
    Public Property CD_ITEM As String
    Public Property DS_ITEM As String
    Public Property DS_OBS As String
    Public Property CD_ORDEM As Integer
End Class
End Namespace
