''' <summary>
''' The licensed modules that LC asks supLeLicencaModulos about, besides the numbered ones it passes
''' directly (1 the electronic pregão, 4 TCE-MG).
''' </summary>
Public Enum enumLicencaModulos
    Lei_14133 = 2
End Enum
