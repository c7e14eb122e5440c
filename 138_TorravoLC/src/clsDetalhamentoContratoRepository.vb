' Reads, writes, deletes, imports and reports the itemised breakdown ("detalhamento") of a works
' contract or of one of its amendments (termo aditivo), working directly against the
' DETALHAMENTO_CONTRATO, ITEM_DETALHAMENTO_CONTRATO and related tables through SQL strings built
' here. A breakdown header row owns item rows, and each item can have an operation-type row and an
' import link row; the delete paths always remove those child rows before the item, and remove
' items before the header. Saves and full deletes run inside a clsDBTransactionHandler and roll
' back and rethrow on any exception. The import paths create or remove an import header plus one
' link per item and then write an audit entry through supLogAtualizacao. Quantity helpers combine
' the base contract quantity with signed quantities from earlier or later amendments, using
' CalculaQuantidadeOperacao to pick each row's sign.
Imports System.Text
Imports [AS].Comum
Imports SULibrary

Public Class clsDetalhamentoContratoRepository

#Region "Constantes"

  ''' <summary>
  ''' Template file name handed to the report object together with the embedded template resource in
  ''' ImprimeDetalhamento.
  ''' </summary>
  Private Const CNT_ARQUIVO_MRT = "LCDetalhamentoContratoTCEMG.MRT"

#End Region

#Region "Constantes(Queries)"


#End Region

#Region " ListaItensDetalhamento "

  ''' <summary>
  ''' Chama a função ListaItensDetalhamento passando 0 como id do detalhamento, significando
  ''' que se trata montar o detalhamento ainda não gravado para um contrato/termo aditivo que
  ''' ainda não possui detalhamentos gravados. 
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function ListaItensDetalhamento(ByVal parIdDetalhamento As Integer) As List(Of clsItemDetalhamentoContrato)

    ' Stays empty when the query returns no rows, so callers get an empty list rather than
    ' Nothing.
    Dim lista As New List(Of clsItemDetalhamentoContrato)

    ' The Using block disposes the query after iteration, so every row must be copied into an item
    ' inside the lambda.
    Using qry As New clsQuery(MontaSQLRecuperaListaItensDetalhamento(parIdDetalhamento))

      qry.Open()
      qry.Iterate(
        Sub()
          ' Every item is stamped with the breakdown id that was asked for, not one read from the
          ' row; CODIGO_TIPO_OPERACAO_TERMO comes from a LEFT JOIN, so items with no operation row
          ' carry whatever AsShort returns for a null column.
          Dim itemDet As New clsItemDetalhamentoContrato(parIdDetalhamento,
                                                         qry.Field("NR_SEQUENCIA_PLANILHA").AsLong,
                                                         qry.Field("ID_FONTE_REFERENCIA_TCE").AsInteger,
                                                         qry.Field("DESCRICAO_FONTE_REFERENCIA").AsString,
                                                         qry.Field("CODIGO_MATERIAL").AsString,
                                                         qry.Field("DESCRICAO_ABREVIADA").AsString,
                                                         qry.Field("QUANTIDADE").AsDecimal,
                                                         qry.Field("VALOR_UNITARIO").AsDecimal,
                                                         qry.Field("DATA_REFERENCIA").AsDate,
                                                         qry.Field("PERCENTUAL_BDI").AsDecimal,
                                                         qry.Field("ID").AsInteger,
                                                         qry.Field("CODIGO_ENVIO_TCE").AsString,
                                                         qry.Field("CODIGO_TIPO_OPERACAO_TERMO").AsShort)
          lista.Add(itemDet)
        End Sub)
    End Using

    ' Items come back ordered by NR_SEQUENCIA_PLANILHA because of the ORDER BY in the generated
    ' SQL.
    Return lista

  End Function

  ''' <summary>
  ''' Monta Sql que retorna itens do detalhamento a partir do Id do detalhamento
  ''' </summary>
  ''' <param name="parIdDetalhamento">Id do Detalhamento</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Shared Function MontaSQLRecuperaListaItensDetalhamento(ByVal parIdDetalhamento As Integer) As String

    ' The SQL is a UNION of two branches chosen by
    ' FONTE_REFERENCIA_VALOR_ESTIMADO_TCE.ORIGEM_CADASTRO_MATERIAIS, wrapped as ITENS so the
    ' operation-type joins apply once to both branches.
    Dim resultado As String
    ' Origin 2 takes description and submission code from MATERIAL_FONTE_REFERENCIA_TCE, matched
    ' on both source and material code. Origin 1 takes the description from PRODUTO and reuses the
    ' material code as CODIGO_ENVIO_TCE. The CASTs give both branches the same column types, UNION
    ' drops rows that are identical across branches, and the vbTab characters are the only
    ' whitespace before each LEFT JOIN.
    resultado = "SELECT ITENS.*, O.CODIGO AS CODIGO_TIPO_OPERACAO_TERMO " &
                  "FROM (" &
                "SELECT ID.NR_SEQUENCIA_PLANILHA, " &
                "       ID.ID_FONTE_REFERENCIA_TCE, " &
                "       FR.DS_FONTE_REFERENCIA AS DESCRICAO_FONTE_REFERENCIA, " &
                "       ID.CODIGO_MATERIAL, " &
                "       MF.DESCRICAO_ABREVIADA, " &
                "       ID.QUANTIDADE, " &
                "       ID.VALOR_UNITARIO, " &
                "       ID.DATA_REFERENCIA, " &
                "       ID.PERCENTUAL_BDI, " &
                "       ID.ID, " &
                "       MF.CODIGO_ENVIO_TCE " &
                "  FROM ITEM_DETALHAMENTO_CONTRATO ID " &
                " INNER JOIN FONTE_REFERENCIA_VALOR_ESTIMADO_TCE FR ON FR.PKID = ID.ID_FONTE_REFERENCIA_TCE " &
                " INNER JOIN MATERIAL_FONTE_REFERENCIA_TCE MF ON MF.ID_FONTE_REFERENCIA_TCE = ID.ID_FONTE_REFERENCIA_TCE " &
                "   AND MF.CODIGO_MATERIAL = ID.CODIGO_MATERIAL " &
                " WHERE ID.ID_DETALHAMENTO = " & parIdDetalhamento &
                "   AND FR.ORIGEM_CADASTRO_MATERIAIS = " & 2 &
                "UNION " &
                "SELECT ID.NR_SEQUENCIA_PLANILHA, " &
                       "       ID.ID_FONTE_REFERENCIA_TCE, " &
                       "       FR.DS_FONTE_REFERENCIA AS DESCRICAO_FONTE_REFERENCIA, " &
                       "       CAST(ID.CODIGO_MATERIAL AS VARCHAR(10)) AS CODIGO_MATERIAL, " &
                       "       P.DAMATERIAL AS DESCRICAO_ABREVIADA, " &
                       "       ID.QUANTIDADE, " &
                       "       ID.VALOR_UNITARIO, " &
                       "       ID.DATA_REFERENCIA, " &
                       "       ID.PERCENTUAL_BDI, " &
                       "       ID.ID, " &
                       "       CAST(ID.CODIGO_MATERIAL AS VARCHAR(10)) AS CODIGO_ENVIO_TCE " &
                       "  FROM ITEM_DETALHAMENTO_CONTRATO ID " &
                       " INNER JOIN FONTE_REFERENCIA_VALOR_ESTIMADO_TCE FR ON FR.PKID = ID.ID_FONTE_REFERENCIA_TCE " &
                       " INNER JOIN PRODUTO P" &
                       " ON cast(P.CDMATERIAL as varchar(15)) = ID.CODIGO_MATERIAL " &
                       " WHERE ID.ID_DETALHAMENTO = " & parIdDetalhamento &
                       "   AND FR.ORIGEM_CADASTRO_MATERIAIS = " & 1 &
                       ") AS ITENS" &
                vbTab & "LEFT JOIN ITEM_DET_TERMO_OPERACAO T ON T.ID_ITEM_DETALHAMENTO_CONTRATO = ITENS.ID" &
                vbTab & "LEFT JOIN TIPO_OPERACAO_ITEM_DET_TERMO O ON O.ID = T.ID_TIPO_OPERACAO_ITEM_DET_TERMO" &
                " ORDER BY NR_SEQUENCIA_PLANILHA "

    ' The id is concatenated directly into the text, so it must be a valid integer breakdown id; 0
    ' simply matches no items.
    Return resultado

  End Function

