' Keeps the stored lot-to-exclusive-lot rateio of a process in step with a list of
' clsRateioLoteItemExclusivoViewModel. Grava first removes stored lots whose Id is absent from the
' incoming list, then writes each incoming lot and its item pairs. Item numbers are resolved to
' item ids through clsRateioLoteItemExclusivoRepository. Every removal path calls Exclui on item
' rows before the lot row they belong to. The bulk delete walks the process's lots through a query
' on year, number and process type.
Imports [AS].Comum

Public Class clsRateioLoteItemExclusivoProcessoService

    ''' <summary>
    ''' Two separate DAOs are needed because one item can sit on either side of a pair. The first is
    ''' loaded where the id is the Origem item, the second where it is the Destino item, and each is
    ''' passed to Exclui.
    ''' </summary>
    Friend Shared Sub ExcluiRelacionamentoItemObjeto(ByVal idItemObjeto As Integer)
        Dim rateio As New clsDAO_RATEIO_ITEM_EXCLUSIVO_PROCESSO
        rateio.InicializaPorIDItemObjeto(idItemObjeto, clsDAO_RATEIO_ITEM_EXCLUSIVO_PROCESSO.enuTipoItemObjeto.Origem)
        rateio.Exclui(Nothing, "")

        Dim rateio2 As New clsDAO_RATEIO_ITEM_EXCLUSIVO_PROCESSO
        rateio2.InicializaPorIDItemObjeto(idItemObjeto, clsDAO_RATEIO_ITEM_EXCLUSIVO_PROCESSO.enuTipoItemObjeto.Destino)
        rateio2.Exclui(Nothing, "")

    End Sub

    ''' <summary>
    ''' ExcluiRelacionamentos runs first, so the stored list it compares against is read before this
    ''' loop writes anything. Example: with stored lots 5 and 7, and incoming lot 7 plus a new one
    ''' with Id 0, lot 5 and its items are excluded, then lot 7 and the new lot are written.
    ''' </summary>
    Public Shared Sub Grava(listaRateioLoteExclusivoMeEpp As List(Of clsRateioLoteItemExclusivoViewModel), idProcessoRequisicao As Integer)

        ExcluiRelacionamentos(listaRateioLoteExclusivoMeEpp, idProcessoRequisicao)

        For Each rateio In listaRateioLoteExclusivoMeEpp

            Dim DAO As New clsDAO_PROCESSO_LOTE_EXCLUSIVO(idProcessoRequisicao, rateio.LoteOriginal, rateio.LoteExclusivo, rateio.Id)
            DAO.Grava(Nothing, False, "")

            For Each itens As clsRateioItemExclusivo In rateio.Itens

                ' The view model carries item numbers, not ids, so each side is looked up by
                ' process, lot number and item number. The original item uses LoteOriginal and the
                ' exclusive item uses LoteExclusivo.
                Dim IdItemProcessoIdOriginal As Integer = clsRateioLoteItemExclusivoRepository.RetornaIdItemObjeto(idProcessoRequisicao, rateio.LoteOriginal, itens.NumeroItemOriginal)
                Dim IdItemProcessoIdExclusivo As Integer = clsRateioLoteItemExclusivoRepository.RetornaIdItemObjeto(idProcessoRequisicao, rateio.LoteExclusivo, itens.NumeroItemExclusivo)

                ' DAO.ID is read after DAO.Grava above, which ties each item row to the lot row
                ' just written. Moving this before the lot's Grava would read ID before the lot is
                ' written.
                Dim vDaoProcesso As New clsDAO_RATEIO_ITEM_EXCLUSIVO_PROCESSO(DAO.ID, IdItemProcessoIdOriginal, IdItemProcessoIdExclusivo, itens.Id)
                vDaoProcesso.Grava(Nothing, False, "")
            Next
        Next

    End Sub

    Public Shared Sub Inicializa(ByRef glfListaRateioLoteExclusivoMeEpp As List(Of clsRateioLoteItemExclusivoViewModel), idProcessoLicitatorio As Integer)

        ' Clear empties the list object the caller held, so any other reference to that object
        ' also sees it empty. ByRef then lets the caller's variable point at the new list read
        ' back from the repository.
        glfListaRateioLoteExclusivoMeEpp.Clear()
        glfListaRateioLoteExclusivoMeEpp = clsRateioLoteItemExclusivoRepository.RetornaListaRateio(idProcessoLicitatorio, clsRateioLoteItemExclusivoRepository.enuTipo.Processo)

    End Sub

    Private Shared Sub ExcluiRelacionamentos(listaRateioLoteExclusivoMeEpp As List(Of clsRateioLoteItemExclusivoViewModel), idProcessoLicitatorio As Integer)
        Dim listaRateioLoteExclusivoMeEppBanco As List(Of clsRateioLoteItemExclusivoViewModel) = clsRateioLoteItemExclusivoRepository.RetornaListaRateio(idProcessoLicitatorio, clsRateioLoteItemExclusivoRepository.enuTipo.Processo)

        For Each rateioLote In listaRateioLoteExclusivoMeEppBanco

            ' Lots are matched only by Id. A stored lot with the same lot numbers as an incoming
            ' one but a different Id is still excluded.
            If Not listaRateioLoteExclusivoMeEpp.Exists(Function(x) x.Id = rateioLote.Id) Then
                ' Item rows go first, then the lot row. The items taken are the ones read from
                ' storage, not the incoming ones.
                ExcluiRelacionamentoItens(rateioLote)

                Dim rateioLote_DAO As New clsDAO_PROCESSO_LOTE_EXCLUSIVO(rateioLote.Id)
                rateioLote_DAO.Exclui(Nothing, "")

            End If

        Next

    End Sub

    Private Shared Sub ExcluiRelacionamentoItens(rateioLote As clsRateioLoteItemExclusivoViewModel)
        ' All item DAOs are collected and handed to ExcluiLote in a single call instead of calling
        ' Exclui on each. An empty Itens gives an empty batch.
        Dim dao As List(Of clsBaseDAO) = New List(Of clsBaseDAO)
        For Each itens In rateioLote.Itens
            dao.Add(New clsDAO_RATEIO_ITEM_EXCLUSIVO_PROCESSO(itens.Id))
        Next

        clsBaseDAOServices.ExcluiLote(Nothing, dao)
    End Sub

    Public Shared Sub DeletaRateioProcesso(anoProcesso As Short,
                                           numeroProcesso As Integer,
                                           codigoTipoProcesso As Short)

        ' Each returned row is a lot of the process. Its ID drives the item deletion and then the
        ' lot deletion, in that order.
        Using DAC As New clsQuery("", Nothing)
            Dim sql As String = clsRateioLoteItemExclusivoRepository.RetornaSQLRateioLoteProcesso(anoProcesso, numeroProcesso, codigoTipoProcesso)

            DAC.SQL = sql
            DAC.Open("", -1)
            DAC.Iterate(Sub()

                            ' DeletaRateioItens opens its own clsQuery while this one is still
                            ' iterating.
                            DeletaRateioItens(DAC.Field("ID").AsInteger,
                                              anoProcesso,
                                              numeroProcesso,
                                              codigoTipoProcesso)

                            Dim rateio As New clsDAO_PROCESSO_LOTE_EXCLUSIVO(DAC.Field("ID").AsInteger)
                            rateio.Exclui(Nothing, "")

                        End Sub)
        End Using

    End Sub

    Private Shared Sub DeletaRateioItens(idRateioProcesso As Integer,
                                         anoProcesso As Short,
                                         numeroProcesso As Integer,
                                         codigoTipoProcesso As Short)

        Using DAC As New clsQuery("", Nothing)
            Dim sql As String = clsRateioLoteItemExclusivoRepository.RetornaSQLRateioItensProcesso(
                                                  anoProcesso, numeroProcesso,
                                                  codigoTipoProcesso, idRateioProcesso)

            DAC.SQL = sql
            DAC.Open("", -1)
            DAC.Iterate(Sub()

                            Dim rateioItens As New clsDAO_RATEIO_ITEM_EXCLUSIVO_PROCESSO(DAC.Field("ID").AsInteger)
                            rateioItens.Exclui(Nothing, "")

                        End Sub)
        End Using

    End Sub

End Class
