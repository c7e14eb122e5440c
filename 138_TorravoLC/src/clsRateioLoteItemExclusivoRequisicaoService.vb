' Manages the lot-to-exclusive-lot rateio of a requisition through
' clsDAO_REQUISICAO_LOTE_EXCLUSIVO and clsDAO_RATEIO_ITEM_EXCLUSIVO_REQUI, following the same
' pattern as clsRateioLoteItemExclusivoProcessoService. Grava excludes stale stored lots and
' writes the incoming ones, and Inicializa reloads a caller's list from storage.
' TransfereRelacionamentoRequisicaoProcesso reads the requisition's lot pairs and item number
' pairs through nested queries, builds view models without ids and hands them to the process
' service's Grava. That Grava resolves the numbers into the process's own item ids. The two view
' model classes carry lot and item numbers, with Id left at 0 unless given.
Imports [AS].Comum

Public Class clsRateioLoteItemExclusivoRequisicaoService

    ''' <summary>
    ''' The query returns one row per item id of the requisition. For each row, one DAO is loaded
    ''' where that id is the Origem of a pair and another where it is the Destino, and both are
    ''' passed to Exclui.
    ''' </summary>
    Friend Shared Sub ExcluiRelacionamentoItemPesquisa(idRequisicao As Integer)
        Using DAC As New Global.[AS].Comum.clsQuery("", Nothing)
            DAC.SQL = clsRateioLoteItemExclusivoRepository.RetornaSQLIdItemPesquisa(idRequisicao)
            DAC.Open("", -1)
            DAC.Iterate(Sub()
                            Dim rateio As New clsDAO_RATEIO_ITEM_EXCLUSIVO_REQUI
                            rateio.InicializaPorIDItemPesquisa(DAC.Field("id").AsInteger, clsDAO_RATEIO_ITEM_EXCLUSIVO_REQUI.enuTipoItemPesquisa.Origem)
                            rateio.Exclui(Nothing, "")

                            Dim rateio2 As New clsDAO_RATEIO_ITEM_EXCLUSIVO_REQUI
                            rateio2.InicializaPorIDItemPesquisa(DAC.Field("id").AsInteger, clsDAO_RATEIO_ITEM_EXCLUSIVO_REQUI.enuTipoItemPesquisa.Destino)
                            rateio2.Exclui(Nothing, "")
                        End Sub)
        End Using

    End Sub

    Public Shared Sub Grava(listaRateioLoteExclusivoMeEpp As List(Of clsRateioLoteItemExclusivoViewModel), idRequisicao As Integer)

        ' Stale stored lots are handled before anything is written. Any stored lot whose Id is
        ' missing from the incoming list loses its item rows first, then its lot row.
        ExcluiRelacionamentos(listaRateioLoteExclusivoMeEpp, idRequisicao)

        For Each rateio In listaRateioLoteExclusivoMeEpp

            Dim DAO As New clsDAO_REQUISICAO_LOTE_EXCLUSIVO(idRequisicao, rateio.LoteOriginal, rateio.LoteExclusivo, rateio.Id)
            DAO.Grava(Nothing, False, "")

            For Each itens As clsRateioItemExclusivo In rateio.Itens

                ' Item numbers are resolved by requisition, lot number and item number.
                ' LoteOriginal is used for the original side and LoteExclusivo for the exclusive
                ' side.
                Dim IdItemPesquisaOriginal As Integer = clsRateioLoteItemExclusivoRepository.RetornaIdItemPesquisa(idRequisicao, rateio.LoteOriginal, itens.NumeroItemOriginal)
                Dim IdItemPesquisaExclusivo As Integer = clsRateioLoteItemExclusivoRepository.RetornaIdItemPesquisa(idRequisicao, rateio.LoteExclusivo, itens.NumeroItemExclusivo)

                ' DAO.ID comes from the lot row written just above, so this must stay after
                ' DAO.Grava. The last argument is the constant 0, not the incoming item's Id.
                Dim vDaoRequi As New clsDAO_RATEIO_ITEM_EXCLUSIVO_REQUI(DAO.ID, IdItemPesquisaOriginal, IdItemPesquisaExclusivo, 0)

                vDaoRequi.Grava(Nothing, False, "")

            Next
        Next

    End Sub

    Public Shared Sub Inicializa(ByRef glfListaRateioLoteExclusivoMeEpp As List(Of clsRateioLoteItemExclusivoViewModel), idRequisicao As Integer)

        ' Clear empties the caller's old list object. ByRef then lets the repository's new list
        ' replace the caller's variable.
        glfListaRateioLoteExclusivoMeEpp.Clear()
        glfListaRateioLoteExclusivoMeEpp = clsRateioLoteItemExclusivoRepository.RetornaListaRateio(idRequisicao, clsRateioLoteItemExclusivoRepository.enuTipo.Requisicao)

    End Sub
    Private Shared Sub ExcluiRelacionamentos(listaRateioLoteExclusivoMeEpp As List(Of clsRateioLoteItemExclusivoViewModel), idRequisicao As Integer)
        Dim listaRateioLoteExclusivoMeEppBanco As List(Of clsRateioLoteItemExclusivoViewModel) = clsRateioLoteItemExclusivoRepository.RetornaListaRateio(idRequisicao, clsRateioLoteItemExclusivoRepository.enuTipo.Requisicao)

        For Each rateioLote In listaRateioLoteExclusivoMeEppBanco

            ' Example: with stored Ids 3 and 4 and incoming Ids 4 and 0, lot 3 loses its items and
            ' is then excluded, while lot 4 is left for Grava to write.
            If Not listaRateioLoteExclusivoMeEpp.Exists(Function(x) x.Id = rateioLote.Id) Then
                ExcluiRelacionamentoItens(rateioLote)

                Dim rateioLote_DAO As New clsDAO_REQUISICAO_LOTE_EXCLUSIVO(rateioLote.Id)
                rateioLote_DAO.Exclui(Nothing, "")

            End If

        Next

    End Sub

    ''' <summary>
    ''' Builds one item DAO per stored item Id and excludes them together through ExcluiLote.
    ''' </summary>
    Private Shared Sub ExcluiRelacionamentoItens(rateioLote As clsRateioLoteItemExclusivoViewModel)
        Dim dao As List(Of clsBaseDAO) = New List(Of clsBaseDAO)
        For Each itens In rateioLote.Itens
            dao.Add(New clsDAO_RATEIO_ITEM_EXCLUSIVO_REQUI(itens.Id))
        Next

        clsBaseDAOServices.ExcluiLote(Nothing, dao)
    End Sub

    Public Shared Sub TransfereRelacionamentoRequisicaoProcesso(anoRequisicao As Short,
                                                                numeroRequisicao As Integer,
                                                                anoProcesso As Short,
                                                                numeroProcesso As Integer,
                                                                codigoTipoProcesso As Short)

        ' The process is found by year, number and type and reduced to its primary key. Both the
        ' existence check and the final Grava use that key.
        Dim idProcesso As Integer = clsRateioLoteItemExclusivoRepository.RetornaPKIDProcesso(anoProcesso, numeroProcesso, codigoTipoProcesso)

        Dim rateiosProcesso As List(Of clsRateioLoteItemExclusivoViewModel) = New List(Of clsRateioLoteItemExclusivoViewModel)

        ' If the process already has a rateio, that rateio is deleted and the method returns
        ' without copying the requisition's. The copy only happens when the process has none.
        If ProcessoJaPossuiRateio(idProcesso) Then
            clsRateioLoteItemExclusivoProcessoService.DeletaRateioProcesso(anoProcesso, numeroProcesso, codigoTipoProcesso)
            Exit Sub
        End If

        ' Each row is one lot pair of the requisition, and the two-argument constructor leaves its
        ' Id at 0. The item pairs of each lot are read by a second query nested inside this
        ' iteration.
        Using DAC As New clsQuery("", Nothing)
            Dim sql As String = clsRateioLoteItemExclusivoRepository.RetornaSQLRateioLotePesquisa(anoRequisicao, numeroRequisicao)

            DAC.SQL = sql
            DAC.Open("", -1)
            DAC.Iterate(Sub()

                            Dim rateio As New clsRateioLoteItemExclusivoViewModel(DAC.Field("NUMERO_LOTE_ORIGEM").AsInteger, DAC.Field("NUMERO_LOTE_DESTINO").AsInteger)
                            rateio.Itens = RetornaItensRateioItem(anoRequisicao,
                                                                  numeroRequisicao,
                                                                  DAC.Field("NUMERO_LOTE_ORIGEM").AsInteger,
                                                                  DAC.Field("NUMERO_LOTE_DESTINO").AsInteger)

                            rateiosProcesso.Add(rateio)

                        End Sub)
        End Using

        ' Runs after the Using block has closed the query. The process service maps each item
        ' number to the process's item id, so requisition item ids never reach the process rows.
        clsRateioLoteItemExclusivoProcessoService.Grava(rateiosProcesso, idProcesso)

    End Sub

    Private Shared Function ProcessoJaPossuiRateio(idProcesso As Integer) As Boolean
        Return clsRateioLoteItemExclusivoRepository.ProcessoPossuiRateioLoteExclusivo(idProcesso)
    End Function

    ''' <summary>
    ''' Returns the item number pairs of one lot pair of the requisition. An empty result gives an
    ''' empty list, not Nothing.
    ''' </summary>
    Private Shared Function RetornaItensRateioItem(anoRequisicao As Short,
                                                   numeroRequisicao As Integer,
                                                   loteOrigem As Integer,
                                                   loteDestino As Integer) As List(Of clsRateioItemExclusivo)

        Dim rateioItens As New List(Of clsRateioItemExclusivo)

        Using DAC As New clsQuery("", Nothing)
            Dim sql As String = clsRateioLoteItemExclusivoRepository.RetornaSQLRateioItemPesquisa(anoRequisicao,
                                                    numeroRequisicao,
                                                    loteOrigem,
                                                    loteDestino)

            DAC.SQL = sql
            DAC.Open("", -1)
            DAC.Iterate(Sub()

                            ' The itemOriginal and itemExclusivo columns become item numbers, and
                            ' Id stays 0 because the transfer needs only the numbers.
                            Dim rateio As New clsRateioItemExclusivo(DAC.Field("itemOriginal").AsInteger, DAC.Field("itemExclusivo").AsInteger)
                            rateioItens.Add(rateio)

                        End Sub)
        End Using

        Return rateioItens

    End Function

    ''' <summary>
    ''' Walks the requisition's lot pairs with the same SQL the transfer uses. For each row, item
    ''' rows are excluded by lot numbers first, then the lot row is excluded by its ID.
    ''' </summary>
    Public Shared Sub DeletaRateioRequisicao(anoRequisicao As Short,
                                             numeroRequisicao As Integer)

        Using DAC As New clsQuery("", Nothing)
            Dim sql As String = clsRateioLoteItemExclusivoRepository.RetornaSQLRateioLotePesquisa(anoRequisicao, numeroRequisicao)

            DAC.SQL = sql
            DAC.Open("", -1)
            DAC.Iterate(Sub()

                            DeletaRateioItens(anoRequisicao,
                                              numeroRequisicao,
                                              DAC.Field("NUMERO_LOTE_ORIGEM").AsInteger,
                                              DAC.Field("NUMERO_LOTE_DESTINO").AsInteger)

                            Dim rateio As New clsDAO_REQUISICAO_LOTE_EXCLUSIVO(DAC.Field("ID").AsInteger)
                            rateio.Exclui(Nothing, "")

                        End Sub)
        End Using

    End Sub

    ''' <summary>
    ''' Items are found by requisition and the pair's lot numbers, not by the lot row's ID as in the
    ''' process service.
    ''' </summary>
    Private Shared Sub DeletaRateioItens(anoRequisicao As Short,
                                         numeroRequisicao As Integer,
                                         loteOrigem As Integer,
                                         loteDestino As Integer)

        Using DAC As New clsQuery("", Nothing)
            Dim sql As String = clsRateioLoteItemExclusivoRepository.RetornaSQLRateioItemPesquisa(anoRequisicao,
                                                    numeroRequisicao,
                                                    loteOrigem,
                                                    loteDestino)

            DAC.SQL = sql
            DAC.Open("", -1)
            DAC.Iterate(Sub()

                            Dim rateioItens As New clsDAO_RATEIO_ITEM_EXCLUSIVO_REQUI(DAC.Field("ID").AsInteger)
                            rateioItens.Exclui(Nothing, "")

                        End Sub)
        End Using

    End Sub