#End Region

#Region " Gravação e Exclusão do Detalhamento "

  ''' <summary>
  ''' Método responsável por excluir um item de detalhamento
  ''' </summary>
  ''' <param name="pItem">Item do detalhamento</param>
  Private Shared Sub ExcluiItemDetalhamento(pItem As clsItemDetalhamentoContrato)

    ' Comparing with Nothing tests against the default value, so only items whose operation type
    ' is non-default (non-zero) have an operation row to remove.
    If (pItem.TipoOperacaoTermoAditivo = Nothing) = False Then

      ' The operation DAO is built from the item's ID; an ID of 0 after construction is treated as
      ' "no row found" and reported through LancaMsgInterrupcao before Exclui is attempted.
      Dim daoTipoOperacao As New clsDAO_ITEM_DET_TERMO_OPERACAO(pItem.ID)

      If daoTipoOperacao.ID = 0 Then

        LancaMsgInterrupcao($"Não foi possível excluir o registro de tipo de operação do item seq {pItem.NrSequenciaPlanilha} no detalhamento do Termo Aditivo.")

      End If

      ' The operation row goes first because it points at the item through
      ' ID_ITEM_DETALHAMENTO_CONTRATO, and the item row is only deleted at the end.
      daoTipoOperacao.Exclui()

    End If

    ' Items typed in by hand have no import link; an ID of 0 here is normal and simply skips the
    ' delete, unlike the item row below.
    Dim daoImport As New clsDAO_IMPORT_ITEM_DETALHAMENTO_CONT(pItem.ID)

    If (daoImport.ID <> 0) Then

      daoImport.Exclui()

    End If

    ' The item row is deleted last, after the operation and import link rows that reference it.
    Dim daoItem As New clsDAO_ITEM_DETALHAMENTO_CONTRATO(pItem.ID)

    ' A zero ID means the item was never saved or is already gone, which is reported as a failure
    ' for that sequence number.
    If daoItem.ID = 0 Then
      LancaMsgInterrupcao($"Não foi possível excluir o registro do item seq. {pItem.NrSequenciaPlanilha} no detalhamento do Contrato/Termo Aditivo.")
    End If

    daoItem.Exclui()

  End Sub

  ''' <summary>
  ''' Exclui todo o detalhamento vinculado com o que foi passado
  ''' </summary>
  ''' <param name="pIdDetalhamento"></param>
  ''' <param name="pListaItensDetalhamento"></param>
  ''' <remarks></remarks>
  Public Shared Sub ExcluiDetalhamento(ByVal pIdDetalhamento As Integer,
                                       ByVal pListaItensDetalhamento As List(Of clsItemDetalhamentoContrato),
                                       ByVal pListaItensRemovidos As List(Of clsItemDetalhamentoContrato))

    ' All deletes below share this transaction so a failure part way leaves the breakdown
    ' untouched.
    Dim dbTransacao As New clsDBTransactionHandler
    Dim IdImport As List(Of Integer)

    dbTransacao.BeginTransaction()

    Try

      ' Import ids must be read before any item is deleted, because the query reaches them through
      ' the item and import link rows that the loops below remove; reading them later would return
      ' nothing.
      IdImport = RetornaIdImportacao(pIdDetalhamento)

      ' Both the current items and those the user removed in the editor are deleted, so every item
      ' row of the breakdown goes, not only the visible ones.
      For Each item As clsItemDetalhamentoContrato In pListaItensDetalhamento

        ExcluiItemDetalhamento(item)

      Next

      For Each item As clsItemDetalhamentoContrato In pListaItensRemovidos

        ExcluiItemDetalhamento(item)

      Next

      ' The id list holds one entry per linked item, so an import covering several items of this
      ' breakdown appears several times and is passed to Exclui once per entry.
      For Each Id As Integer In IdImport

        Dim daoIdImport = New clsDAO_IMPORT_DETALHAMENTO_CONTRATO(Id)

        daoIdImport.Exclui()

      Next

      ' The header is deleted after every child row; a zero ID after loading is reported as a
      ' failure before Exclui.
      Dim daoDetalhamento As New clsDAO_DETALHAMENTO_CONTRATO(pIdDetalhamento)

      If daoDetalhamento.ID = 0 Then
        LancaMsgInterrupcao("Não foi possível excluir o registro do detalhamento do Contrato/Termo Aditivo.")
      End If

      daoDetalhamento.Exclui()

      dbTransacao.CommitTransaction()

    Catch
      dbTransacao.Rollback()
      Throw

    End Try

  End Sub

  ''' <summary>
  ''' Collects the ids of the import headers linked to any item of the given breakdown, walking
  ''' breakdown → item → import link → import header. The result can repeat ids and is empty for a
  ''' breakdown without imported items.
  ''' </summary>
  Private Shared Function RetornaIdImportacao(ByVal pIdDetalhamento As Integer) As List(Of Integer)

    Dim LISTA As New List(Of Integer)
    Using Qry As New clsQuery

      Qry.Append("SELECT I.ID AS ID_IMPORT FROM DETALHAMENTO_CONTRATO D")
      Qry.Append("INNER JOIN ITEM_DETALHAMENTO_CONTRATO ID ON ID.ID_DETALHAMENTO = D.ID")
      Qry.Append("INNER JOIN IMPORT_ITEM_DETALHAMENTO_CONT IID ON IID.ID_ITEM_DETALHAMENTO_CONTRATO = ID.ID")
      Qry.Append("INNER JOIN IMPORT_DETALHAMENTO_CONTRATO I ON I.ID = IID.ID_IMPORT_DETALHAMENTO_CONTRATO")
      Qry.Append("WHERE D.ID = " & pIdDetalhamento)
      Qry.Open()

      Qry.Iterate(Sub()

                    LISTA.Add(Qry.Field("ID_IMPORT").AsInteger)

                  End Sub)
    End Using
    Return LISTA
  End Function

#End Region

#Region " Importação de Detalhamento "

  Public Shared Function ConsultaImportacao(pContrato As clsContratoObra, pTermoAditivo As clsTermoAditivoObra) As Integer?


    ' Builds a lookup window that lists every import made into this contract or amendment
    ' breakdown and returns the chosen import id.
    Dim consultaF2 As New clsConsultaF2

    consultaF2.TituloConsulta = "Importação de Detalhamento de Contrato"
    ' The row filter comes from MontaSql, so only imports whose items belong to this
    ' contract/amendment pair are offered.
    consultaF2.SQL = MontaSql(pContrato, pTermoAditivo)
    ' The value handed back on selection is the ID column, which is also the first displayed
    ' column.
    consultaF2.Retorno = "ID"

    consultaF2.AdicionaCampoLista("ID", "Código", 7, False, False)
    consultaF2.AdicionaCampoLista("nmCompletoUsuario", "Usuário", 30, False, False)
    consultaF2.AdicionaCampoLista("DATA_OPERACAO", "Data/Hora Importação", 20, False, False)
    consultaF2.AdicionaCampoLista("QT_REGISTROS", "Qt. Registros Importados", 15, False, False)

    ' Read-only mode, so the user can only choose an existing import.
    consultaF2.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.somenteConsulta)

    ' An empty selection means the user closed the lookup without choosing, and the caller
    ' receives Nothing instead of an id.
    If consultaF2.ItemSelect.Equals(String.Empty) Then
      Return Nothing
    Else
      Return CInt(consultaF2.ItemSelect)
    End If

  End Function

  ''' <summary>
  ''' Rebuilds the list of items that a given import created, in the import item shape the grid and
  ''' ExcluiImportacao expect.
  ''' </summary>
  Public Shared Function MontaListaConsulta(ByVal pIdImport As Integer) As clsListaItemDetContratoImport

    Dim lista As New clsListaItemDetContratoImport

    Using Qry As New clsQuery

      ' NUMERO_ITEM_PLANILHA is the sequence as it appeared in the imported sheet, while
      ' NR_SEQUENCIA_PLANILHA is the sequence stored on the item.
      Qry.Append("SELECT IID.NUMERO_ITEM_PLANILHA, ")
      Qry.Append(vbTab & "   ID.NR_SEQUENCIA_PLANILHA, ")
      Qry.Append(vbTab & "   F.DS_FONTE_REFERENCIA AS DS_FONTE, ")
      Qry.Append(vbTab & "   F.CD_FONTE_REFERENCIA AS TIPO_FONTE, ")
      Qry.Append(vbTab & "   F.PKID AS ID_FONTE,")
      Qry.Append(vbTab & "   ID.ID AS ID_MATERIAL,")
      Qry.Append(vbTab & "   ID.CODIGO_MATERIAL,")
      ' The CASE expressions pick description and unit of measure from PRODUTO when the source's
      ' ORIGEM_CADASTRO_MATERIAIS is 1, and from MATERIAL_FONTE_REFERENCIA_TCE otherwise. Both
      ' sides are LEFT JOINs, so a missing material yields null columns rather than dropping the
      ' item.
      Qry.Append(vbTab & "   CASE F.ORIGEM_CADASTRO_MATERIAIS WHEN 1 THEN P.dsMaterial ELSE M.DESCRICAO_ABREVIADA END AS DS_MATERIAL,")
      Qry.Append(vbTab & "   F.ORIGEM_CADASTRO_MATERIAIS,")
      Qry.Append(vbTab & "   CASE F.ORIGEM_CADASTRO_MATERIAIS WHEN 1 THEN UMP.cdUnidadeMedida ELSE UMM.cdUnidadeMedida END AS CD_UNIDADE_MEDIDA,")
      Qry.Append(vbTab & "   CASE F.ORIGEM_CADASTRO_MATERIAIS WHEN 1 THEN UMP.dsUnidadeMedida ELSE UMM.dsUnidadeMedida END AS DS_UNIDADE_MEDIDA,")
      Qry.Append(vbTab & "   CASE F.ORIGEM_CADASTRO_MATERIAIS WHEN 1 THEN UMP.sgUnidadeMedida ELSE UMM.sgUnidadeMedida END AS SG_UNIDADE_MEDIDA,")
      Qry.Append(vbTab & "   ID.QUANTIDADE,")
      Qry.Append(vbTab & "   ID.VALOR_UNITARIO,")
      Qry.Append(vbTab & "   ID.PERCENTUAL_BDI,")
      Qry.Append(vbTab & "   ID.DATA_REFERENCIA,")
      ' COALESCE turns a missing operation row into 0, which the later operation checks read as
      ' "no operation".
      Qry.Append(vbTab & "   COALESCE(T.CODIGO,0) AS TP_OPERACAO_TERMO, ")
      ' ID.ID is selected twice, as ID_MATERIAL and ID_ITEM_DETALHAMENTO, and both feed the item
      ' built below.
      Qry.Append(vbTab & "   ID.ID AS ID_ITEM_DETALHAMENTO ")
      Qry.Append(" FROM IMPORT_DETALHAMENTO_CONTRATO I")
      Qry.Append("INNER JOIN IMPORT_ITEM_DETALHAMENTO_CONT IID ON IID.ID_IMPORT_DETALHAMENTO_CONTRATO = I.ID")
      Qry.Append("INNER JOIN ITEM_DETALHAMENTO_CONTRATO ID ON ID.ID = IID.ID_ITEM_DETALHAMENTO_CONTRATO")
      Qry.Append("INNER JOIN DETALHAMENTO_CONTRATO D ON D.ID = ID.ID_DETALHAMENTO")
      Qry.Append("INNER JOIN FONTE_REFERENCIA_VALOR_ESTIMADO_TCE F ON F.PKID = ID.ID_FONTE_REFERENCIA_TCE")
      Qry.Append("LEFT JOIN MATERIAL_FONTE_REFERENCIA_TCE M ON M.CODIGO_MATERIAL = ID.CODIGO_MATERIAL AND M.ID_FONTE_REFERENCIA_TCE = F.PKID")
      Qry.Append("LEFT JOIN UNIDADEMEDIDA UMM ON UMM.cdUnidadeMedida = M.CD_UNIDADE_MEDIDA")
      Qry.Append("LEFT JOIN PRODUTO P ON CAST(P.cdMaterial AS VARCHAR(8)) = ID.CODIGO_MATERIAL")
      Qry.Append("LEFT JOIN UNIDADEMEDIDA UMP ON UMP.cdUnidadeMedida = P.cdUnidadeMedida")
      Qry.Append("LEFT JOIN VW_OPERACAO_ITEM_DET_TERMO T ON T.ID_ITEM_DETALHAMENTO_CONTRATO = ID.ID")
      ' Only items linked to this one import are returned, even if the same breakdown holds items
      ' from other imports.
      Qry.Append("WHERE I.ID = " & pIdImport)
      Qry.Open()

      Qry.Iterate(Sub()
                    Dim item As New clsItemDetContratoImport With {.IdItemDetalhamento = Qry.Field("ID_ITEM_DETALHAMENTO").AsInteger,
                                                                   .SequenciaImportacao = Qry.Field("NR_SEQUENCIA_PLANILHA").AsLong,
                                                                   .SequenciaOriginal = Qry.Field("NUMERO_ITEM_PLANILHA").AsString,
                                                                   .FonteReferenciaDescricao = Qry.Field("DS_FONTE").AsString,
                                                                   .FonteReferenciaTipo = Qry.Field("TIPO_FONTE").AsInteger,
                                                                   .FonteReferenciaID = Qry.Field("ID_FONTE").AsInteger,
                                                                   .MaterialId = Qry.Field("ID_MATERIAL").AsInteger,
                                                                   .MaterialCodigo = Qry.Field("CODIGO_MATERIAL").AsString,
                                                                   .MaterialDescricao = Qry.Field("DS_MATERIAL").AsString,
                                                                   .MaterialTipoOrigem = Qry.Field("ORIGEM_CADASTRO_MATERIAIS").AsInteger,
                                                                   .UnidadeMedidaCodigo = Qry.Field("CD_UNIDADE_MEDIDA").AsInteger,
                                                                   .UnidadeMedidaDescricao = Qry.Field("DS_UNIDADE_MEDIDA").AsString,
                                                                   .UnidadeMedidaSigla = Qry.Field("SG_UNIDADE_MEDIDA").AsString,
                                                                   .Quantidade = Qry.Field("QUANTIDADE").AsDecimal,
                                                                   .ValorUnitario = Qry.Field("VALOR_UNITARIO").AsDecimal,
                                                                   .PercentualBDI = Qry.Field("PERCENTUAL_BDI").AsDecimal,
                                                                   .DataReferencia = Qry.Field("DATA_REFERENCIA").AsDate,
                                                                   .TipoOperacaoTermoAditivo = Qry.Field("TP_OPERACAO_TERMO").AsShort
                                                                  }
                    ' Rows loaded back from the database are marked as already valid before being
                    ' added.
                    item.SetStatusOK()
                    lista.Adiciona(item)
                  End Sub)
    End Using

    Return lista

  End Function

  ''' <summary>
  ''' Undoes one import: removes each imported item with its link and operation rows, then the
  ''' import header, then logs. Unlike ExcluiDetalhamento this runs without its own transaction, so
  ''' any transaction must come from the caller.
  ''' </summary>
  Public Shared Sub ExcluiImportacao(pMenu As Object, pIdImportacao As Integer, pListaItem As clsListaItemDetContratoImport, pDescricaoContratoTermo As String)

    Dim daoImport As clsDAO_IMPORT_DETALHAMENTO_CONTRATO
    Dim idDetalhamento As Integer = 0

    For Each item As clsItemDetContratoImport In pListaItem.RetornaLista

      ' The link DAO is keyed by the item id, and the link is deleted first so the item row is no
      ' longer referenced.
      Dim daoItemImport = New clsDAO_IMPORT_ITEM_DETALHAMENTO_CONT(item.IdItemDetalhamento)

      daoItemImport.Exclui()

      ' Only items with a non-zero operation code (MontaListaConsulta fills 0 when there is none)
      ' have an operation row to remove.
      If (item.TipoOperacaoTermoAditivo = Nothing) = False Then

        Dim daoTipoOperacao As New clsDAO_ITEM_DET_TERMO_OPERACAO(item.IdItemDetalhamento)

        If daoTipoOperacao.ID = 0 Then

          LancaMsgInterrupcao($"Não foi possível excluir o registro de tipo de operação do item seq {item.SequenciaImportacao} no detalhamento do Termo Aditivo.")

        End If

        daoTipoOperacao.Exclui()

      End If

      ' Unlike ExcluiItemDetalhamento, a zero ID here is not checked before Exclui.
      Dim daoItem As New clsDAO_ITEM_DETALHAMENTO_CONTRATO(item.IdItemDetalhamento)

      daoItem.Exclui()

      ' The breakdown id is taken from the first item processed and used only in the log text;
      ' with an empty list it stays 0.
      If idDetalhamento = 0 Then
        idDetalhamento = daoItem.ID_DETALHAMENTO
      End If

    Next

    ' The import header is removed after all of its links, so it no longer has child rows.
    daoImport = New clsDAO_IMPORT_DETALHAMENTO_CONTRATO(pIdImportacao)
    daoImport.Exclui()

    ' The log records the contract/amendment description, the breakdown id and the import id;
    ' TrataBoolEx receives the result of supLogAtualizacao.
    TrataBoolEx(supLogAtualizacao(pMenu, $"Exc - Iportação de Itens para Detalhamento do contrato {pDescricaoContratoTermo}; Id Detalhamento: {idDetalhamento}; Id Importação: {daoImport.ID}"))

  End Sub

