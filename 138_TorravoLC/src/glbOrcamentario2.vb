''' <summary>
''' Budget line of an item with its estimate details: BDI and social charge percentages, reference
''' source, work location, coordinates held as text, and contracting regime. dtAnoExercicio is a
''' String here, unlike the Short in glbOrcamentario and glbOrcamentario1. ReqLote and ReqnrItem
''' hold a second lot and item pair beside Lote and nrItem.
''' </summary>
Public Structure glbOrcamentario2
    Dim Lote As Integer
    Dim nrItem As Integer
    Dim cdProduto As Integer
    Dim cdDespesa As String
    Dim dsDespesa As String
    Dim qtdeItem As Decimal
    Dim vlDespesa As Decimal
    Dim dtAnoExercicio As String
    Dim dsComplMaterial As String
    Dim daMaterial As String
    Dim cdFonteRecurso As String
    Dim cdAplicacao As String
    Dim dsUnidade As String
    Dim DT_REFERENCIA_VALOR_ESTIMADO As Date
    Dim PC_BDI_ESTIMADO As Decimal
    Dim PC_ENCARGO_SOCIAL_ESTIMADO As Decimal
    Dim CD_FONTE_REFERENCIA As String
    Dim FK_FONTE_REFERENCIA As Integer
    Dim DS_LOCAL_OBRA_SERVICO As String
    Dim DS_LONGITUDE As String
    Dim DS_LATITUDE As String
    Dim CD_REGIME_CONTRATACAO As Integer

    Dim ReqLote As Integer
    Dim ReqnrItem As Integer

    Dim anoPesquisa As Short
    Dim NumeroPesquisa As Integer

    Dim ID_TIPO_EXECUCAO As Integer
    Dim VL_ESTIMADO As Decimal

    'Campo de Lote Exclusivo ME/EPP.
    Dim LOTE_EXCLUSIVO_ME_EPP As String
End Structure
