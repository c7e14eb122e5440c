''' <summary>
''' TIPO_EXECUCAO.CODIGO of an item as the contract and commitment queries test it: material is
''' executed by quantity (1), works by value (2), as enuTipoExecucaoItem numbers them.
''' </summary>
Public Enum TipoExecucao
    Material = enuTipoExecucaoItem.Quantidade
    Obra = enuTipoExecucaoItem.ValorFixo
End Enum
