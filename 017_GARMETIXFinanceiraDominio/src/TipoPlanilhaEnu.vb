Public Enum TipoPlanilhaEnu
    ''' <summary>
    ''' Values start at 1, so an unset field matches neither spreadsheet kind.
    ''' </summary>
    PLANILHA_EXCEL = 1
    PLANILHA_OPENOFFICE = 2
    ' Names used by the user service: Excel, the forecast spreadsheet (from 3) and none (0).
    Excel = PLANILHA_EXCEL
    InPrevisao = 3
    SemPlanilha = 0
End Enum
