Public Enum TipoPlanilhaEnu
    ''' <summary>
    ''' Values start at 1, so an unset field matches neither spreadsheet kind.
    ''' </summary>
    PLANILHA_EXCEL = 1
    PLANILHA_OPENOFFICE = 2
End Enum