#End Region

#Region " Métodos Privados "

  ''' <summary>
  ''' Builds the lookup SQL for ConsultaImportacao: one row per import with the user's name, the
  ''' operation time and how many items the import created.
  ''' </summary>
  Private Shared Function MontaSql(pContrato As clsContratoObra, pTermoAditivo As clsTermoAditivoObra) As String

    Dim ID_TERMO_ADITIVO As Integer? = Nothing

    ' A missing amendment means the base contract breakdown, which is the one whose
    ' ID_TERMO_ADITIVO is null.
    If IsNothing(pTermoAditivo) = False Then
      ID_TERMO_ADITIVO = pTermoAditivo.ID
    End If

    Dim sql As New StringBuilder

    ' COUNT with GROUP BY gives the item count per import. Because of the INNER JOINs, an import
    ' whose links were all removed no longer appears in the list.
    sql.AppendLine("SELECT I.ID, U.NmCompletoUsuario, I.DATA_OPERACAO, COUNT(ID.ID) AS QT_REGISTROS")
    sql.AppendLine(" FROM IMPORT_DETALHAMENTO_CONTRATO I")
    sql.AppendLine("INNER JOIN Usuario U ON U.CdUsuario = I.ID_USUARIO")
    sql.AppendLine("INNER JOIN IMPORT_ITEM_DETALHAMENTO_CONT IID ON IID.ID_IMPORT_DETALHAMENTO_CONTRATO = I.ID")
    sql.AppendLine("INNER JOIN ITEM_DETALHAMENTO_CONTRATO ID ON ID.ID = IID.ID_ITEM_DETALHAMENTO_CONTRATO")
    sql.AppendLine("INNER JOIN DETALHAMENTO_CONTRATO D ON D.ID = ID.ID_DETALHAMENTO")
    sql.AppendLine("WHERE D.ID_CONTRATO = " & pContrato.ID)

    ' Equality cannot match null in SQL, so the base contract case needs the explicit IS NULL
    ' branch.
    If IsNothing(ID_TERMO_ADITIVO) Then
      sql.AppendLine("  AND D.ID_TERMO_ADITIVO IS NULL")
    Else
      sql.AppendLine("  AND D.ID_TERMO_ADITIVO = " & ID_TERMO_ADITIVO)
    End If

    sql.AppendLine("GROUP BY I.ID, U.NmCompletoUsuario, I.DATA_OPERACAO")

    Return sql.ToString

  End Function


  ''' <summary>
  ''' Método responsável por gravar o detalhamento
  ''' </summary>
  ''' <param name="pIdDetalhamento">Id do detalhamento</param>
  ''' <param name="pIdContrato">Id do contrato</param>
  ''' <param name="pIdTermoAditivo">Id do termo aditivo</param>
  ''' <param name="pListaItensDetalhamento">Itens que devem ser gravados</param>
  Public Shared Sub GravaDetalhamento(pIdDetalhamento As Integer,
                                      pIdContrato As Integer,
                                      pIdTermoAditivo As Integer?,
                                      pListaItensDetalhamento As List(Of clsItemDetalhamentoContrato),
                                      pListaItensRemovidos As List(Of clsItemDetalhamentoContrato))

    ' Holds the id actually used, which differs from the argument only when a new header is
    ' created below.
    Dim idDetalhamento As Integer = pIdDetalhamento
    Dim idItemDet As Integer = 0
    Dim dbTransacao As New clsDBTransactionHandler
    ' Header creation, removals and item writes all share this transaction so a failed save leaves
    ' no half-written breakdown.
    dbTransacao.BeginTransaction()

    Try

      ' An id of 0 means the breakdown has never been saved; a header is created first so that the
      ' items have a parent id.
      If pIdDetalhamento = 0 Then
        idDetalhamento = IncluiDetalhamento(pIdContrato, pIdTermoAditivo)
      End If

      ' A brand-new header has no items yet, so the removed-items list is only processed for an
      ' existing breakdown.
      If ExistemItensDetalhamentoJaGravados(idDetalhamento) Then
        ExcluiItensDetalhamentoRemovidos(idDetalhamento, pListaItensRemovidos)
      End If

      For Each item As clsItemDetalhamentoContrato In pListaItensDetalhamento

        ' Items are stamped with the new header id only when it was just created; for an existing
        ' breakdown they keep the id they were loaded with.
        If pIdDetalhamento = 0 Then
          item.IdDetalhamento = idDetalhamento
        End If

        ' Returns the item's database id, which the operation row needs; for a new item that id
        ' only exists after this write.
        idItemDet = GravaItemDetalhamento(item)

        ' The default operation value means a plain contract item, so no operation row is written.
        If (item.TipoOperacaoTermoAditivo = Nothing) = False Then
          GravaTipoOperacaoTermoAditivoDetalhamento(idItemDet, item.TipoOperacaoTermoAditivo)
        End If

      Next

      dbTransacao.CommitTransaction()

    Catch
      ' Any exception rolls back the header, removals and items together and is rethrown.
      dbTransacao.Rollback()
      Throw

    End Try

  End Sub

  ''' <summary>
  ''' Saves a set of imported items as new item rows under an import header, creating the breakdown
  ''' header if needed. This overload does not open a transaction of its own.
  ''' </summary>
  Public Shared Sub GravaDetalhamento(pDescricaoContratoTermo As String, pIdDetalhamento As Integer, pIdContrato As Integer, pTermo As clsTermoAditivoObra, pListaItemDet As clsListaItemDetContratoImport, pMenu As Object)

    Dim idTermoAditivo As Integer? = Nothing
    Dim idDetalhamento As Integer
    Dim idItemDet As Integer = 0

    ' Without an amendment object the header belongs to the base contract, and the amendment id
    ' stays Nothing (a null column).
    If IsNothing(pTermo) = False Then
      idTermoAditivo = pTermo.ID
    End If

    If pIdDetalhamento = 0 Then
      pIdDetalhamento = IncluiDetalhamento(pIdContrato, idTermoAditivo)
    End If

    ' The import header records the current user and time; it must be saved first because every
    ' link row below needs its ID.
    Dim daoImport As New clsDAO_IMPORT_DETALHAMENTO_CONTRATO(glbCdUsuario, Now)
    daoImport.Grava()

    For Each item As clsItemDetContratoImport In pListaItemDet.RetornaLista

      ' Imported items are always inserted as new rows, whatever id they arrived with.
      idItemDet = GravaItemDetalhamento(pIdDetalhamento, item)

      If (item.TipoOperacaoTermoAditivo = Nothing) = False Then
        GravaTipoOperacaoTermoAditivoDetalhamento(idItemDet, item.TipoOperacaoTermoAditivo)
      End If

      ' Each link ties the import header to the new item and keeps the item's sequence as it was
      ' in the imported sheet.
      Dim daoItemImport = New clsDAO_IMPORT_ITEM_DETALHAMENTO_CONT(daoImport.ID, idItemDet, item.SequenciaOriginal)
      daoItemImport.Grava()

    Next
    ' The audit text lists the stored sequences of all imported items, as built by
    ' RetornaStringItensImportados.
    TrataBoolEx(supLogAtualizacao(pMenu, $"Inc - Iportação de Itens para Detalhamento do contrato {pDescricaoContratoTermo}; " &
                                  $"Id Detalhamento: {pIdDetalhamento}; Id Importação: {daoImport.ID}; " &
                                  $"Itens Importados: {RetornaStringItensImportados(pListaItemDet)}"))
  End Sub

  ''' <summary>
  ''' Joins the stored sequence numbers of the import list with commas and no spaces, in list order.
  ''' For example, sequences 3, 5 and 8 give "3,5,8", and an empty list gives an empty string.
  ''' </summary>
  Private Shared Function RetornaStringItensImportados(pListaItemDet As clsListaItemDetContratoImport) As String

    Dim stringImport As String = String.Empty
    Dim primeiro As Boolean = True

    For Each item As clsItemDetContratoImport In pListaItemDet.RetornaLista
      ' The flag writes a comma before every item except the first, so the result has no leading
      ' or trailing comma.
      If primeiro = False Then
        stringImport += ","
      End If

      stringImport += CStr(item.SequenciaImportacao)
      primeiro = False
    Next

    Return stringImport

  End Function

  ''' <summary>
  ''' Grava o Tipo de Operação do Item de Detalhamento do Termo Aditivo
  ''' </summary>
  ''' <param name="pIdItemDet">Id do Item do Detalhamento</param>
  ''' <param name="pTipoOperacaoTermoAditivo">Tipo Tipo de Operação</param>
  ''' <remarks></remarks>
  Private Shared Sub GravaTipoOperacaoTermoAditivoDetalhamento(pIdItemDet As Integer, pTipoOperacaoTermoAditivo As clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao)

    ' The enum value is converted to Short and used to load the operation-type row by its code;
    ' the link row then stores that row's ID, not the enum value.
    Dim ID_TIPO_OPERACAO As New clsDAO_TIPO_OPERACAO_ITEM_DET_TERMO(CShort(pTipoOperacaoTermoAditivo))
    ' Arguments are the operation-type row id followed by the item id.
    Dim daoOperacao As New clsDAO_ITEM_DET_TERMO_OPERACAO(ID_TIPO_OPERACAO.ID, pIdItemDet)

    daoOperacao.Grava()

  End Sub

  Private Shared Function IncluiDetalhamento(pIdContrato As Integer, pIdTermoAditivo As Integer?) As Integer

    ' The header is created with the contract, the optional amendment (null for the base contract)
    ' and the current time.
    Dim daoDetalhamento As New clsDAO_DETALHAMENTO_CONTRATO(pIdContrato, pIdTermoAditivo, DateTime.Now)
    daoDetalhamento.Grava()

    ' The generated ID is read after Grava so callers can attach items to the new header.
    Return daoDetalhamento.ID
  End Function

  Private Shared Function GravaItemDetalhamento(pItem As clsItemDetalhamentoContrato) As Integer

    ' Passes the item's own ID, so the same DAO call covers items that already have an id as well
    ' as items still at 0; the import overload below always passes 0.
    Dim daoItemDet As New clsDAO_ITEM_DETALHAMENTO_CONTRATO(pItem.ID,
                                                            pItem.IdDetalhamento,
                                                            pItem.NrSequenciaPlanilha,
                                                            pItem.IdFonteReferencia,
                                                            pItem.CodigoMaterial,
                                                            pItem.Quantidade,
                                                            pItem.ValorUnitario,
                                                            pItem.DataReferencia,
                                                            pItem.PercentualBDI)

    daoItemDet.Grava()

    Return daoItemDet.ID

  End Function

  Private Shared Function GravaItemDetalhamento(pIdDetalhamento As Integer, pItem As clsItemDetContratoImport) As Integer

    ' ID 0 together with the stored sequence (SequenciaImportacao) makes every imported item a new
    ' row in the given breakdown.
    Dim daoItemDet As New clsDAO_ITEM_DETALHAMENTO_CONTRATO(0,
                                                            pIdDetalhamento,
                                                            pItem.SequenciaImportacao,
                                                            pItem.FonteReferenciaID,
                                                            pItem.MaterialCodigo,
                                                            pItem.Quantidade,
                                                            pItem.ValorUnitario,
                                                            pItem.DataReferencia,
                                                            pItem.PercentualBDI)

    daoItemDet.Grava()

    Return daoItemDet.ID

  End Function

  ''' <summary>
  ''' Retorna um item de detalhamento do contrato/termo aditivo compatível com a referência
  ''' (fonte de referência e código do material). É caso de haver o item com a mesma referência,
  ''' ele já terá seus dados preenchidos  (sequência, quantidade, valor unitário, etc.). Caso ainda
  ''' não exista, será retornado nothing.
  ''' </summary>
  ''' <param name="parIdContrato">Id do contrato</param>
  ''' <param name="parIdTermoAditivo">Id do termo aditivo. Enviar NULL caso se trate do contrato</param>
  ''' <param name="parIdFonteReferencia">Id da fonte de referência do item (tabela FONTE_REFERENCIA_VALOR_ESTIMADO_TCE)</param>
  ''' <param name="parCodigoMaterial">Código do material/serviço do Item pertencente à Fonte de Referência</param>
  ''' <returns>Um item de detalhamento do contrato ou termo aditivo</returns>
  ''' <remarks></remarks>
  Public Shared Function RecuperaItemDetalhamento(ByVal parIdContrato As Integer,
                                                  ByVal parIdTermoAditivo As Integer,
                                                  ByVal parIdFonteReferencia As Integer,
                                                  ByVal parCodigoMaterial As String,
                                                  ByVal parNrSequenciaPlanilha As Long) _
                                                 As clsItemDetalhamentoContrato

    ' The SQL matches contract, amendment, source, material code and sequence all at once, so an
    ' item with the same sequence but a different source or material is not found.
    Using qry As New clsQuery(MontaSQLRecuperacaoItemDetalhamento(parIdContrato,
                                                                  parIdTermoAditivo,
                                                                  parIdFonteReferencia,
                                                                  parCodigoMaterial,
                                                                  parNrSequenciaPlanilha))
      qry.Open()

      ' No match returns Nothing, so callers can tell "not yet recorded" apart from a filled item.
      If qry.Empty Then
        Return Nothing
      End If

      ' Only the first matching row is used, and the operation code is not read here.
      Return New clsItemDetalhamentoContrato(qry.Field("ID_DETALHAMENTO").AsInteger,
                                               qry.Field("NR_SEQUENCIA_PLANILHA").AsLong,
                                               qry.Field("ID_FONTE_REFERENCIA_TCE").AsInteger,
                                               qry.Field("DESCRICAO_FONTE_REFERENCIA").AsString,
                                               qry.Field("CODIGO_MATERIAL").AsString,
                                               qry.Field("DESCRICAO_ABREVIADA").AsString,
                                               qry.Field("QUANTIDADE").AsDecimal,
                                               qry.Field("VALOR_UNITARIO").AsDecimal,
                                               qry.Field("DATA_REFERENCIA").AsDate,
                                               qry.Field("PERCENTUAL_BDI").AsDecimal,
                                               qry.Field("ID").AsInteger)

    End Using
  End Function

  ''' <summary>
  ''' Valida se a sequência do item está disponível ou, caso já esteja sendo utilizada, se tal utilização é feita
  ''' com a mesma Fonte de Referencia e Material/Serviço.
  ''' </summary>
  ''' <param name="pIdContrato">Id do contrato</param>
  ''' <param name="pNrSequenciaPlanilha">Número da sequência do item a validar</param>
  ''' <param name="pIdFonteReferencia">Id da Fonte de Referência do item</param>
  ''' <param name="pCodigoMaterial">Código do material/serviço colocado</param>
  ''' <param name="pMensagm">Saída: se dados informados inválidos, será a mensagem a apresentar</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function ValidaSequenciaFonteMaterialTermoContrato(ByVal pIdContrato As Integer,
                                                                   ByVal pNrSequenciaPlanilha As Long,
                                                                   ByVal pIdFonteReferencia As Integer,
                                                                   ByVal pCodigoMaterial As String,
                                                                   ByRef pMensagm As String) As Boolean
    ' Cleared first so that an accepted sequence always leaves an empty message.
    pMensagm = String.Empty

    Using qry As New clsQuery

      qry.Append("SELECT I.NR_SEQUENCIA_PLANILHA, F.DS_FONTE_REFERENCIA,i.ID_FONTE_REFERENCIA_TCE, I.CODIGO_MATERIAL")
      qry.Append("FROM DETALHAMENTO_CONTRATO C")
      qry.Append("INNER JOIN ITEM_DETALHAMENTO_CONTRATO I ON I.ID_DETALHAMENTO = C.ID")
      qry.Append("INNER JOIN FONTE_REFERENCIA_VALOR_ESTIMADO_TCE F ON F.PKID = I.ID_FONTE_REFERENCIA_TCE")
      qry.Append(String.Format("WHERE C.ID_CONTRATO = {0}", pIdContrato))
      ' Only the base contract breakdown is searched; sequences used only in amendments never
      ' block a value.
      qry.Append("AND C.ID_TERMO_ADITIVO IS NULL")
      qry.Append(String.Format("   AND I.NR_SEQUENCIA_PLANILHA = {0}", pNrSequenciaPlanilha))

      qry.Open()

      ' A sequence not yet used in the contract breakdown is accepted.
      If Not qry.HasRecords Then

        'não encontrou o item com a mesma sequência...
        Return True

      Else

        ' Only the first row is compared. A used sequence is accepted only when both the source id
        ' and the material code match; for example, sequence 12 stored with source 3 and code
        ' "ABC" rejects a call with source 3 and code "ABD".
        If qry.Field("ID_FONTE_REFERENCIA_TCE").AsInteger <> pIdFonteReferencia OrElse
           qry.Field("CODIGO_MATERIAL").AsString <> pCodigoMaterial Then

          ' The message shows the stored source description and material code so the user can see
          ' which pairing the sequence already has.
          pMensagm = "A Fonte de Referência e/ou o Código do Material/Serviço informados para o item são diferentes do item de detalhamento do Contrato " &
                     String.Format("com o mesmo número de sequência. {0}Fonte de Referência: {1}{2}", vbCrLf, qry.Field("DS_FONTE_REFERENCIA").AsString, vbCrLf) &
                     String.Format("Código do Material/Serviço: {0}", qry.Field("CODIGO_MATERIAL").AsString)

          Return False

        Else

          Return True

        End If

      End If

    End Using

  End Function

