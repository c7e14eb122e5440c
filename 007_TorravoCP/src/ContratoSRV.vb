''' <summary>
''' Passes contract lookups straight to a ContratoDAO that it creates and keeps.
''' </summary>
Public Class ContratoSRV

    Private _contratoDAO As New ContratoDAO

    Public Function ObterDadosContrato(ByVal _numeroContrato As String, ByVal _anoContrato As Short) As ContratoDTO
        Return _contratoDAO.ObterDadosContrato(_numeroContrato, _anoContrato)
    End Function
End Class
