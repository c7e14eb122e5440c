''' <summary>
''' The common part of the CNAB 240 fillers (clsCNAB240): the Febraban remittance that their
''' Preencher methods fill.
''' </summary>
Friend Class clsCNAB240Class

    Protected ReadOnly Remessa As GARMETIX.Febraban.Remessa

    Public Sub New(ByVal parRemessa As GARMETIX.Febraban.Remessa)
        Remessa = parRemessa
    End Sub

End Class
