''' <summary>
''' qtItem, dtEntrega and the qtItem* fields are String, unlike the fields marked as not stored as
''' string. They start as Nothing and need parsing before arithmetic.
''' </summary>
Public Structure glbCronograma
    Dim inEntrega As Short              'Doesn't store as string.
    Dim Lote As Integer
    Dim nrItem As Integer             'Doesn't store as string.
    Dim cdProduto As Integer            'Doesn't store as string.
    Dim daUnidade As String
    Dim qtItem As String
    Dim dtEntrega As String
    Dim qtItemCancelar As String
    Dim qtItemCancelado As String
    Dim qtItemEntregue As String
    Dim vlItem As Decimal             'Doesn't store as string.
    Dim vlItemCancelado As Decimal    'Doesn't store as string.
    Dim vlItemCancelar As Decimal     'Doesn't store as string.
    Dim vlItemEntregue As Decimal     'Doesn't store as string.
    Dim nrEmpenho As Integer            'Doesn't store as string.
    Dim dtAnoEmpenho As Short
    Dim cdDespesa As Integer            'Doesn't store as string.
    Dim cdUG As String
    Dim tpEmpenho As String
    Dim chPKID As Integer             'ChavePrimária
    'Variaveis relativas ao Aditivo
    Dim vlCotacaoProposta As Decimal
    'BD
    Dim PKID_TABELA_PRECO As Integer
    Dim PKID_TABELA_PRECO_ITEM As Integer
    Dim CD_TABELA As Integer
    Dim DS_TABELA As String
    Dim DT_INICIO_VIGENCIA As Date
    Dim DT_FINAL_VIGENCIA As Date
    Dim VL_UNITARIO As Decimal
    ''' <summary>
    ''' Unset, this is 0, which is neither Quantidade nor ValorFixo.
    ''' </summary>
    Dim TP_EXECUCAO As enuTipoExecucaoItem

    ''' <summary>
    ''' Separate from VL_UNITARIO, so setting one leaves the other unchanged.
    ''' </summary>
    Dim VALOR_UNITARIO As Decimal
    Dim ID_ITEMIC As Integer
End Structure
