''' <summary>
''' Carries a contract number and year; ValoresPreenchidos returns False only when the number is
''' empty and the year is zero.
''' </summary>
Public Class ArgumentosContratoDTO

    Public NumeroContrato As String
    Public AnoContrato As Integer

    Public Function ValoresPreenchidos() As Boolean
        If NumeroContrato = "" And AnoContrato = 0 Then
            Return False
        End If
        Return True
    End Function

End Class
