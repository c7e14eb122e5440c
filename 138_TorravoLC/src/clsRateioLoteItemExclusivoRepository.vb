' Builds and runs the SQL for exclusive-lot apportionment. There is one side for processes
' (PROCESSO_LOTE_EXCLUSIVO and RATEIO_ITEM_EXCLUSIVO_PROCESSO, with items in ITEMOBJETO) and one
' for requisitions (REQUISICAO_LOTE_EXCLUSIVO and RATEIO_ITEM_EXCLUSIVO_REQUI, with items in
' ITEMPESQUISA). Some Friend functions only return SQL text for callers to run; others execute at
' once through clsSQL or clsQuery and return a value or a list. RetornaListaRateio reads the lot
' rows and, for each one, calls RetornaListaRateioItens to attach its item pairs, with enuTipo
' picking the side in both. All SQL is assembled with String.Format from integer arguments, and
' OUTER APPLY lookups turn stored item IDs into item numbers.
Imports [AS].Comum

Public Class clsRateioLoteItemExclusivoRepository
    ''' <summary>
    ''' Processo selects the process tables; any other value, Requisicao included, falls to the
    ''' requisition branch in RetornaListaRateio and RetornaListaRateioItens.
    ''' </summary>
    Public Enum enuTipo
        Processo = 1
        Requisicao = 2
    End Enum

