' Reads expense requisitions and commitment orders from the MVTO database over ODBC, and writes
' the commitment number back onto an order. Each lookup takes a shared SELECT from a private
' builder, appends its own WHERE clause, and maps the rows into the view-model classes through
' supEnumeraSQL. Order lookups then run a second query per order for its items. They compute each
' item's total as unit value times quantity and add it into VALOR_PEDIDO. The status in
' glfStatusAprovada, together with a null NUMERO_EMPENHO, picks out orders that still await a
' commitment number.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Public Class ADMDespesasDAO

    '    BANCO DE DADOS SIG (MVTO.MDB)

    Private glfStatusAprovada As Int16 = 2

    ''' <summary>
    ''' Returns True on every path. When nothing matches, the list is empty, and errors raised
    ''' inside supEnumeraSQL are not caught here.
    ''' </summary>
    Public Function ObterRequisicoes(ByVal parcdUnidadeGestora As Int16, ByRef parListaRequisicoes As List(Of Requisicao_Despesa_ViewModel)) As Boolean

        Dim P As AutoStringBuilder = SQLRequisicao()
        P &= String.Format(" WHERE UG.CDUNIDADEGESTORA = {0} ", parcdUnidadeGestora)
        ' The IN subquery walks requisition to organ to budget line to order. A requisition
        ' appears once even when several of its orders qualify.
        P &= " AND REQ.ID IN("
        P &= " SELECT FK_ADM_REQUISICAO FROM ADM_REQUISICAO_ORGAO RO"
        P &= " INNER JOIN ADM_REQUISICAO_ORCAMENTARIO RORC ON RO.ID = RORC.FK_ADM_REQUISICAO_ORGAO "
        P &= " INNER JOIN ADM_PEDIDO_EMPENHO PE ON PE.FK_REQUISICAO_DESPESA = RORC.ID "
        ' The leading And extends the ON condition of the last inner join, which filters rows the
        ' same way a WHERE would. The closing parenthesis ends the IN list opened above.
        P &= String.Format(" And PE.STATUS = {0} AND PE.NUMERO_EMPENHO IS NULL)", glfStatusAprovada)
        parListaRequisicoes = supEnumeraSQL(Of Requisicao_Despesa_ViewModel)(P, 0, glbDatabaseMvtoODBC).ToList()

        Return True

    End Function


    ''' <summary>
    ''' Matches on the primary key. parRequisicao becomes Nothing when no row is returned, because
    ''' FirstOrDefault yields the default for a class type.
    ''' </summary>
    Public Sub ObterRequisicaoporID(ByVal parID As Integer, ByRef parRequisicao As Requisicao_Despesa_ViewModel)

        Dim P As AutoStringBuilder = SQLRequisicao()
        P &= String.Format(" WHERE REQ.ID = {0} ", parID)

        parRequisicao = supEnumeraSQL(Of Requisicao_Despesa_ViewModel)(P, 0, glbDatabaseMvtoODBC).FirstOrDefault()


    End Sub
    ''' <summary>
    ''' A requisition number is matched together with its management unit. Only the first returned
    ''' row is kept, and the result is Nothing when none match.
    ''' </summary>
    Public Sub ObterRequisicao(ByVal parcdUnidadeGestora As Int16, ByVal parNumero As Integer, ByRef parRequisicao As Requisicao_Despesa_ViewModel)

        Dim P As AutoStringBuilder = SQLRequisicao()
        P &= String.Format(" WHERE REQ.NUMERO = {0} AND UG.CDUNIDADEGESTORA = {1} ", parNumero, parcdUnidadeGestora)

        parRequisicao = supEnumeraSQL(Of Requisicao_Despesa_ViewModel)(P, 0, glbDatabaseMvtoODBC).FirstOrDefault()


    End Sub

    ''' <summary>
    ''' The aliases equal the property names of Requisicao_Despesa_ViewModel, which is what lets the
    ''' rows fill it. The text ends without a WHERE, so callers must append one starting with a
    ''' space. All joins are inner, so a requisition lacking a complement, supplier, requisition
    ''' type or commitment type row is never returned.
    ''' </summary>
    Private Function SQLRequisicao() As String

        Dim P As AutoStringBuilder = "SELECT "
        P &= " UG.CDUNIDADEGESTORA AS CD_UNIDADE_GESTORA, "
        P &= " REQ.ID, "
        P &= " REQ.NUMERO, "
        P &= " REQ.DATA_REQUISICAO, "
        P &= " TPR.DESCRICAO As DESCRICAO_TIPO_REQUISICAO,  "
        P &= " TPE.DESCRICAO AS TIPO_EMPENHO, "
        P &= " QRF.CDFORNECEDOR AS CD_FORNECEDOR, "
        P &= " QRF.NMFORNECEDOR AS NM_FORNECEDOR, "
        P &= " REQ.STATUS, "
        P &= " REQCOMPLEM.DESCRICAO_OBJETO "
        P &= " FROM ADM_REQUISICAO REQ "
        P &= " JOIN ADM_REQUISICAO_COMPLEMENTO REQCOMPLEM ON REQCOMPLEM.FK_ADM_REQUISICAO = REQ.ID "
        P &= " JOIN UnidadeGestora UG ON UG.CDUNIDADEGESTORA = REQ.CD_UNIDADE_GESTORA "
        P &= " JOIN QUERYFORNECEDOR QRF ON QRF.CDFORNECEDOR = REQ.CD_BENEFICIARIO "
        P &= " JOIN ADM_TIPO_REQUISICAO TPR ON TPR.ID = REQ.FK_TIPO_REQUISICAO "
        P &= " JOIN ADM_TIPO_EMPENHO TPE ON TPE.ID = REQ.FK_TIPO_EMPENHO "

        Return P.ToString()

    End Function

    ''' <summary>
    ''' The order's own management unit is filtered here, not the requisition's. Items are then
    ''' loaded with one extra query per order. Returns True on every path.
    ''' </summary>
    Public Function ObterPedidosporRequisicao(ByVal parcdUnidadeGestora As Int16, ByVal parNumeroRequisicao As Integer, ByRef parListaPedidos As List(Of Pedido_Empenho_ViewModel)) As Boolean

        Dim P As AutoStringBuilder = SQLDadosPedido()
        P &= String.Format(" WHERE REQ.NUMERO = {0} AND PED.CD_UNIDADE_GESTORA = {1} AND PED.STATUS = {2} AND PED.NUMERO_EMPENHO IS NULL", parNumeroRequisicao, parcdUnidadeGestora, Me.glfStatusAprovada)

        parListaPedidos = supEnumeraSQL(Of Pedido_Empenho_ViewModel)(P, 0, glbDatabaseMvtoODBC).ToList()

        For Each elemPedido In parListaPedidos

            P = SQLItensPedido()
            P &= String.Format(" WHERE PED.ID = {0} ", elemPedido.ID)

            elemPedido.ITENS = supEnumeraSQL(Of Pedido_Empenho_Item_ViewModel)(P, 0, glbDatabaseMvtoODBC).ToList()

            For Each elemItemPedido In elemPedido.ITENS

                ' For example, VALOR_UNITARIO 12.50 and QUANTIDADE 4 give VALOR_TOTAL 50.00, which
                ' is added to the order's VALOR_PEDIDO. That starts from zero because each order
                ' object was just created by the query.
                elemItemPedido.VALOR_TOTAL = elemItemPedido.VALOR_UNITARIO * elemItemPedido.QUANTIDADE
                elemPedido.VALOR_PEDIDO += elemItemPedido.VALOR_TOTAL

            Next

        Next

        Return True

    End Function

    ''' <summary>
    ''' Finds one order by management unit and order number. The guard skips the item query when
    ''' nothing matched or the row has ID 0, leaving ITENS as Nothing.
    ''' </summary>
    Public Sub ObterDadosPedido(ByVal parcdUnidadeGestora As Int16, ByVal parNumero As Integer, ByRef parPedido As Pedido_Empenho_ViewModel)

        Dim P As AutoStringBuilder = SQLDadosPedido()
        P &= String.Format(" WHERE PED.CD_UNIDADE_GESTORA = {0} AND PED.NUMERO = {1} ", parcdUnidadeGestora, parNumero)

        parPedido = supEnumeraSQL(Of Pedido_Empenho_ViewModel)(P, 0, glbDatabaseMvtoODBC).FirstOrDefault()

        If parPedido IsNot Nothing AndAlso parPedido.ID <> 0 Then

            P = SQLItensPedido()
            P &= String.Format(" WHERE PED.ID = {0} ", parPedido.ID)

            parPedido.ITENS = supEnumeraSQL(Of Pedido_Empenho_Item_ViewModel)(P, 0, glbDatabaseMvtoODBC).ToList()


            For Each elemItemPedido In parPedido.ITENS

                elemItemPedido.VALOR_TOTAL = elemItemPedido.VALOR_UNITARIO * elemItemPedido.QUANTIDADE
                parPedido.VALOR_PEDIDO += elemItemPedido.VALOR_TOTAL

            Next

        End If


    End Sub

    ''' <summary>
    ''' Same flow as ObterDadosPedido but keyed by the order ID. The item query reuses the ID read
    ''' back from the loaded row.
    ''' </summary>
    Public Sub ObterPedidoporID(ByVal parID As Integer, ByRef parPedido As Pedido_Empenho_ViewModel)

        Dim P As AutoStringBuilder = SQLDadosPedido()
        P &= String.Format(" WHERE PED.ID = {0} ", parID)

        parPedido = supEnumeraSQL(Of Pedido_Empenho_ViewModel)(P, 0, glbDatabaseMvtoODBC).FirstOrDefault()

        If parPedido IsNot Nothing AndAlso parPedido.ID <> 0 Then

            P = SQLItensPedido()
            P &= String.Format(" WHERE PED.ID = {0} ", parPedido.ID)

            parPedido.ITENS = supEnumeraSQL(Of Pedido_Empenho_Item_ViewModel)(P, 0, glbDatabaseMvtoODBC).ToList()


            For Each elemItemPedido In parPedido.ITENS

                elemItemPedido.VALOR_TOTAL = elemItemPedido.VALOR_UNITARIO * elemItemPedido.QUANTIDADE
                parPedido.VALOR_PEDIDO += elemItemPedido.VALOR_TOTAL

            Next

        End If


    End Sub


    ''' <summary>
    ''' Callers append a WHERE on PED or REQ columns. Only reservations with a null DATA_ESTORNO
    ''' join. An order without such a reservation is dropped, and one with several is returned once
    ''' per reservation.
    ''' </summary>
    Private Function SQLDadosPedido() As String

        Dim P As AutoStringBuilder = ""
        P &= " SELECT PED.NUMERO, "
        P &= " 	   PED.CD_UNIDADE_GESTORA,"
        P &= " 	   PED.ID, "
        P &= " 	   PED.NUMERO_EMPENHO, "
        P &= "        PED.FK_TIPO_EMPENHO AS ID_TIPO_EMPENHO,"
        P &= "        PED.DATA_EMISSAO, "
        P &= "        PED.PREVISAO_PAGAMENTO, "
        P &= "        REQ.NUMERO AS NUMERO_REQUISICAO, "
        P &= "        TPE.DESCRICAO, "
        P &= "        RESERVA.NUMERO_RESERVA,"
        P &= "        RESERVA.DATA_RESERVA,"
        P &= "        DESPESA.cdDespesa AS CD_DESPESA_SECUNDARIA,"
        P &= "        DESPESA.cdDespesaPrincipal AS CD_DESPESA_PRINCIPAL, "
        P &= "        DESPESA.cdNaturezaDespesa, "
        P &= "        REQUISICAO_DESPESA.CD_FONTE_RECURSO, "
        P &= "        REQUISICAO_DESPESA.CD_APLICACAO "
        P &= " FROM ADM_PEDIDO_EMPENHO PED "
        P &= "      JOIN ADM_REQUISICAO_ORCAMENTARIO REQUISICAO_DESPESA ON REQUISICAO_DESPESA.ID = PED.FK_REQUISICAO_DESPESA "
        P &= "      JOIN ADM_REQUISICAO_ORGAO REQUISICAO_ORGAO ON REQUISICAO_ORGAO.ID = REQUISICAO_DESPESA.FK_ADM_REQUISICAO_ORGAO "
        P &= "      JOIN ADM_REQUISICAO REQ ON REQ.ID = REQUISICAO_ORGAO.FK_ADM_REQUISICAO "
        P &= "      JOIN ADM_RESERVA_SALDO RESERVA ON RESERVA.FK_ADM_REQUISICAO_ORCAMENTARIA = REQUISICAO_DESPESA.ID AND RESERVA.DATA_ESTORNO IS NULL "
        ' The CASE joins on the secondary expense code when it is positive, otherwise on the main
        ' code. For example, CD_DESPESA_SECUNDARIA 0 and CD_DESPESA 31 join to cdDespesa 31,
        ' further restricted to the order's management unit.
        P &= "      JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA DESPESA ON Despesa.cdDespesa = CASE "
        P &= "                                                                                 WHEN REQUISICAO_DESPESA.CD_DESPESA_SECUNDARIA > 0 "
        P &= "                                                                                 THEN REQUISICAO_DESPESA.CD_DESPESA_SECUNDARIA "
        P &= "                                                                                 ELSE REQUISICAO_DESPESA.CD_DESPESA "
        P &= "                                                                             END "
        P &= "       AND Despesa.cdUnidadeGestora = PED.CD_UNIDADE_GESTORA    "
        P &= "      JOIN ADM_TIPO_EMPENHO TPE ON TPE.ID = PED.FK_TIPO_EMPENHO "

        Return P.ToString()

    End Function

    ''' <summary>
    ''' Returns one row per order item. Description and unit come from the linked requisition item,
    ''' while unit value and quantity come from the order item. Callers append a WHERE on PED.ID.
    ''' </summary>
    Private Function SQLItensPedido() As String

        Dim P As AutoStringBuilder = ""
        P &= "  SELECT PED.NUMERO,  "
        P &= "         PED.ID,  "
        P &= " 		ITENSREQ.NRITEM AS NR_ITEM, "
        P &= " 		ITENSREQ.DESCRICAO_ITEM, "
        P &= " 		ITENSREQ.UNIDADE_MEDIDA AS UNIDADE, "
        P &= " 		ITENSPED.VALOR_UNITARIO, "
        P &= " 		ITENSPED.QUANTIDADE      "
        P &= " FROM ADM_PEDIDO_EMPENHO PED "
        P &= "      JOIN ADM_PEDIDO_EMPENHO_ITEM ITENSPED ON ITENSPED.FK_ADM_PEDIDO_EMPENHO = PED.ID "
        P &= " 	 JOIn ADM_REQUISICAO_ITEM ITENSREQ ON ITENSREQ.ID = ITENSPED.FK_ADM_REQUISICAO_ITEM "

        Return P.ToString()

    End Function

    ''' <summary>
    ''' An empty or Nothing number writes NULL, which makes the order match the pending filters
    ''' above again. Any other value is quoted with single quotes doubled, so O'1 is stored as the
    ''' text O'1. Returns False only when supExecutaSQL reports failure.
    ''' </summary>
    Public Function Atualizar_Empenho_do_Pedido(ByVal parID As Integer, ByVal parNrEmpenho As String) As Boolean

        Dim P As AutoStringBuilder = " UPDATE ADM_PEDIDO_EMPENHO "

        If String.IsNullOrEmpty(parNrEmpenho) Then

            P &= " SET NUMERO_EMPENHO = NULL "

        Else

            P &= String.Format(" SET NUMERO_EMPENHO = '{0}' ", parNrEmpenho.Replace("'", "''"))

        End If

        P &= String.Format(" WHERE ID = {0} ", parID)


        If Not supExecutaSQL(P, 0, glbDatabaseMvtoODBC) Then

            Return False

        End If


        Return True

    End Function

    ''' <summary>
    ''' Returns the requisition number linked to a reservation number within a management unit, or 0
    ''' when the query fails or finds nothing. Unlike SQLDadosPedido, this join does not exclude
    ''' reservations that have a DATA_ESTORNO.
    ''' </summary>
    Public Function obterNumeroRequisicaodaReserva(ByVal parCdUnidadeGestora As Int16, ByVal parnrNotaReservaSaldo As Integer) As Integer

        Dim P As String
        Dim rsTemp As DAORecordset
        Dim objTemp As New clsContainer


        P = ""
        P &= "SELECT REQ.NUMERO AS NUMERO_REQUISICAO,"
        P &= " RESERVA.NUMERO_RESERVA"
        P &= " FROM ADM_REQUISICAO REQ"
        P &= "     JOIN ADM_REQUISICAO_ORGAO REQUISICAO_ORGAO ON REQUISICAO_ORGAO.FK_ADM_REQUISICAO = REQ.ID "
        P &= "     JOIN ADM_REQUISICAO_ORCAMENTARIO REQUISICAO_DESPESA ON REQUISICAO_DESPESA.FK_ADM_REQUISICAO_ORGAO = REQUISICAO_ORGAO.ID "
        P &= "     JOIN ADM_RESERVA_SALDO RESERVA ON RESERVA.FK_ADM_REQUISICAO_ORCAMENTARIA = REQUISICAO_DESPESA.ID "
        P &= " WHERE REQ.CD_UNIDADE_GESTORA = " & parCdUnidadeGestora
        P &= "   And RESERVA.NUMERO_RESERVA = " & parnrNotaReservaSaldo


        If Not supConsultaSQL(P, 0, glbDatabaseMvtoODBC, rsTemp) Then

            Return 0

        End If

        objTemp.LoadFieldsFromRecordset(rsTemp)
        objTemp.LoadFromRecordset(rsTemp, False)

        ' The recordset is closed once its rows are copied into objTemp, so the value read below
        ' comes from the container.
        rsTemp.Close()

        If objTemp.Count > 0 Then

            Return objTemp.FieldByName("NUMERO_REQUISICAO").AsInteger

        End If

        Return 0

    End Function


End Class


''' <summary>
''' Holds one row of SQLRequisicao, filled by matching its column aliases. CD_UNIDADE_GESTORA is an
''' Integer here although the DAO methods take the unit as Int16.
''' </summary>
Public Class Requisicao_Despesa_ViewModel

    Public Property ID As Integer
    Public Property CD_UNIDADE_GESTORA As Integer
    Public Property NUMERO As Integer
    Public Property DATA_REQUISICAO As Date
    Public Property DESCRICAO_TIPO_REQUISICAO As String
    Public Property CD_FORNECEDOR As Integer
    Public Property NM_FORNECEDOR As String
    Public Property STATUS As Int16
    Public Property TIPO_EMPENHO As String
    Public Property DESCRICAO_OBJETO As String

End Class

''' <summary>
''' Filled from SQLDadosPedido by alias. VALOR_PEDIDO and ITENS are not selected; the DAO sets them
''' afterwards, and ITENS stays Nothing until items are loaded.
''' </summary>
Public Class Pedido_Empenho_ViewModel
    Public Property ID As Integer
    Public Property NUMERO As Integer
    Public Property NUMERO_REQUISICAO As Integer
    Public Property NUMERO_EMPENHO As String
    Public Property CD_UNIDADE_GESTORA As Integer
    Public Property NUMERO_RESERVA As Integer
    Public Property CD_DESPESA_PRINCIPAL As Integer
    Public Property CD_DESPESA_SECUNDARIA As Integer
    Public Property ID_TIPO_EMPENHO As Integer
    Public Property DATA_EMISSAO As Date
    Public Property PREVISAO_PAGAMENTO As Date
    Public Property VALOR_PEDIDO As Decimal
    Public Property ITENS As List(Of Pedido_Empenho_Item_ViewModel)

End Class
