''' <summary>
''' Identifies which of six forms holds a retention: settlement and sub-commitment issue, their
''' payables versions, and extra documents.
''' </summary>
Public Enum enumFormularioRetencao

    enuFrmLiquidacaoEmpenho = 1
    enuFrmEmissaoSubEmpenho = 2
    enuFrmLiquidacaoEmpenhoRestos = 3
    enuFrmEmissaoSubEmpenhoRestos = 4
    enuFrmEmissaoDoctoExtra = 5
    enuFrmReemissaoDoctoExtra = 6
End Enum