End Class

Public Class clsRateioLoteItemExclusivoViewModel

    Public Property Id As Integer
    Public Property LoteOriginal As Integer
    Public Property LoteExclusivo As Integer
    ''' <summary>
    ''' Set here and again in every constructor, so Itens is an empty list rather than Nothing after
    ''' any constructor, and callers can add to it directly.
    ''' </summary>
    Public Property Itens As List(Of clsRateioItemExclusivo) = New List(Of clsRateioItemExclusivo)

    ''' <summary>
    ''' Used for lots not yet stored, so Id stays 0.
    ''' </summary>
    Public Sub New(loteOriginal As Integer, loteExclusivo As Integer)
        Me.LoteOriginal = loteOriginal
        Me.LoteExclusivo = loteExclusivo
        Me.Itens = New List(Of clsRateioItemExclusivo)
    End Sub

    Public Sub New(loteOriginal As Integer, loteExclusivo As Integer, id As Integer)
        Me.LoteOriginal = loteOriginal
        Me.LoteExclusivo = loteExclusivo
        Me.Id = id
        Me.Itens = New List(Of clsRateioItemExclusivo)
    End Sub

    ''' <summary>
    ''' All lot numbers and Id stay 0.
    ''' </summary>
    Public Sub New()
        Me.Itens = New List(Of clsRateioItemExclusivo)
    End Sub

End Class

''' <summary>
''' One item pair inside a lot pair. It holds item numbers, not item ids, plus the Id of its stored
''' row when one is given.
''' </summary>
Public Class clsRateioItemExclusivo

    Public Property Id As Integer
    Public Property NumeroItemOriginal As Integer
    Public Property NumeroItemExclusivo As Integer

    Public Sub New(itemOriginal As Integer, itemExclusivo As Integer)
        Me.NumeroItemOriginal = itemOriginal
        Me.NumeroItemExclusivo = itemExclusivo
    End Sub

    Public Sub New(itemOriginal As Integer, itemExclusivo As Integer, id As Integer)
        Me.NumeroItemOriginal = itemOriginal
        Me.NumeroItemExclusivo = itemExclusivo
        Me.Id = id
    End Sub

    Public Sub New()

    End Sub

End Class
