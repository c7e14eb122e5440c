' Data object for the RESPONSAVEL table on clsBaseDAO; the two-argument constructor only sets code
' and name in memory and performs no database load.
Imports [AS].Comum

Public Class clsResponsavelDAO
    Inherits clsBaseDAO

    Public Sub New()
    End Sub

    Public Sub New(ByVal idResponsavel As Integer, _
                   ByVal nmResponsavel As String)
        Me.CdResponsavel = idResponsavel
        Me.NmResponsavel = nmResponsavel
    End Sub

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "RESPONSAVEL"
        End Get
    End Property

    <AttributeCampoGravaExclui()> _
    <AttributeCampoLog(True, True)> _
    Public Property CdResponsavel As Integer
    Public Property NmResponsavel As String

End Class
