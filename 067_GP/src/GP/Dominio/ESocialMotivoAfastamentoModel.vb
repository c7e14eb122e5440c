' Pairs a Long key with an integer code and a description, nothing more.
Namespace GP.Dominio
Public Class ESocialMotivoAfastamentoModel
    Public Property PKID As Long
    Public Property CD_MOTIVO_AFASTAMENTO As Integer
    Public Property DS_DESCRICAO As String
End Class
End Namespace