#End Region

#Region " RetornaQuantidadeItemContratadaAditivada "

  ''' <summary>
  ''' Retorna todas as quantidades já aditivadas para o Item especificado, considerando o contratado
  ''' inicialmente e os Termos Aditivos anteriores à Data do Aditivo informado.
  ''' </summary>
  ''' <param name="pContrato">Contrato</param>
  ''' <param name="pTermoAditivo">Termo Aditivo (pode ser Nothing, quando o Contrato é base)</param>
  ''' <param name="pNrSequenciaPlanilha">Número da Sequência do Item</param>
  ''' <returns>Retorna a quantidade Projetada</returns>
  ''' <remarks></remarks>
  Public Shared Function RetornaQuantidadeItemContratadaAditivada(pContrato As clsContratoObra,
                                                                  pTermoAditivo As clsTermoAditivoObra,
                                                                  pNrSequenciaPlanilha As Long) _
                                                                  As Decimal

    ' The result is the base contract quantity plus the signed quantities of earlier amendments;
    ' for example, 100 contracted, +20 and then −5 in earlier amendments gives 115.
    Dim sqlContratada As New StringBuilder, quantidade As Decimal = 0, quantidadeReducaoDuplicacao As Decimal = 0

    'retorna quantidade original do contrato
    sqlContratada.AppendLine("SELECT IC.QUANTIDADE AS QUANTIDADE_CONTRATO")
    sqlContratada.AppendLine("FROM ITEM_DETALHAMENTO_CONTRATO IC")
    sqlContratada.AppendLine("INNER JOIN DETALHAMENTO_CONTRATO D ON D.ID = IC.ID_DETALHAMENTO")
    sqlContratada.AppendLine(String.Format("WHERE D.ID_CONTRATO = {0}", pContrato.ID))
    sqlContratada.AppendLine("  AND D.ID_TERMO_ADITIVO IS NULL")
    sqlContratada.AppendLine(String.Format("  AND IC.NR_SEQUENCIA_PLANILHA = {0}", pNrSequenciaPlanilha))

    ' A single value read from the base contract breakdown (ID_TERMO_ADITIVO IS NULL) for this
    ' sequence.
    quantidade = clsSQL.LerValorAsDecimal(sqlContratada.ToString)

    'caso o Item tenha sido inserido em Aditivos anteriores com operação = 9 (Redução/Duplicação), acumula
    'a quantidade adicionada neste tipo de Aditivo.
    Using Qry As New clsQuery

      ' The amendment argument is used for its number and date, which limit the rows to earlier
      ' amendments.
      Qry.Open(MontaSqlQuantidadeAditivada(True,
                                           pContrato.ID,
                                           pTermoAditivo.Numero,
                                           pTermoAditivo.Data,
                                           pNrSequenciaPlanilha))

      Qry.Iterate(Sub()
                    ' Each row adds or subtracts its quantity into the ByRef accumulator according
                    ' to its amendment type and operation.
                    CalculaQuantidadeOperacao(quantidadeReducaoDuplicacao, Qry)
                  End Sub)

    End Using

    Return (quantidade + quantidadeReducaoDuplicacao)

  End Function

#End Region

#Region " RetornaQuantidadeItemAditivadaFutura "

  ''' <summary>
  ''' Sums the signed quantities for this sequence from amendments later than the given one,
  ''' starting from 0 with no base contract quantity; for example, later +10 and −4 give 6.
  ''' </summary>
  Public Shared Function RetornaQuantidadeItemAditivadaFutura(pContrato As clsContratoObra,
                                                              pTermoAditivo As clsTermoAditivoObra,
                                                              pNrSequenciaPlanilha As Long) _
                                                              As Decimal

    Dim quantidade As Decimal = 0

    Using Qry As New clsQuery

      Qry.Open(MontaSqlQuantidadeAditivada(False,
                                           pContrato.ID,
                                           pTermoAditivo.Numero,
                                           pTermoAditivo.Data,
                                           pNrSequenciaPlanilha))

      Qry.Iterate(Sub()
                    CalculaQuantidadeOperacao(quantidade, Qry)
                  End Sub)

    End Using

    Return quantidade

  End Function

#End Region

#Region " Funções privadas "

  ''' <summary>
  ''' Aumenta o ValorProjetado com o valor da operação de Adição ou Diminui o ValorProjetado com o valor de
  ''' Subtração, dependendo do Tipo de Aditivo e do Tipo de Operação dos Itens com Tipo de Aditivo de 
  ''' Acréscimo/Decréscimo (tipo 10), partindo do parâmtro passado ValorProjetado, que está previamente preenchido
  ''' com os valores iniciais do Contrato e/ou Itens já aditivados.
  ''' </summary>
  ''' <param name="pQuantidade">Valor Projetado passado/retornado por referência</param>
  ''' <param name="pQry">Query com o próximo registro a ser processado</param>
  ''' <remarks></remarks>
  Private Shared Sub CalculaQuantidadeOperacao(ByRef pQuantidade As Decimal, pQry As clsQuery)

    ' Enum.IsDefined is true only when the amendment type's numeric value is a member of
    ' enuTipoAditivoAcrescimoDecrescimo; those rows take their sign from the operation code.
    If [Enum].IsDefined(GetType(clsTceMg.enuTipoAditivoAcrescimoDecrescimo), CType(pQry.Field("TIPO_ADITIVO").AsShort, clsTceMg.enuTipoAditivoAcrescimoDecrescimo)) Then

      ' Within those amendment types only the Acrescimo operation adds; any other operation code
      ' subtracts.
      If pQry.Field("CODIGO_OPERACAO").AsShort = clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao.Acrescimo Then

        pQuantidade += pQry.Field("QUANTIDADE_ADITIVO").AsDecimal

      Else

        pQuantidade -= pQry.Field("QUANTIDADE_ADITIVO").AsDecimal

      End If

    ElseIf pQry.Field("TIPO_ADITIVO").AsShort = enuTipoAditivoTCEMG.ACRESCIMO_DE_ITEM Then

      pQuantidade += pQry.Field("QUANTIDADE_ADITIVO").AsDecimal

    Else

      pQuantidade -= pQry.Field("QUANTIDADE_ADITIVO").AsDecimal

    End If

  End Sub

  ''' <summary>
  ''' Monta sql para retornar valores para cálculo de Valor Projetado, ou seja, recuperará
  ''' todos os ValorAditivo dos Itens Aditivados com Tipo de Aditivo 10 (Diminui-se ou soma-se
  ''' os valores dos Itens concluídos neste tipo de Aditivo em Tipo de Operação Adição/Subtração
  ''' em Linhas de registro diferentes.
  ''' </summary>
  ''' <returns>Sql montado</returns>
  ''' <remarks></remarks>
  Private Shared Function MontaSqlQuantidadeAditivada(pAnterior As Boolean,
                                                    pIdContrato As Integer,
                                                    pNumeroAditivo As Integer,
                                                    pDataAditivo As Date,
                                                    pNrSequenciaItem As Long) As String

    ' The INNER JOIN to TERMOADITIVO on ID_TERMO_ADITIVO leaves out the base contract breakdown,
    ' whose amendment id is null, so only amendment rows are returned.
    Dim sql As New StringBuilder

    sql.AppendLine("SELECT IA.QUANTIDADE AS QUANTIDADE_ADITIVO, ")
    sql.AppendLine(vbTab & "   cdTermoAditivoTCE AS TIPO_ADITIVO,") 'Será utilizado para ser o caso 9 Redução/Duplicação ou seja, se refere ao Tipo de Aditivo 10 = Acréscimo/Decréscimo
    ' CODIGO_OPERACAO comes from a LEFT JOIN and can be null for items without an operation row.
    sql.AppendLine(vbTab & "   IO.CODIGO AS CODIGO_OPERACAO")
    sql.AppendLine("FROM ITEM_DETALHAMENTO_CONTRATO IA")
    sql.AppendLine("LEFT JOIN VW_OPERACAO_ITEM_DET_TERMO IO ON IO.ID_ITEM_DETALHAMENTO_CONTRATO = IA.ID")
    sql.AppendLine("INNER JOIN DETALHAMENTO_CONTRATO D ON D.ID = IA.ID_DETALHAMENTO")
    sql.AppendLine("INNER JOIN TERMOADITIVO TA ON TA.PKID = D.ID_TERMO_ADITIVO")
    sql.AppendLine(String.Format("WHERE D.ID_CONTRATO = {0}", pIdContrato))
    sql.AppendLine(String.Format("  AND IA.NR_SEQUENCIA_PLANILHA = {0}", pNrSequenciaItem))
    ' Date and number must both qualify. For amendment no. 3 dated D, "earlier" means numbers 1 or
    ' 2 dated on or before D, and "later" means numbers 4 and up dated on or after D; the given
    ' amendment itself never matches either way.
    If pAnterior Then
      sql.AppendLine(String.Format("  AND TA.dtTermoAditivo <= {0}", clsSQL.DataToSQL(pDataAditivo)))
      sql.AppendLine(String.Format("  AND TA.nrTermoAditivo < {0}", pNumeroAditivo))
    Else
      sql.AppendLine(String.Format("  AND TA.dtTermoAditivo >= {0}", clsSQL.DataToSQL(pDataAditivo)))
      sql.AppendLine(String.Format("  AND TA.nrTermoAditivo > {0}", pNumeroAditivo))
    End If

    Return sql.ToString

  End Function

  Private Shared Function MontaSQLRecuperacaoItemDetalhamento(ByVal parIdContrato As Integer,
                                                              ByVal parIdTermoAditivo As Integer,
                                                              ByVal parIdFonteReferencia As Integer,
                                                              ByVal parCodigoMaterial As String,
                                                              ByVal parNrSequenciaPlanilha As Long) _
                                                             As String

    ' The description comes from a TOP 1 subquery: PRODUTO by material code when the source's
    ' origin is 1, otherwise the first MATERIAL_FONTE_REFERENCIA_TCE row for the source.
    Return "SELECT ID.NR_SEQUENCIA_PLANILHA, " &
           "       ID.ID_FONTE_REFERENCIA_TCE, " &
           "       FR.DS_FONTE_REFERENCIA AS DESCRICAO_FONTE_REFERENCIA, " &
           "       ID.CODIGO_MATERIAL, " &
           "       CASE WHEN FR.ORIGEM_CADASTRO_MATERIAIS = 1 THEN" &
           "         (SELECT TOP 1 P.daMaterial FROM Produto P WHERE P.cdMaterial = ID.CODIGO_MATERIAL)" &
           vbTab & "   ELSE" &
           vbTab & "     (SELECT TOP 1 MF.DESCRICAO_ABREVIADA FROM MATERIAL_FONTE_REFERENCIA_TCE MF WHERE MF.ID_FONTE_REFERENCIA_TCE = ID.ID_FONTE_REFERENCIA_TCE)" &
           vbTab & "   END AS DESCRICAO_ABREVIADA," &
           "       ID.QUANTIDADE, " &
           "       ID.VALOR_UNITARIO, " &
           "       ID.DATA_REFERENCIA, " &
           "       ID.PERCENTUAL_BDI, " &
           "       ID.ID, " &
           "       ID.ID_DETALHAMENTO " &
           "  FROM ITEM_DETALHAMENTO_CONTRATO ID " &
           " INNER JOIN DETALHAMENTO_CONTRATO D ON D.ID = ID.ID_DETALHAMENTO " &
           " INNER JOIN FONTE_REFERENCIA_VALOR_ESTIMADO_TCE FR ON FR.PKID = ID.ID_FONTE_REFERENCIA_TCE " &
           " WHERE D.ID_CONTRATO = " & parIdContrato &
           "   AND D.ID_TERMO_ADITIVO " & If(parIdTermoAditivo > 0, " = " & parIdTermoAditivo, " IS NULL") &
           "   AND ID.ID_FONTE_REFERENCIA_TCE = " & parIdFonteReferencia &
           "   AND ID.CODIGO_MATERIAL = " & clsSQL.StringToSQL(parCodigoMaterial) &
           "   AND ID.NR_SEQUENCIA_PLANILHA = " & clsSQL.StringToSQL(parNrSequenciaPlanilha.ToString)

  End Function

  ''' <summary>
  ''' Deletes each listed item with its operation and import link rows through
  ''' ExcluiItemDetalhamento, inside the caller's transaction.
  ''' </summary>
  Private Shared Sub ExcluiItensDetalhamentoRemovidos(parIdDetalhamento As Integer, pListaItens As List(Of clsItemDetalhamentoContrato))

    For Each item As clsItemDetalhamentoContrato In pListaItens
      ExcluiItemDetalhamento(item)
    Next

  End Sub

  ''' <summary>
  ''' True as soon as the breakdown has at least one item row; a new or empty header gives false.
  ''' </summary>
  Private Shared Function ExistemItensDetalhamentoJaGravados(parIdDetalhamento As Integer) As Boolean
    Return clsSQL.ConsultaTemRegistros("SELECT 1 FROM ITEM_DETALHAMENTO_CONTRATO WHERE ID_DETALHAMENTO = " & parIdDetalhamento)
  End Function

  ''' <summary>
  ''' Recupera o id do detalhamento do contrato ou do termo aditivo
  ''' </summary>
  ''' <param name="parIdContrato">Id do contrato</param>
  ''' <param name="parIdTermoAditivo">Id do termo aditivo (0 quando se trata do contrato)</param>
  ''' <returns>Id do detalhamento</returns>
  ''' <remarks></remarks>
  Public Shared Function RecuperaIdDetalhamento(ByVal parIdContrato As Integer, ByVal parIdTermoAditivo As Integer) As Integer
    ' An amendment id of 0 is turned into IS NULL to find the base contract header; the value
    ' returned when no header exists depends on clsSQL.LerValorAsInteger.
    Return clsSQL.LerValorAsInteger("SELECT ID " &
                                    "  FROM DETALHAMENTO_CONTRATO " &
                                    " WHERE ID_CONTRATO = " & parIdContrato &
                                    "   AND ID_TERMO_ADITIVO " & If(parIdTermoAditivo = 0, " IS NULL", " = " & parIdTermoAditivo))
  End Function

  ''' <summary>
  ''' Verifica se o Detalhamento consultado possui registros relacionados
  ''' </summary>
  ''' <param name="parIdDetalhamento">id do detalhamento</param>
  ''' <returns>true caso exista, senão false</returns>
  ''' <remarks></remarks>
  Public Shared Function DetalhamentoTemDependencias(ByVal parIdDetalhamento As Integer) As Boolean
    ' True only when the given id is a base contract breakdown and the same contract also has at
    ' least one amendment breakdown; for an amendment breakdown the result is always false.
    Return clsSQL.ConsultaTemRegistros("SELECT TOP 1 1 " &
                                       "  FROM DETALHAMENTO_CONTRATO D " &
                                       " WHERE D.ID = " & parIdDetalhamento &
                                       "   AND D.ID_TERMO_ADITIVO IS NULL " &
                                       "   AND EXISTS ( " &
                                       "               SELECT TOP 1 1 " &
                                       "                 FROM DETALHAMENTO_CONTRATO AUX " &
                                       "                WHERE AUX.ID_CONTRATO = D.ID_CONTRATO " &
                                       "                  AND AUX.ID_TERMO_ADITIVO IS NOT NULL) ")
  End Function

