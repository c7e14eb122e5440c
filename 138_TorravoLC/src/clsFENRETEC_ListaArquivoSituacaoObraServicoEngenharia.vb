''' <summary>
''' Holds clsFENRETEC_ArquivoSituacaoObraServicoEngenharia records. Equals casts its argument to
''' this list type, so any other type throws, then passes both lists to
''' clsFENRETEC_ArquivoService.ComparaLista with the fixed SITUACAO_OBRA_SERV_ENG subject and table.
''' </summary>
Public Class clsFENRETEC_ListaArquivoSituacaoObraServicoEngenharia
    Inherits List(Of clsFENRETEC_ArquivoSituacaoObraServicoEngenharia)


#Region "MÉTODOS"

    ''' <summary>
    ''' Necessário para rodar a comparação.
    ''' </summary>
    ''' <param name="lista"></param>
    Public Overrides Function Equals(lista As Object) As Boolean

        Return clsFENRETEC_ArquivoService.ComparaLista(Me, CType(lista, clsFENRETEC_ListaArquivoSituacaoObraServicoEngenharia), clsESfingeEnumerator.enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG, clsESfingeEnumerator.enuTabelaTCE.SITUACAO_OBRA_SERV_ENG)

    End Function

#End Region

End Class