#Region "Comum"

    ''' <summary>
    ''' Runs the query at once and returns the ITEMOBJETO ID for a process, lot and item number. For
    ''' example, (40, 2, 5) filters on ID_PROCESSOLICITATORIO = 40 AND LOTE = 2 AND NRITEM = 5, and
    ''' the two formatted pieces keep a space at their join.
    ''' </summary>
    Friend Shared Function RetornaIdItemObjeto(idProcessoRequisicao As Int32, lote As Int32, item As Int32) As Int32
        Return clsSQL.LerValorAsInteger(
                         String.Format(
                            "SELECT ID FROM ITEMOBJETO WHERE ID_PROCESSOLICITATORIO = {0} ", idProcessoRequisicao) &
                         String.Format(
                            " AND LOTE = {0} AND NRITEM = {1}", lote, item))
    End Function

    ''' <summary>
    ''' Returns the query without running it: it lists the IDs of the search items that belong to
    ''' the PROCESSOPESQUISA with the given ID, matched by year and search number.
    ''' </summary>
    Friend Shared Function RetornaSQLIdItemPesquisa(idRequisicao As Int32) As String
        Return String.Format(
            "SELECT i.ID
                        FROM ITEMPESQUISA I
                        INNER JOIN PROCESSOPESQUISA P ON P.dtAnoPesquisa = I.dtAnoPesquisa
							                         AND P.nrPesquisa = I.nrPesquisa
                        WHERE P.ID = {0}", idRequisicao)
    End Function

    ''' <summary>
    ''' Appends a WHERE clause to the shared RATEIO_ITEM_EXCLUSIVO_PROCESSO SELECT, so the result
    ''' has the columns ID, ID_PROCESSO_LOTE_EXCLUSIVO, ID_ITEMOBJETO_DESTINO and
    ''' ID_ITEMOBJETO_ORIGEM. The Destino variant below differs only in the column it filters.
    ''' </summary>
    Friend Shared Function RetornaSQLInicializaPorIdItemObjetoOrigem(idItemObjeto As Int32) As String
        Return RetornaSQLComumInicializaItemObjeto() &
        String.Format(" WHERE ID_ITEMOBJETO_ORIGEM = {0}", idItemObjeto)
    End Function

    Friend Shared Function RetornaSQLInicializaPorIdItemObjetoDestino(idItemObjeto As Int32) As String
        Return RetornaSQLComumInicializaItemObjeto() &
        String.Format(" WHERE ID_ITEMOBJETO_DESTINO = {0}", idItemObjeto)
    End Function

    ''' <summary>
    ''' Used by clsDAO_RATEIO_ITEM_EXCLUSIVO_REQUI.InicializaPorIDItemPesquisa for the Origem case;
    ''' the next function serves every other case.
    ''' </summary>
    Friend Shared Function RetornaSQLInicializaPorIdItemPesquisaOrigem(idItemPesquisa As Int32) As String
        Return RetornaSQLComumInicializaItemPesquisa() &
        String.Format(" WHERE ID_ITEMPESQUISA_ORIGEM = {0}", idItemPesquisa)
    End Function

    Friend Shared Function RetornaSQLInicializaPorIdItemPesquisDestino(idItemPesquisa As Int32) As String
        Return RetornaSQLComumInicializaItemPesquisa() &
        String.Format(" WHERE ID_ITEMPESQUISA_DESTINO = {0}", idItemPesquisa)
    End Function

    ''' <summary>
    ''' Executes at once and returns the search item ID for a requisition, lot and item number. For
    ''' example, (10, 3, 7) gives WHERE P.ID = 10 AND I.Lote = 3 AND I.nrItem = 7 after the year and
    ''' number join.
    ''' </summary>
    Friend Shared Function RetornaIdItemPesquisa(idRequisicao As Int32, loteOriginal As Int32, numeroItemOriginal As Int32) As Int32
        Return clsSQL.LerValorAsInteger(String.Format(
            "SELECT I.ID
                FROM ITEMPESQUISA I
                INNER JOIN PROCESSOPESQUISA P ON P.dtAnoPesquisa = I.dtAnoPesquisa
							                 AND P.nrPesquisa = I.nrPesquisa
                WHERE P.ID = {0}
	                AND I.Lote = {1}
	                AND I.nrItem = {2}", idRequisicao, loteOriginal, numeroItemOriginal))
    End Function
#End Region

    ''' <summary>
    ''' Shared head of the process-item queries. Callers append their own WHERE clause, so this text
    ''' has to end at the FROM with no filter of its own.
    ''' </summary>
    Private Shared Function RetornaSQLComumInicializaItemObjeto() As String
        Return "SELECT ID
	                ,ID_PROCESSO_LOTE_EXCLUSIVO
                    ,ID_ITEMOBJETO_DESTINO
                    ,ID_ITEMOBJETO_ORIGEM
                FROM RATEIO_ITEM_EXCLUSIVO_PROCESSO"
    End Function

    ''' <summary>
    ''' Shared head of the requisition-item queries. clsDAO_RATEIO_ITEM_EXCLUSIVO_REQUI reads ID,
    ''' ID_ITEMPESQUISA_ORIGEM and ID_ITEMPESQUISA_DESTINO back by these exact names.
    ''' </summary>
    Private Shared Function RetornaSQLComumInicializaItemPesquisa() As String
        Return "SELECT ID
	                ,ID_REQUISICAO_LOTE_EXCLUSIVO
                    ,ID_ITEMPESQUISA_DESTINO
                    ,ID_ITEMPESQUISA_ORIGEM
                FROM RATEIO_ITEM_EXCLUSIVO_REQUI"
    End Function

    '<summary>
    'Esta Rotina lista os rateios de lotes
    'Entrada: O parâmetro TIPO definirá em qual escopo será tratado a rotina. Assim,caso seja passado processo será destinado a tabela PROCESSO_LOTE_EXCLUSIVO e respectivas relações,
    ' e quando for requisicao será destinado para REQUISICAO_LOTE_EXCLUSIVO e relações
    'Saída: Uma lista de objetos do tipo clsRateioLoteItemExclusivoViewModel, com os respectivos itens
    'Premissa: Não se aplica
    '</summary>
    Friend Shared Function RetornaListaRateio(idProcessoRequisicao As Int32, tipo As enuTipo) As List(Of clsRateioLoteItemExclusivoViewModel)
        Dim _lista As New List(Of clsRateioLoteItemExclusivoViewModel)
        Dim sql As String
        ' idProcessoRequisicao is matched against ID_PROCESSOLICITATORIO for processes and against
        ' ID_PROCESSOPESQUISA for requisitions.
        If tipo = enuTipo.Processo Then
            sql = String.Format("SELECT ID
	                ,ID_PROCESSOLICITATORIO
	                ,NUMERO_LOTE_ORIGEM
	                ,NUMERO_LOTE_DESTINO
                FROM PROCESSO_LOTE_EXCLUSIVO
                WHERE ID_PROCESSOLICITATORIO = {0}", idProcessoRequisicao)

        Else
            sql = String.Format("SELECT ID
	                ,ID_PROCESSOPESQUISA
	                ,NUMERO_LOTE_ORIGEM
	                ,NUMERO_LOTE_DESTINO
                FROM REQUISICAO_LOTE_EXCLUSIVO
                WHERE ID_PROCESSOPESQUISA = {0}", idProcessoRequisicao)
        End If
        Using query As New clsQuery
            query.SQL = sql
            query.Open()
            ' For each lot row, a second query runs inside the callback, so N lot rows cost N + 1
            ' queries; for example, 3 lots mean 1 lot query plus 3 item queries. The row's ID
            ' serves both as the view model's ID and as the key for fetching its items.
            query.Iterate(
                                Sub()
                                    Dim objLoteRateio As New clsRateioLoteItemExclusivoViewModel(query.Field("NUMERO_LOTE_ORIGEM").AsInteger, query.Field("NUMERO_LOTE_DESTINO").AsInteger, query.Field("ID").AsInteger)
                                    objLoteRateio.Itens = RetornaListaRateioItens(query.Field("ID").AsInteger, tipo)
                                    _lista.Add(objLoteRateio)
                                End Sub)
        End Using
        Return _lista
    End Function

    ''' <summary>
    ''' Returns SQL that lists process item pairs, with the item numbers aliased as itemOriginal and
    ''' itemExclusivo. OUTER APPLY keeps a pair even when its ITEMOBJETO row is missing, and leaves
    ''' that number NULL.
    ''' </summary>
    Friend Shared Function RetornaSQLRateioItensProcesso(anoProcesso As Int16, numeroProcesso As Int32, codigoTipoProcesso As Int16, Optional idLoteProcesso As Int32 = 0) As String
        Dim sql As String = String.Format(
            "SELECT RI.*
	                    ,ITEM_ORIGEM.nrItem AS itemOriginal
	                    ,ITEM_DESTINO.nrItem AS itemExclusivo
                    FROM PROCESSO_LOTE_EXCLUSIVO RE
                    INNER JOIN RATEIO_ITEM_EXCLUSIVO_PROCESSO RI ON RI.ID_PROCESSO_LOTE_EXCLUSIVO = RE.ID
                    INNER JOIN PROCESSOLICITATORIO P ON RE.ID_PROCESSOLICITATORIO = P.PKID
                    OUTER APPLY (
	                    SELECT nrItem
	                    FROM ITEMOBJETO IO
	                    WHERE IO.ID = RI.ID_ITEMOBJETO_ORIGEM
	                    ) ITEM_ORIGEM
                    OUTER APPLY (
	                    SELECT nrItem
	                    FROM ITEMOBJETO IO
	                    WHERE IO.ID = RI.ID_ITEMOBJETO_DESTINO
	                    ) ITEM_DESTINO
                    WHERE P.dtAnoProcesso = {0}
	                    AND p.nrProcesso = {1}
	                    AND P.cdTipoProcesso = {2}", anoProcesso, numeroProcesso, codigoTipoProcesso)
        ' Only a positive lot ID narrows the result. The default 0, or any negative value, lists
        ' every lot of the process; a value of 7 appends AND RE.ID = 7.
        If idLoteProcesso > 0 Then
            sql += String.Format(" AND RE.ID = {0}", idLoteProcesso)
        End If
        Return sql
    End Function

    '<summary>
    'Valida se o processo possui lote exclusivo
    '</summary>
    Friend Shared Function ProcessoPossuiRateioLoteExclusivo(idProcesso As Int32) As Boolean
        ' SELECT TOP 1 1 only probes for existence, so the result is True as soon as one lot row
        ' exists for the process.
        Return clsSQL.ConsultaTemRegistros(String.Format("SELECT TOP 1 1 FROM PROCESSO_LOTE_EXCLUSIVO WHERE ID_PROCESSOLICITATORIO = {0}", idProcesso))
    End Function

    '<summary>
    'Esta Rotina retorna o SQL para lista os rateios de lotes
    'Entrada: Ano e número da Requisição
    'Saída: SQL para retornar os rateios de lote pela entrada passada
    '</summary>
    Friend Shared Function RetornaSQLRateioLotePesquisa(anoRequisicao As Int16, numeroRequisicao As Int32) As String
        ' Filters by the PROCESSOPESQUISA year and search number, not by its ID.
        Return String.Format(
            "SELECT RE.*	                    
                    FROM REQUISICAO_LOTE_EXCLUSIVO RE                    
                    INNER JOIN PROCESSOPESQUISA P ON RE.ID_PROCESSOPESQUISA = P.ID                    
                    WHERE P.dtAnoPesquisa = {0}
	                    AND p.nrPesquisa = {1}", anoRequisicao, numeroRequisicao)
    End Function

    '<summary>
    'Esta Rotina retorna o SQL para lista os rateios de lotes
    'Entrada: Ano e número do processo
    'Saída: SQL para retornar os rateios de lote pela entrada passada
    '</summary>
    Friend Shared Function RetornaSQLRateioLoteProcesso(anoProcesso As Int16, numeroProcesso As Int32, codigoTipoProcesso As Int16) As String
        ' Process lookups need three keys: year, number and process type code, the same triple
        ' that RetornaPKIDProcesso filters on.
        Return String.Format(
            "SELECT RE.*	                    
                    FROM PROCESSO_LOTE_EXCLUSIVO RE                    
                    INNER JOIN PROCESSOLICITATORIO P ON RE.ID_PROCESSOLICITATORIO = P.PKID                    
                    WHERE P.dtAnoProcesso = {0}
	                    AND p.nrProcesso = {1}
                        AND p.cdTipoProcesso = {2}", anoProcesso, numeroProcesso, codigoTipoProcesso)
    End Function

    Friend Shared Function RetornaPKIDProcesso(anoProcesso As Int16, numeroProcesso As Int32, codigoTipoProcesso As Int16) As Int32
        ' Runs at once and returns the PKID for the year, number and type triple.
        Return clsSQL.LerValorAsInteger(String.Format(
            "SELECT PKID
                FROM PROCESSOLICITATORIO
                WHERE dtAnoProcesso = {0}
	                AND nrProcesso = {1}
	                AND cdTipoProcesso = {2}",
            anoProcesso, numeroProcesso, codigoTipoProcesso))
    End Function

    '<summary>
    'Esta Rotina retorna o SQL para listar os rateios de itens
    'Entrada: Ano e número da requisição, lote de origem e lote de destino
    'Saída: SQL para retornar os rateios de itens pela entrada passada
    'Premissa: Não se aplica
    '</summary>
    Friend Shared Function RetornaSQLRateioItemPesquisa(anoRequisicao As Int16,
                                                        numeroRequisicao As Int32,
                                                        loteOrigem As Int32, loteDestino As Int32) As String
        ' A lot pair is identified by its origin and destination lot numbers; for example, lots 1
        ' and 4 add RE.NUMERO_LOTE_ORIGEM = 1 AND RE.NUMERO_LOTE_DESTINO = 4. The query returns
        ' RI.ID together with itemOriginal and itemExclusivo.
        Return String.Format(
            "SELECT  RI.ID
	                    ,ITEM_ORIGEM.nrItem as itemOriginal
	                    ,ITEM_DESTINO.nrItem as itemExclusivo
                    FROM REQUISICAO_LOTE_EXCLUSIVO RE
                    INNER JOIN RATEIO_ITEM_EXCLUSIVO_REQUI RI ON RI.ID_REQUISICAO_LOTE_EXCLUSIVO = RE.ID
                    INNER JOIN PROCESSOPESQUISA P ON RE.ID_PROCESSOPESQUISA = P.ID
                    OUTER APPLY (
	                    SELECT nrItem
	                    FROM ITEMPESQUISA IP
	                    WHERE IP.ID = RI.ID_ITEMPESQUISA_ORIGEM
	                    ) ITEM_ORIGEM
                    OUTER APPLY (
	                    SELECT nrItem
	                    FROM ITEMPESQUISA IP
	                    WHERE IP.ID = RI.ID_ITEMPESQUISA_DESTINO
	                    ) ITEM_DESTINO
                    WHERE P.dtAnoPesquisa = {0}
	                    AND p.nrPesquisa = {1}
                        AND RE.NUMERO_LOTE_ORIGEM = {2}
                        AND RE.NUMERO_LOTE_DESTINO = {3}",
            anoRequisicao, numeroRequisicao, loteOrigem, loteDestino)
    End Function

    '<summary>
    'Esta Rotina lista os rateios de itens de um rateio de lote
    'Entrada: O parâmetro TIPO definirá em qual escopo será tratado a rotina. Assim,caso seja passado processo será destinado a tabela RATEIO_ITEM_EXCLUSIVO_PROCESSO e respectivas relações,
    ' e quando for requisicao será destinado para RATEIO_ITEM_EXCLUSIVO_REQUI e relações
    'Saída: Uma lista de objetos do tipo clsRateioItemExclusivo
    'Premissa: Não se aplica
    '</summary>
    Private Shared Function RetornaListaRateioItens(idRateioLote As Int32, tipo As enuTipo) As List(Of clsRateioItemExclusivo)
        Dim lista As New List(Of clsRateioItemExclusivo)
        Dim sql As String
        ' The two branches differ only in their tables. Both alias the item numbers as
        ' nrItemOriginal and nrItemExclusivo, the names the callback below reads, so renaming an
        ' alias on one side breaks that branch.
        If tipo = enuTipo.Processo Then
            sql = String.Format("SELECT ID	                
	                ,ITEM_ORIGEM.nrItem as nrItemOriginal
	                ,ITEM_DESTINO.nrItem as nrItemExclusivo
                FROM RATEIO_ITEM_EXCLUSIVO_PROCESSO
                OUTER APPLY (
	                SELECT lote
		                ,nrItem
	                FROM ITEMOBJETO I
	                WHERE I.ID = RATEIO_ITEM_EXCLUSIVO_PROCESSO.ID_ITEMOBJETO_ORIGEM
	                ) AS ITEM_ORIGEM
                OUTER APPLY (
	                SELECT lote
		                ,nrItem
	                FROM ITEMOBJETO I
	                WHERE I.ID = RATEIO_ITEM_EXCLUSIVO_PROCESSO.ID_ITEMOBJETO_DESTINO
	                ) AS ITEM_DESTINO
                WHERE ID_PROCESSO_LOTE_EXCLUSIVO = {0}", idRateioLote)

        Else
            sql = String.Format("SELECT ID	
	                ,ITEM_ORIGEM.nrItem AS nrItemOriginal
	                ,ITEM_DESTINO.nrItem AS nrItemExclusivo
                FROM RATEIO_ITEM_EXCLUSIVO_REQUI
                OUTER APPLY (
	                SELECT lote
		                ,nrItem
	                FROM ITEMPESQUISA I
	                WHERE I.ID = RATEIO_ITEM_EXCLUSIVO_REQUI.ID_ITEMPESQUISA_ORIGEM
	                ) AS ITEM_ORIGEM
                OUTER APPLY (
	                SELECT lote
		                ,nrItem
	                FROM ITEMPESQUISA I
	                WHERE I.ID = RATEIO_ITEM_EXCLUSIVO_REQUI.ID_ITEMPESQUISA_DESTINO
	                ) AS ITEM_DESTINO
                WHERE ID_REQUISICAO_LOTE_EXCLUSIVO = {0}", idRateioLote)
        End If


        Using query As New clsQuery
            query.SQL = sql
            query.Open()
            ' Each row becomes one clsRateioItemExclusivo, built from the original item number,
            ' the exclusive item number and the pair's ID, in that argument order.
            query.Iterate(
                Sub()
                    lista.Add(New clsRateioItemExclusivo(query.Field("nrItemOriginal").AsInteger, query.Field("nrItemExclusivo").AsInteger, query.Field("ID").AsInteger))
                End Sub)
        End Using
        Return lista
    End Function
End Class
