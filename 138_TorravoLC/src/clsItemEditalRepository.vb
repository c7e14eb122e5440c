' Lists the items of a bidding process that can still be linked to a works record, each with the
' total of its winning proposal and any contract it already appears in. ListaItensEdital builds
' the main query and appends the exclusion filter from MontaFiltroItensEdital. For every row it
' reads, it runs GetDadosContratoItem as a separate query keyed by process, lot and item number.
' Results come back ordered by lot, then by item number.
Imports [AS].Comum
Imports VBLibrary

Public Class clsItemEditalRepository
    ''' <summary>
    ''' parIdObra defaults to 0, since Nothing is 0 for an Integer. MontaFiltroItensEdital treats 0
    ''' as a new record and hides every item already linked to any works record.
    ''' </summary>
    Public Shared Function ListaItensEdital(parIdProcessoLicitatorio As Integer, parCdTipoProcesso As Short, Optional parIdObra As Integer = Nothing) As List(Of clsItemEdital)
        Dim oListaItensEdital As New List(Of clsItemEdital)
        Dim vSQL As String
        vSQL = "SELECT IE.ID As ID_ITEM_EDITAL, "
        vSQL = vSQL & "       IE.LOTE, "
        vSQL = vSQL & "       IE.NMLOTE, "
        vSQL = vSQL & "       IE.NRITEM As NUMERO_ITEM, "
        vSQL = vSQL & "       P.DAMATERIAL AS DESCRICAO_ITEM, "
        ' The left join keeps items that have no winning proposal. Their product is NULL, and
        ' COALESCE turns it into 0. Example: 10 units adjudicated at 2.50 give 25.00.
        vSQL = vSQL & "       COALESCE(PR.QTITEMADJUDICADO * PR.VLCOTACAOPROPOSTA, 0) AS VALOR_TOTAL_ITEM "
        vSQL = vSQL & "  FROM ITEMOBJETO IE "
        vSQL = vSQL & " INNER JOIN PRODUTO P ON P.CDMATERIAL = IE.CDMATERIAL "
        vSQL = vSQL & "  LEFT OUTER JOIN PROPOSTA PR ON PR.FK_PROCESSO_LICITATORIO = IE.ID_PROCESSOLICITATORIO "
        vSQL = vSQL & "   AND PR.LOTE = IE.LOTE AND PR.NRITEMPROPOSTA = IE.NRITEM AND PR.INVENCEDOR = 'S' "
        vSQL = vSQL & " WHERE IE.ID_PROCESSOLICITATORIO = " & parIdProcessoLicitatorio
        vSQL = vSQL & "   AND IE.cdTipoProcesso = " & parCdTipoProcesso
        vSQL = vSQL & MontaFiltroItensEdital(parIdObra)
        vSQL = vSQL & " ORDER BY IE.LOTE, IE.NRITEM"

        Using oQuery As New clsQuery(vSQL)
            oQuery.Open()
            ' An empty result skips the iteration, so the method returns an empty list rather than
            ' Nothing.
            If Not oQuery.Empty Then
                oQuery.Iterate(Sub()
                                   Dim oItemEdital = New clsItemEdital(oQuery.Field("ID_ITEM_EDITAL").AsInteger,
                                                                       oQuery.Field("LOTE").AsShort,
                                                                       oQuery.Field("NMLOTE").AsString,
                                                                       oQuery.Field("NUMERO_ITEM").AsShort,
                                                                       oQuery.Field("DESCRICAO_ITEM").AsString,
                                                                       True,
                                                                       oQuery.Field("VALOR_TOTAL_ITEM").AsDecimal)
                                   ' Lote is widened from Short to the Integer parameter. Contrato
                                   ' stays Nothing when the item is in no contract.
                                   oItemEdital.Contrato = GetDadosContratoItem(parIdProcessoLicitatorio, oItemEdital.Lote, oItemEdital.NumeroItem)
                                   oListaItensEdital.Add(oItemEdital)
                               End Sub)
            End If
        End Using
        Return oListaItensEdital
    End Function

    ''' <summary>
    ''' Adiciona filtro de itens que já estão contratualizados
    ''' </summary>
    ''' <param name="parIdObra">Param de id da obra, caso seja uma nova prorrogação id = 0</param>
    Private Shared Function MontaFiltroItensEdital(parIdObra As Integer) As String
        ' Items found in ITEM_VINCULADO_OBRA are excluded. With 0, an item linked to any works
        ' record is dropped. With 7, say, only links to other works records count, so items
        ' already linked to record 7 stay in the list.
        If parIdObra = 0 Then
            Return "   AND NOT EXISTS (SELECT 1 FROM ITEM_VINCULADO_OBRA IO WHERE IO.ID_ITEM_EDITAL = IE.ID) "
        Else
            Return "   AND NOT EXISTS (SELECT 1 FROM ITEM_VINCULADO_OBRA IO WHERE IO.ID_ITEM_EDITAL = IE.ID AND IO.ID_OBRA <> " & parIdObra & ") "
        End If
    End Function

    ''' <summary>
    ''' Only instruments of the contract type are searched. The first returned row supplies the unit
    ''' code, year and number. Nothing is returned when no contract item matches the lot and item.
    ''' </summary>
    Private Shared Function GetDadosContratoItem(idProcesso As Integer, lote As Integer, item As Integer) As clsDadosContratoItem
        Using oQuery As New clsQuery()
            oQuery.QueryFlags = eQueryFlags.Client
            oQuery.Append("select C.cdUnidadeGestora, C.dtAnoInstrumentoContratual, C.nrInstrumentoContratual")
            oQuery.Append("from InstrumentoContratual IC")
            oQuery.Append("inner join Contrato C on C.ID_InstrumentoContratual = IC.ID")
            oQuery.Append("inner join Contrato_Item Item on Item.ID_Contrato = C.PKID")
            oQuery.Append("where IC.ID_ProcessoLicitatorio = " & idProcesso)
            oQuery.Append(" and IC.tpInstrumentoContratual = " & enuTipoInstrumentoContratual.Contrato)
            oQuery.Append(" and Item.Nr_Lote = " & lote)
            oQuery.Append(" and Item.Nr_Item = " & item)
            oQuery.Open()
            If oQuery.HasRecords Then
                Return New clsDadosContratoItem() With {
                .cdUG = oQuery.Field("cdUnidadeGestora").AsInteger,
                .Ano = oQuery.Field("dtAnoInstrumentoContratual").AsInteger,
                .Numero = oQuery.Field("nrInstrumentoContratual").AsInteger
            }
            Else
                Return Nothing
            End If
        End Using
    End Function
End Class
