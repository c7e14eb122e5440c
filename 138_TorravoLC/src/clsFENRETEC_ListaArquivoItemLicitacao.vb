' A typed list of bid items whose Equals delegates the whole comparison to
' clsFENRETEC_ArquivoService.ComparaLista, with the pre-publication subject and item table fixed.
Imports System.Collections.Generic

Public Class clsFENRETEC_ListaArquivoItemLicitacao


    Inherits List(Of clsFENRETEC_ArquivoItemLicitacao)

    ''' <summary>
    ''' DirectCast throws when lista is another type; Nothing passes through the cast unchanged to
    ''' ComparaLista.
    ''' </summary>
    Public Overrides Function Equals(lista As Object) As Boolean
        Return clsFENRETEC_ArquivoService.ComparaLista(Me,
                                                    DirectCast(lista, clsFENRETEC_ListaArquivoItemLicitacao),
                                                    clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL,
                                                    clsESfingeEnumerator.enuTabelaTCE.ITEM_LICITACAO)
    End Function

End Class
