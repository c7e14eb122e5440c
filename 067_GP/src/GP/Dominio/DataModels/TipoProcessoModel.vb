' Pairs a process type code with its description and has no logic.
Namespace GP.Dominio.DataModels
    Public Class TipoProcessoModel
        Public Property cdTipoProcesso As Integer
        Public Property dsTipoProcesso As String
    End Class
End Namespace