#End Region

#Region "Relatório"

  ''' <summary>
  ''' Emite relatório do Detalhamento do Contrato
  ''' </summary>
  ''' <param name="processo">Objeto Processo</param>
  ''' <param name="obra">Objeto Obra para montar área de usuário</param>
  ''' <param name="termoAditivo">Objeto Termo Aditivo</param>
  Public Shared Sub ImprimeDetalhamento(ByVal tipoOrdenacao As TTipoOrdenacaoRelDetalhamentoContratoTCEMG,
                                        ByVal processo As clsProcessoLicitatorio,
                                        ByVal contrato As clsContratoObra,
                                        ByVal obra As clsObra,
                                        ByVal termoAditivo As clsTermoAditivoObra,
                                        ByVal listaItensDetalhamento As IEnumerable(Of clsItemDetalhamentoContrato))

    ' The sort key is the name of the enum member, read by reflection below.
    Dim paramTipoOrdenacao = tipoOrdenacao

    ' The report is built from the template file name plus the embedded template resource.
    Dim relLCEstimativa As New clsRelatorioStimulsoftLC(CNT_ARQUIVO_MRT, Global.Torravo.LC.My.Resources.Resources.LCDetalhamentoContratoTCEMG)

    ' Each object is registered under the data source name that the report template uses.
    relLCEstimativa.AdicionaListaItem(Of clsProcessoLicitatorio)(processo, "DETALHAMENTO_PROCESSO", "", True, "")
    relLCEstimativa.AdicionaListaItem(Of clsContratoObra)(contrato, "DETALHAMENTO_CONTRATO")
    relLCEstimativa.AdicionaListaItem(Of clsObra)(obra, "DETALHAMENTO_OBRA")
    relLCEstimativa.AdicionaListaItem(Of clsTermoAditivoObra)(termoAditivo, "DETALHAMENTO_TERMO_ADITIVO")

    ' Sorts by the public property whose name equals the ordering enum member's name. Each member
    ' must therefore match a property of clsItemDetalhamentoContrato, otherwise GetProperty
    ' returns Nothing and GetValue fails.
    Dim lista = listaItensDetalhamento.OrderBy(Function(x) x.GetType().GetProperty(paramTipoOrdenacao.ToString()).GetValue(x)).ToList()

    relLCEstimativa.AdicionaLista(lista, "DETALHAMENTO_ITENS")

    relLCEstimativa.MontaCabecalho("Relatório Detalhamento do Contrato de Obra - TCE/MG")

    ' The DirectCast requires the report object to be a clsRelatorioDesenvolvimento, whose
    ' MostraRelatorio displays it.
    DirectCast(relLCEstimativa, clsRelatorioDesenvolvimento).MostraRelatorio()

  End Sub

