''' <summary>
''' Reports the TCE obra purpose code as the SP code for ObraServicoEngenharia.
''' </summary>
Friend Class clsFinalidadeProcessoSPService
    Inherits clsFinalidadeProcessoBaseService

    Protected Overrides Function RetornaCodigoFinalidadeObraTCE() As String()
        Return New String() {CodigoFinalidadeTCESP(enuFinalidadeProcessoTCESP.ObraServicoEngenharia)}
    End Function

End Class
