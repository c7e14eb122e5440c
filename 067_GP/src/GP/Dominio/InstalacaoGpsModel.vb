' A settings record with two verba codes and a decimal limit.
Namespace GP.Dominio
Public Class InstalacaoGpsModel

    Public Property CdVerba As Integer
    Public Property VlLimite As Decimal
    Public Property CdVerbaCovid19 As Integer

End Class
End Namespace
