''' <summary>
''' Constants of LC: the codes (LEI_LICITACAO.CODIGO) of the two bidding laws.
''' </summary>
Public Module modConstanteLC
    Public Const LEI_LICITACAO_LEI8666 As Integer = 1
    Public Const LEI_LICITACAO_LEI14133 As Integer = 2
End Module