#End Region

#Region " ItemDetlhamentoContratoTemTermoAditivoDecrescimo "

  ''' <summary>
  ''' Verifica se um item de detalhamento do contrato possui Termo Aditivo de decréscimo
  ''' (cdTermoAditivoTCE da TermoAditivo = 10 e 9)
  ''' </summary>
  ''' <param name="pIdContrato">Id do contrato</param>
  ''' <param name="pNumeroSequenciaPlanilha">Número da sequência</param>
  ''' <returns>True/False</returns>
  ''' <remarks></remarks>
  Public Shared Function ItemDetlhamentoContratoTemTermoAditivoDecrescimo(pIdContrato As Integer,
                                                                   pNumeroSequenciaPlanilha As Long) _
                                                                    As Boolean

    ' Looks only at amendment breakdowns of the contract. It is true when any item at this
    ' sequence belongs to an amendment with TA.cdTermoAditivoTce equal to 10, or has an operation
    ' row whose code is the Decrescimo value.
    Dim sqlExistente As String =
                  "" &
                  " SELECT TOP 1 I.ID " &
                  " FROM ITEM_DETALHAMENTO_CONTRATO I " &
                  " INNER JOIN DETALHAMENTO_CONTRATO D ON(D.ID = I.ID_DETALHAMENTO) " &
                  " INNER JOIN TERMOADITIVO TA ON(TA.PKID = D.ID_TERMO_ADITIVO) " &
                  "  LEFT JOIN VW_OPERACAO_ITEM_DET_TERMO O ON O.ID_ITEM_DETALHAMENTO_CONTRATO = I.ID " &
                  String.Format(" WHERE D.ID_CONTRATO = {0} ", pIdContrato) &
                  "    AND D.ID_TERMO_ADITIVO IS NOT NULL " &
                  String.Format("   AND I.NR_SEQUENCIA_PLANILHA = '{0}' ", pNumeroSequenciaPlanilha.ToString) &
                  String.Format("   AND (TA.cdTermoAditivoTce = {0} OR ", 10) &
                  String.Format("       (O.ID_ITEM_DETALHAMENTO_CONTRATO IS NOT NULL AND O.CODIGO = {0}))", clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao.Decrescimo)

    ' Only the presence of a row matters; TOP 1 stops at the first match.
    Return clsSQL.ConsultaTemRegistros(sqlExistente)

  End Function

