' Pairs one reference-value record with the product description and quantity shown beside it in
' the grid.
Imports [AS].Comum

Public Class clsManutencaoValorReferenciaViewModel
    Public Property CamposDAO As clsDAO_Manutencao_Valor_Referencia
    Public Property DESCRICAO As String
    ''' <summary>
    ''' QUANTIDADE stays 0 when a loader does not read quantity.
    ''' </summary>
    Public Property QUANTIDADE As Double


    Public Sub New()

    End Sub

    ''' <summary>
    ''' The parameters take ID first, but the record constructor below receives ID last. Description
    ''' and quantity are optional so a loader that reads only table columns can omit them.
    ''' </summary>
    Public Sub New(pID As Integer,
                            pDT_ANO_PROCESSO As Short,
                            pNR_PROCESSO As Integer,
                            pNR_LOTE As Integer,
                            pNR_ITEM As Integer,
                            pDT_REFERENCIA As Date,
                            pVL_REFERENCIA As Double,
                            pCD_USUARIO As Integer,
                            pID_PROCESSO_LICITATORIO As Integer,
                            Optional pDescricao As String = "",
                            Optional pQuantidade As Double = 0)

        ' ID is passed as the last argument here, after the process ID.
        _CamposDAO = New clsDAO_Manutencao_Valor_Referencia(pDT_ANO_PROCESSO,
                                                                            pNR_PROCESSO,
                                                                            pNR_LOTE,
                                                                            pNR_ITEM,
                                                                            pDT_REFERENCIA,
                                                                            pVL_REFERENCIA,
                                                                            pCD_USUARIO,
                                                                            pID_PROCESSO_LICITATORIO,
                                                                            pID)
        _DESCRICAO = pDescricao
        _QUANTIDADE = pQuantidade
    End Sub
End Class
