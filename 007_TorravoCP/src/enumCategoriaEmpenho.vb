''' <summary>
''' Categoria do empenho (cdCatEmpenho da tabela CategoriaEmpenho): 1 é o empenho normal, o que
''' os relatórios de adiantamentos deixam de fora.
''' </summary>
Public Enum enumCategoriaEmpenho
    empNormalEmpenho = 1
End Enum