#End Region

#Region "Consulta se já foi inserido item com sequencia "

  ''' <summary>
  ''' True when the contract already has an item with this sequence. With a termo id, only that
  ''' amendment's breakdown is searched; with Nothing, no amendment filter is added, so the base
  ''' contract and every amendment breakdown are searched together.
  ''' </summary>
  Public Shared Function ExisteItemDetalhamentoSequencia(pSequencia As Long, pIdContrato As Integer, pIdTermo As Integer?) As Boolean

    Dim sql As New StringBuilder

    sql.AppendLine("SELECT I.ID FROM ITEM_DETALHAMENTO_CONTRATO I ")
    sql.AppendLine("INNER JOIN DETALHAMENTO_CONTRATO D ")
    sql.AppendLine("ON I.ID_DETALHAMENTO = D.ID")
    sql.AppendLine(String.Format("WHERE D.ID_CONTRATO = {0}", pIdContrato))
    sql.AppendLine(String.Format("  AND I.NR_SEQUENCIA_PLANILHA = {0}", pSequencia))

    If IsNothing(pIdTermo) = False Then
      sql.AppendLine(String.Format("  AND D.ID_TERMO_ADITIVO = {0}", pIdTermo))
    End If

    Return clsSQL.ConsultaTemRegistros(sql.ToString)

  End Function

  ''' <summary>
  ''' Adds up quantity times unit value over all items of the breakdown, negating the value for
  ''' items whose operation code is 2; a missing operation row counts as 0 and is added. For
  ''' example, 10 × 5 with no operation and 2 × 20 with code 2 give 50 − 40 = 10.
  ''' </summary>
  Public Shared Function ValorTotalDetalhamento(pIdDetalhamento As Integer) As Decimal

    Dim Sql As String = "SELECT SUM(QUANTIDADE * CASE COALESCE(O.CODIGO,0) WHEN 2 THEN VALOR_UNITARIO *-1 ELSE VALOR_UNITARIO END) AS VALOR
                                          FROM DETALHAMENTO_CONTRATO D
                                         INNER JOIN ITEM_DETALHAMENTO_CONTRATO ID ON ID.ID_DETALHAMENTO = D.ID
                                         LEFT JOIN VW_OPERACAO_ITEM_DET_TERMO O ON O.ID_ITEM_DETALHAMENTO_CONTRATO = ID.ID
                                         WHERE D.ID = " & CStr(pIdDetalhamento)
    Return clsSQL.LerValorAsDecimal(Sql)

  End Function

#End Region

End Class
