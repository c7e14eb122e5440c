''' <summary>The file of the actuarial export a dependant is read for: the active servants' or the pensioners'.</summary>
Public Enum enuTipoArquivo
    enuAtivo
    enuPensionista
End Enum
