''' <summary>
''' One item of a process object, carrying its lot, product, quantities, price limits, budget codes
''' and price-table data. Budget codes are strings, while prices and quantities are Decimal.
''' TP_EXECUCAO uses enuTipoExecucaoItem, so an unset value is 0 and names neither kind. Being a
''' structure, it is copied on assignment: editing a variable taken from an array element leaves the
''' element unchanged until that variable is stored back.
''' </summary>
Public Structure glbItemObjeto
    Dim cdFornecedor As Integer
    Dim Lote As Integer
    Dim nmLote As String
    Dim nrItem As Integer
    Dim cdProduto As Integer
    Dim daProduto As String
    Dim dsItemObjeto As String      'Complemento do Material
    Dim daItemObjeto As String      'Unidade de Medida
    Dim qtItemObjeto As Decimal
    Dim qtMinima As Decimal
    Dim daUnidadeItem As String
    Dim vlCotacaoItem As Decimal
    Dim vlLimiteLance As Decimal
    Dim vlLimiteLote As Decimal
    Dim dtAnoExercicio As Short
    Dim dsPrazoExecucaoItem As String
    Dim cdDespesa As String
    Dim cdFonteRecurso As String
    Dim cdAplicacao As String
    Dim idTipoEmpenho As Short
    Dim anoPai As Short
    Dim numPai As Integer
    Dim qtItemAdjudicado As Decimal
    Dim qtItemAditivado As Decimal
    Dim dsQuantidade As String
    Dim cdTipoEntrega As Short
    Dim TP_EXECUCAO As enuTipoExecucaoItem
    Dim VL_ESTIMADO As Decimal
    Dim TipoQuantidade As Integer
    Dim QtdMaxima As Decimal
    Dim QtdMinima As Decimal

    Dim PKID_TABELA_PRECO_PROCESSO As Integer
    Dim PKID_TABELA_PRECO As Integer
    Dim PKID_TABELA_PRECO_ITEM As Integer
    Dim CD_TABELA As Integer
    Dim DS_TABELA As String
    Dim VL_PERCENTUAL_PROPOSTA As Decimal
    Dim DT_INICIO_VIGENCIA As Date
    Dim DT_FINAL_VIGENCIA As Date
    Dim VL_UNITARIO As Decimal

    'Ordem de visualização dos itens
    Dim Ordem As Short
End Structure
