' Plain property bag for a local, with no logic, keyed by the attribute on CdLocal.
Namespace GP.Dominio
Public Class LocalModel
    <PrimaryKey>
    Public Property CdLocal As Integer
    Public Property DsLocal As String
    Public Property CdLocalDestino As Integer
    ''' <summary>
    ''' As a Date value type, an unset deactivation date reads as Date.MinValue, never Nothing.
    ''' </summary>
    Public Property DtDesativacaoLocal As Date
    Public Property CdLocalContabil As Integer
    Public Property CodFatorRisco As String
    Public Property UtilizaEPC As Integer
    Public Property DsLocalEstendido As String
End Class
End Namespace
