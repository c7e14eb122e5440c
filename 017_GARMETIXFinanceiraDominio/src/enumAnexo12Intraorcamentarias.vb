''' <summary>
''' Starts at 1, so an unset value 0 matches no option.
''' </summary>
Public Enum enumAnexo12Intraorcamentarias
    INTRA_ApresentarSeparado = 1
    INTRA_ApresentarAgrupado = 2
    INTRA_NaoApresentar = 3
End Enum
