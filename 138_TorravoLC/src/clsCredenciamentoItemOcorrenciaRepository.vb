' Reads the credentialing occurrences recorded for bid items and answers whether an item or a
' supplier's items were credentialed. Every lookup lets the newest occurrence by Data decide,
' using TOP 1 with ORDER BY Data DESC. The dated variants add Data <= reference, which gives the
' status in force at that moment. Query methods build SQL text through clsQuery or clsSQL, and row
' readers map results into the nested data classes. The two RetornaSql overloads return only an
' OUTER APPLY fragment, which callers splice into their own query. No state is shared: each method
' opens and disposes its own query.
Imports System.Text
Imports [AS].Comum

Public Class clsCredenciamentoItemOcorrenciaRepository

    ''' <summary>
    ''' Retorna Ultima Ocorrencia de Credenciameno de um item
    ''' </summary>
    ''' <param name="idCredenciamentoItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetLastOcorrencia(idCredenciamentoItem As Integer) As clsDadosOcorrencia
        Using qryOcorrencia = clsQuery.NewRaw("")
            qryOcorrencia.Append("select TOP 1 Oc.ID, Oc.Data, Oc.Marca,")
            qryOcorrencia.Append(" Tipo.Codigo as CodigoTipo, Tipo.Descricao as DescricaoTipo")
            qryOcorrencia.Append("from Credenciamento_Item_Ocorrencia Oc")
            qryOcorrencia.Append("left join Tipo_Ocorrencia_Credenciamento Tipo on Tipo.ID = Oc.ID_Tipo_Ocorrencia_Credenciamento")
            qryOcorrencia.Append(String.Format("where Oc.ID_Credenciamento_Item={0}", idCredenciamentoItem))
            qryOcorrencia.Append("order by Oc.Data DESC")
            qryOcorrencia.Open()
            If qryOcorrencia.Empty Then Return Nothing
            ' Tipo is filled from the type's Codigo column, not its ID, and cast to
            ' enuTipoOcorrenciaCredenciamento, so the enum values must equal the codes stored in
            ' Tipo_Ocorrencia_Credenciamento.
            Return New clsDadosOcorrencia() With {.ID = qryOcorrencia.Field("ID").AsInteger,
                                               .Data = qryOcorrencia.Field("Data").AsDate,
                                               .Tipo = qryOcorrencia.Field("CodigoTipo").AsInteger,
                                               .DescricaoTipo = qryOcorrencia.Field("DescricaoTipo").AsString,
                                               .Marca = qryOcorrencia.Field("Marca").AsString}
        End Using

    End Function

    ''' <summary>
    ''' Holds one item occurrence as read by GetLastOcorrencia; Marca carries the occurrence's Marca
    ''' column unchanged.
    ''' </summary>
    Public Class clsDadosOcorrencia
        Public Property ID As Integer
        Public Property Data As DateTime
        Public Property Tipo As enuTipoOcorrenciaCredenciamento
        Public Property DescricaoTipo As String

        Public Property Marca As String
    End Class

    ''' <summary>
    ''' Builds one entry per credenciamento item of the proponent that has at least one occurrence.
    ''' Each entry carries the item's lot, number and material together with the date and type code
    ''' of its newest occurrence. Items with no ItemObjeto row or no occurrence are left out. The
    ''' list is ordered by lot, then item number, and comes back empty rather than Nothing when
    ''' nothing matches.
    ''' </summary>
    Public Shared Function GetSituacaoItensByProponente(idProponente As Integer) As List(Of clsDadosItem)
        Dim itens As New List(Of clsDadosItem)
        Using qryItens = clsQuery.NewRaw("")
            qryItens.Append("select CI.ID_ItemObjeto, Ocorrencia.Data, Tipo.Codigo as Codigo_Tipo,")
            qryItens.Append(" IO.Lote, IO.nrItem, IO.cdMaterial, P.dsMaterial")
            qryItens.Append("from Credenciamento_Item CI")
            qryItens.Append("inner join ItemObjeto IO on IO.ID = CI.ID_ItemObjeto")
            ' CROSS APPLY runs the TOP 1 subquery once per item to pick its newest occurrence;
            ' unlike OUTER APPLY it drops items for which the subquery returns no row.
            qryItens.Append("cross apply (select TOP 1 Data, ID_Tipo_Ocorrencia_Credenciamento ID_Tipo")
            qryItens.Append("    from Credenciamento_Item_Ocorrencia Oc")
            qryItens.Append("    where Oc.ID_Credenciamento_Item = CI.ID")
            qryItens.Append("    order by Data DESC) as Ocorrencia")
            qryItens.Append("left join Tipo_Ocorrencia_Credenciamento Tipo on Tipo.ID = Ocorrencia.ID_Tipo")
            ' Left join keeps items whose cdMaterial has no Produto row; only dsMaterial is
            ' affected then.
            qryItens.Append("left join Produto P on P.cdMaterial = IO.cdMaterial")
            qryItens.Append("where CI.ID_Proponente = " & idProponente)
            qryItens.Append("order by IO.Lote, IO.nrItem")
            qryItens.Open()
            ' Iterate runs the lambda once per row, and qryItens.Field reads the current row; the
            ' captured itens list collects the results.
            qryItens.Iterate(Sub()
                                 Dim item = New clsDadosItem() With {.ID_ItemObjeto = qryItens.Field("ID_ItemObjeto").AsInteger,
                                                                     .DataOcorrencia = qryItens.Field("Data").AsDate,
                                                                     .TipoOcorrencia = qryItens.Field("Codigo_Tipo").AsInteger,
                                                                     .nrLote = qryItens.Field("Lote").AsInteger,
                                                                     .nrItem = qryItens.Field("nrItem").AsInteger,
                                                                     .cdMaterial = qryItens.Field("cdMaterial").AsInteger,
                                                                     .dsMaterial = qryItens.Field("dsMaterial").AsString}
                                 itens.Add(item)
                             End Sub)

        End Using
        Return itens
    End Function

    Public Class clsDadosItem
        Public Property ID_ItemObjeto As Integer
        Public Property DataOcorrencia As Date
        Public Property TipoOcorrencia As enuTipoOcorrenciaCredenciamento
        '''<summary>
        ''' Numero do lote
        ''' </summary>
        ''' <remarks></remarks>
        Public Property nrLote As Integer
        '''<summary>
        ''' Numero do Item
        ''' </summary>
        ''' <remarks></remarks>
        Public Property nrItem As Integer
        '''<summary>
        ''' Codigo do Material
        ''' </summary>
        ''' <remarks></remarks>
        Public Property cdMaterial As Integer
        Public Property dsMaterial As String
    End Class

    ''' <summary>
    ''' Gera o SQL que traz o ultimo status de credenciamento dos itens de uma licitação.
    ''' </summary>
    ''' <param name="campoData">Campo do sql de comparação para pegar o status de credenciamento do item</param>
    ''' <param name="campoFornecedor">Campo do SQL que representa o código do fornecedor</param>
    ''' <returns></returns>
    Public Shared Function RetornaSqlUltimoStatusCredenciamentoItemPorData(campoData As String,
                                                                          campoFornecedor As String,
                                                                          aliasTabelaMaster As String) As String
        ' The fragment is aliased CI, so the caller reads CI.CODIGO_TIPO_OCORRENCIA and CI.MARCA
        ' and must not use CI for another table. aliasTabelaMaster must name a table in the
        ' caller's query that has ID_PROCESSOLICITATORIO, NUMERO_LOTE and NUMERO_ITEM. OUTER APPLY
        ' keeps each master row, with NULL columns when no occurrence qualifies.
        Dim _sql = New StringBuilder()
        _sql.AppendLine(" OUTER APPLY (SELECT TOP 1 CI.CODIGO_TIPO_OCORRENCIA, CI.MARCA ")
        _sql.AppendLine(" 			   FROM VW_CREDENCIAMENTO_ITEM CI")
        _sql.AppendLine(" 			  INNER JOIN PROPONENTE P ON P.ID = CI.ID_PROPONENTE")
        _sql.AppendLine(" 			  INNER JOIN ITEMOBJETO IO ON IO.ID = CI.ID_ITEMOBJETO")
        _sql.AppendLine($" 			  WHERE CI.ID_PROCESSOLICITATORIO = {aliasTabelaMaster}.ID_PROCESSOLICITATORIO")
        _sql.AppendLine($" 				AND IO.Lote = {aliasTabelaMaster}.NUMERO_LOTE")
        _sql.AppendLine($" 				AND IO.nrItem = {aliasTabelaMaster}.NUMERO_ITEM")

        ' campoFornecedor and campoData are inserted verbatim as SQL expressions. Passing column
        ' names makes the supplier and date vary per master row; passing literals fixes them for
        ' all rows.
        _sql.AppendLine($" 				AND P.cdFornecedor = {campoFornecedor}")
        _sql.AppendLine($" 				AND CI.DATA <= {campoData}")
        _sql.AppendLine(" 			 ORDER BY CI.DATA DESC) AS CI")
        Return _sql.ToString()
    End Function


    ''' <summary>
    ''' Produces the same fragment as the overload above, but the supplier code and reference date
    ''' are constants for every master row. The date is rendered through clsSQL.DataToSQL.
    ''' </summary>
    Public Shared Function RetornaSqlUltimoStatusCredenciamentoItemPorData(dataReferencia As Date,
                                                                          codigoFornecedor As Integer,
                                                                          aliasTabelaMaster As String) As String
        Dim _sql = New StringBuilder()
        _sql.AppendLine(" OUTER APPLY (SELECT TOP 1 CI.CODIGO_TIPO_OCORRENCIA, CI.MARCA ")
        _sql.AppendLine(" 			   FROM VW_CREDENCIAMENTO_ITEM CI")
        _sql.AppendLine(" 			  INNER JOIN PROPONENTE P ON P.ID = CI.ID_PROPONENTE")
        _sql.AppendLine(" 			  INNER JOIN ITEMOBJETO IO ON IO.ID = CI.ID_ITEMOBJETO")
        _sql.AppendLine($" 			  WHERE CI.ID_PROCESSOLICITATORIO = {aliasTabelaMaster}.ID_PROCESSOLICITATORIO")
        _sql.AppendLine($" 				AND IO.Lote = {aliasTabelaMaster}.NUMERO_LOTE")
        _sql.AppendLine($" 				AND IO.nrItem = {aliasTabelaMaster}.NUMERO_ITEM")

        _sql.AppendLine($" 				AND P.cdFornecedor = {codigoFornecedor}")
        ' The comparison is inclusive, so an occurrence dated exactly at dataReferencia still
        ' counts as in force.
        _sql.AppendLine($" 				AND CI.DATA <= {clsSQL.DataToSQL(dataReferencia)}")
        _sql.AppendLine(" 			 ORDER BY CI.DATA DESC) AS CI")
        Return _sql.ToString()
    End Function


    ''' <summary>
    ''' Returns True only when the newest occurrence on or before data for this supplier's entry on
    ''' lot/item in the process is of type CREDENCIAMENTO. No occurrence by then, or a newer
    ''' occurrence of any other type, gives False. AndAlso skips reading the field when there are no
    ''' rows.
    ''' </summary>
    Public Shared Function ItemEstaCredenciadoNaData(lote As Integer, item As Integer, cdFornecedor As Integer,
                                                     idProcesso As Integer, data As DateTime) As Boolean
        Using qryUltimo = clsQuery.NewRaw("")
            qryUltimo.Append("SELECT TOP 1 CI.CODIGO_TIPO_OCORRENCIA ")
            qryUltimo.Append("  FROM VW_CREDENCIAMENTO_ITEM CI")
            qryUltimo.Append(" INNER JOIN PROPONENTE P ON P.ID = CI.ID_PROPONENTE")
            qryUltimo.Append(" INNER JOIN ITEMOBJETO IO ON IO.ID = CI.ID_ITEMOBJETO")
            qryUltimo.Append($"WHERE CI.ID_PROCESSOLICITATORIO = {idProcesso}")
            qryUltimo.Append($"  AND IO.Lote = {lote}")
            qryUltimo.Append($"  AND IO.nrItem = {item}")
            qryUltimo.Append($"  AND P.cdFornecedor = {cdFornecedor}")
            qryUltimo.Append($"  AND CI.DATA <= {clsSQL.DataToSQL(data)}")
            qryUltimo.Append(" ORDER BY CI.DATA DESC")
            qryUltimo.Open()
            ' CODIGO_TIPO_OCORRENCIA is passed through GetCodigoByID, which turns it into a code
            ' before comparing it with the enum.
            Return qryUltimo.HasRecords AndAlso
                   clsTipoOcorrenciaCredenciamentoService.GetCodigoByID(qryUltimo.Field("CODIGO_TIPO_OCORRENCIA").AsInteger) = enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO
        End Using
    End Function

    ''' <summary>
    ''' Returns True if at least one of the supplier's items in the process has CREDENCIAMENTO as
    ''' its newest occurrence on or before data. Items with no occurrence by then drop out through
    ''' the CROSS APPLY. The enum code is turned into a type ID through GetIDbyCodigo because the
    ''' occurrence table stores the type ID.
    ''' </summary>
    Public Shared Function PossuiItensCredenciados(
       cdFornecedor As Integer, idProcesso As Integer, data As Date
    ) As Boolean
        Return clsSQL.ConsultaTemRegistros($"
                select TOP 1 1
                from VW_Credenciamento_Item_Prop P
                cross apply (select TOP 1 ID_Tipo_Ocorrencia_Credenciamento as ID_Tipo
                    from Credenciamento_Item_Ocorrencia 
                    where ID_Credenciamento_Item = P.ID_Credenciamento_Item
                      and Data <= {clsSQL.DataToSQL(data)}
                    order by Data DESC) as Oc
                where P.ID_ProcessoLicitatorio = {idProcesso}
                  and P.cdFornecedor = {cdFornecedor}  
                  and Oc.ID_Tipo = {clsTipoOcorrenciaCredenciamentoService.GetIDbyCodigo(enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO)}
                ")
    End Function


    ' USAR AS NOVAS FUNÇÕES ACIMA PEGAR SITUAÇÃO NA DATA DE REFERÊNCIA
    Public Shared Function PossuiItensCredenciadosAtual(ByVal cdFornecedor As Integer, ByVal idProcesso As Integer) As Boolean
        ' Reads the current-status view, so no date applies. The view's CODIGO_TIPO_OCORRENCIA is
        ' compared with the ID that GetIDbyCodigo returns for CREDENCIAMENTO.
        Return clsSQL.ConsultaTemRegistros($"
                select TOP 1 1
                  from VW_CREDENCIAMENTO_ITEM_ATUAL VW_CIA
                 INNER JOIN PROPONENTE P ON P.ID = VW_CIA.ID_PROPONENTE
                 where VW_CIA.ID_ProcessoLicitatorio = {idProcesso}
                   and P.cdFornecedor = {cdFornecedor}  
                   and VW_CIA.CODIGO_TIPO_OCORRENCIA = {clsTipoOcorrenciaCredenciamentoService.GetIDbyCodigo(enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO)}
                ")
    End Function

End Class
