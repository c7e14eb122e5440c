' Loads a RATEIO_ITEM_EXCLUSIVO_PROCESSO row found by an item-object id, taking the SQL for the
' origin or the destination side from clsRateioLoteItemExclusivoRepository.
Imports [AS].Comum
Partial Public Class clsDAO_RATEIO_ITEM_EXCLUSIVO_PROCESSO
    Inherits Global.[AS].Comum.clsBaseDAO

    Public Sub InicializaPorIDItemObjeto(idItemObjeto As Integer, tipoItemObjeto As enuTipoItemObjeto)
        Using qrAux As New Global.[AS].Comum.clsQuery
            ' Any value other than Origem takes the destination query, whether it is Destino or an
            ' undefined number.
            If tipoItemObjeto = enuTipoItemObjeto.Origem Then
                qrAux.SQL = clsRateioLoteItemExclusivoRepository.RetornaSQLInicializaPorIdItemObjetoOrigem(idItemObjeto)
            Else
                qrAux.SQL = clsRateioLoteItemExclusivoRepository.RetornaSQLInicializaPorIdItemObjetoDestino(idItemObjeto)
            End If
            qrAux.Open()
            qrAux.Iterate(
                Sub()
                    ' ID_PROCESSO_LOTE_EXCLUSIVO is not read here, so it keeps whatever value it
                    ' already had.
                    Me.ID = qrAux.Field("ID").AsInteger
                    Me.ID_ITEMOBJETO_ORIGEM = qrAux.Field("ID_ITEMOBJETO_ORIGEM").AsInteger
                    Me.ID_ITEMOBJETO_DESTINO = qrAux.Field("ID_ITEMOBJETO_DESTINO").AsInteger
                End Sub
            )
        End Using
    End Sub

    Public Enum enuTipoItemObjeto
        Origem = 1
        Destino = 2
    End Enum


End Class
