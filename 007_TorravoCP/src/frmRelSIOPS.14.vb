' Writes one of four fixed revenue-source labels into the spreadsheet through supXLSImprimeCelula.
' Every case passes identical arguments apart from the label text, so all four labels look the
' same.
Imports SULibrary

Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' parX chooses the label: 1 taxes, 2 SUS transfers, 3 credit operations, 4 other sources. Any
    ''' other value matches no case, so nothing is written.
    ''' </summary>
    Private Sub subImprimeLinhasResumo(ByVal parX As Short)
        Select Case parX
            Case 1
                supXLSImprimeCelula("Impostos (incluindo Transferências Constitucionais e Legais)", glfLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza40, "S", XL_FORMATO.Geral, "", False, 0)
            Case 2
                supXLSImprimeCelula("Receita de Transferências do SUS", glfLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza40, "S", XL_FORMATO.Geral, "", False, 0)
            Case 3
                supXLSImprimeCelula("Operações de Crédito", glfLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza40, "S", XL_FORMATO.Geral, "", False, 0)
            Case 4
                supXLSImprimeCelula("Outras Fontes", glfLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza40, "S", XL_FORMATO.Geral, "", False, 0)
        End Select
    End Sub
End Class
