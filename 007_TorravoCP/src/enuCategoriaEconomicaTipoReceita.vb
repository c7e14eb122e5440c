''' <summary>
''' The economic categories of a revenue by its first level (CategoriaNivel1): current and capital
''' revenues, and their intra-budget counterparts (7 for 1, 8 for 2, as modAnexo12 sums them).
''' </summary>
Public NotInheritable Class enuCategoriaEconomicaTipoReceita
    Public Enum cdCategoriaNivel1
        eReceitasCorrentes = 1
        eReceitasCapital = 2
        eReceitasCorrentesINTRA = 7
        eReceitasDeCapitalINTRA = 8
    End Enum
End Class
