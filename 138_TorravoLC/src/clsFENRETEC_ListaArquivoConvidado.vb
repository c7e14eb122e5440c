''' <summary>
''' Compares two invitee lists through the shared list comparison, using the edital pre-publication
''' subject and the invitee table.
''' </summary>
Public Class clsFENRETEC_ListaArquivoConvidado
    Inherits List(Of clsFENRETEC_ArquivoConvidado)

    Public Overrides Function Equals(ByVal lista As Object) As Boolean
        Return clsFENRETEC_ArquivoService.ComparaLista(Me, DirectCast(lista, clsFENRETEC_ListaArquivoConvidado), clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL, clsESfingeEnumerator.enuTabelaTCE.CONVIDADO_LICITACAO)
    End Function

End Class
