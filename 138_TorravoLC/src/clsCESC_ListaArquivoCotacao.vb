''' <summary>
''' Compares two quotation lists by passing both to the shared list comparison in
''' clsFENRETEC_ArquivoService, tagged with the bid homologation subject and the quotation table.
''' </summary>
Public Class clsCESC_ListaArquivoCotacao
    Inherits List(Of clsFENRETEC_ArquivoCotacao)

    Public Overrides Function Equals(ByVal lista As Object) As Boolean
        Return clsFENRETEC_ArquivoService.ComparaLista(Me, DirectCast(lista, clsCESC_ListaArquivoCotacao), clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO, clsESfingeEnumerator.enuTabelaTCE.COTACAO)
    End Function

End Class
