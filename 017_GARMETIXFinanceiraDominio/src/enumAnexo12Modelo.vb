''' <summary>
''' Starts at 1, so an unset value 0 selects no model.
''' </summary>
Public Enum enumAnexo12Modelo
    MODELOAnexo12_PCASP = 1
    MODELOAnexo12_ANTERIOR = 2
    MODELOAnexo12_TCEES = 3
    ' The 2020 model that shows the natures down to the third level.
    Lei4320_ModeloDriveSDR2020_3noAnexo12 = 4
    ' CP's modAnexo12 names: the TCE-ES model, and the grouped one that stops at the third level (.27)
    Anexo12_TCE_ES = MODELOAnexo12_TCEES
    anexo12Agrupado = Lei4320_ModeloDriveSDR2020_3noAnexo12
End Enum
