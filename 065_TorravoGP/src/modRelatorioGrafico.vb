''' <summary>
''' The pay slip's printing: the codes of its repeated fields (CampoBaseDados.cdCampo, kept in
''' nrCampoBoletim), as clrImprimeContracheque tests them (120 the pay item's description, 124 its
''' value, 121 its quantity text, 122 and 126 the other columns of a pay item).
''' </summary>
Public Module modRelatorioGrafico

    Public Enum BoletimOCorrencias
        dsVerbas = 120
        qtVerbas = 121
        txVerbas = 122
        vrVerbas = 124
        sqHistorico = 126
    End Enum

End Module
