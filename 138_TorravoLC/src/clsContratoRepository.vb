' Builds SQL text for contract, lot and item searches, and checks whether contracts exist by
' process year, process type, process number, supplier, lot or item. The shared helper
' _MontaSqlWhereComumConsulta writes the supplier join and the WHERE clause, in one form for
' credentialing processes and another for ordinary ones. The lot and item builders call it right
' after their FROM clause, then append optional "AND" filters and a GROUP BY, so the order of
' appends matters. Existence checks pass formatted SQL to clsSQL.ConsultaTemRegistros,
' CarregaContrato copies a loaded clsContrato into the small clsContratoRep holder, and
' RetornaListaRepresentantes reads one column into a list.
Imports [AS].Comum
Imports VBLibrary
Imports SULibrary

Public Class clsContratoRepository

#Region "Consultas"

#Region "Métodos comuns que auxiliam outros métodos"

    ''' <summary>
    ''' Appends the supplier join and the WHERE clause to a query whose FROM already aliases the
    ''' item source as ID. Callers append bare "AND" filters afterwards, so this must be called
    ''' right after the FROM and its joins. For credentialing processes it joins
    ''' VW_Credenciamento_Item_Prop on process, supplier, lot and item. Otherwise it joins PROPOSTA
    ''' and keeps only the supplier's winning rows. A non-empty alias adds a year filter; every
    ''' caller here passes "".
    ''' </summary>
    Protected Shared Sub _MontaSqlWhereComumConsulta(pSql As Text.StringBuilder, pDadosContratoCab As clsContratoDadosCabecalho, pAliasTabelaAno As String)
        With pSql
            If clsCredenciamentoUtils.ProcessoEhTipoCredenciamento(pDadosContratoCab.IdProcesso) Then
                ' The start date is read before any SQL is written, so the occurrence condition
                ' below is added only when the date has a value.
                Dim dataVigencia = pDadosContratoCab.GetDataInicioContrato()

                .AppendLine("inner join VW_Credenciamento_Item_Prop cham_P on")
                .AppendLine("      cham_P.ID_ProcessoLicitatorio = ID.ID_ProcessoLicitatorio")
                .AppendLine("  and cham_P.cdFornecedor = " & pDadosContratoCab.CodigoFornecedor)
                .AppendLine("  and cham_P.Lote = ID.Numero_Lote")
                .AppendLine("  and cham_P.nrItem = ID.Numero_Item")

                .AppendLine("where ID.ID_ProcessoLicitatorio = " & pDadosContratoCab.IdProcesso)

                ' With no start date, the credentialing query matches all of the supplier's
                ' credentialed items in the process, without the date condition.
                If dataVigencia.HasValue = True Then
                    .AppendLine(" and " & clsCredenciamentoUtils.MontaCondicaoSQLItemOcorrenciaCredenciado("cham_P.ID_Credenciamento_Item", dataVigencia.Value))
                End If
            Else
                .AppendLine("INNER JOIN PROPOSTA P")
                .AppendLine(vbTab & "ON P.FK_PROCESSO_LICITATORIO = ID.ID_PROCESSOLICITATORIO")
                .AppendLine(vbTab & "AND ID.NUMERO_LOTE = P.Lote")
                .AppendLine(vbTab & "AND ID.NUMERO_ITEM = P.nrItemProposta")
                .AppendLine(String.Format("WHERE ID.ID_PROCESSOLICITATORIO = {0}", pDadosContratoCab.IdProcesso))
                .AppendLine(String.Format(vbTab & "AND P.CDFORNECEDOR ={0}", pDadosContratoCab.CodigoFornecedor))
                .AppendLine(vbTab & "AND P.inVencedor = 'S'")
            End If

            ' With the alias "T", this emits "AND T.dtAno = " followed by the header's Ano.
            If Not pAliasTabelaAno.Equals(String.Empty) Then
                .AppendLine(String.Format(vbTab & "AND {0}.dtAno = {1}", pAliasTabelaAno, pDadosContratoCab.Ano))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the FROM and joins over the item-with-expense view, then the common WHERE, then the
    ''' expense, funding-source and application-code filters. A code of 0 drops the filter for that
    ''' code. For example, expense 0, source 5 and application 0 add only "AND FR.cdFonteRecurso =
    ''' 5". The caller appends lot and item filters and the GROUP BY after this.
    ''' </summary>
    Protected Shared Sub _MontaSqlConsultaComumLoteItemComDespesa(pSql As Text.StringBuilder, pDadosContratoCab As clsContratoDadosCabecalho, pCodigoDespesa As Integer, pCodigoFonteRecurso As Integer, pCodigoAplicacao As Integer)
        pSql.AppendLine("FROM VW_INSCON_ITEM_DESPESA_PRODUM ID")
        pSql.AppendLine("INNER JOIN VW_DESPESA_ORGAO_CATEGORIA D ON D.ID = ID.ID_DESPESA")
        pSql.AppendLine("INNER JOIN CODIGOAPLICACAO CA ON CA.ID = ID.ID_CODIGOAPLICACAO")
        pSql.AppendLine("INNER JOIN FONTERECURSO FR ON FR.ID = ID.ID_FONTERECURSO")

        ' The joins above must come before this call, because it emits the WHERE. The empty alias
        ' means no year filter is added.
        _MontaSqlWhereComumConsulta(pSql, pDadosContratoCab, "")

        If pCodigoDespesa <> 0 Then
            pSql.AppendLine(String.Format(vbTab & "AND D.cdDespesa = {0}", pCodigoDespesa))
        End If

        If pCodigoFonteRecurso <> 0 Then
            pSql.AppendLine(String.Format(vbTab & "AND FR.cdFonteRecurso = {0}", pCodigoFonteRecurso))
        End If

        If pCodigoAplicacao <> 0 Then
            pSql.AppendLine(String.Format(vbTab & "AND CA.cdAplicacao = {0}", pCodigoAplicacao))
        End If
    End Sub

#End Region

#Region "Contratos"

    ''' <summary>
    ''' Builds the list query for the F2 contract search. It returns contracts of the given year and
    ''' management unit, limited to units for which the current user (glbCdUsuario) has a matching
    ''' permission row. An idProcesso of 0 lists contracts of every process. Rows are ordered by
    ''' year, then process number descending, then contract number.
    ''' </summary>
    Public Shared Function RetornaSqlConsultaF2(ano As Short, codigoUG As Short, idProcesso As Integer) As String
        Dim AS_SQL As New System.Text.StringBuilder

        AS_SQL.AppendLine("SELECT InstrumentoContratual.dtAnoInstrumentoContratual AS dtAnoInstrumentoContratual")
        AS_SQL.AppendLine("     , InstrumentoContratual.nrProcesso as nrProcesso")
        ' Pads the unit code to four characters. For unit 12, '0000' + '12' gives '000012', and
        ' Right(…, 4) gives '0012'.
        AS_SQL.AppendLine("     , Right('0000' + Cast(InstrumentoContratual.cdunidadegestora AS VARCHAR(4)),4) AS cdUnidadeGestora")
        AS_SQL.AppendLine("     ,  InstrumentoContratual.nrInstrumentoContratual AS nrInstrumentoContratual")
        AS_SQL.AppendLine("     , Fornecedor.nmFornecedor AS nmFornecedor")

        AS_SQL.AppendLine("  FROM InstrumentoContratual")

        AS_SQL.AppendLine(" INNER JOIN Fornecedor")
        AS_SQL.AppendLine("    ON Fornecedor.cdFornecedor = InstrumentoContratual.cdFornecedor")

        ' Because this is an inner join, contracts of units with no matching permission row for
        ' the user drop out of the list.
        AS_SQL.AppendLine(" INNER JOIN PermissaoUsuarioxUG Permissao_UG")
        AS_SQL.AppendLine("    ON Permissao_UG.cdunidadegestora = InstrumentoContratual.cdunidadegestora")
        AS_SQL.AppendLine("   AND Permissao_UG.cdusuario = " & glbCdUsuario)
        AS_SQL.AppendLine("   AND Permissao_UG.inpossuipermissao = -1")

        AS_SQL.AppendLine(" WHERE InstrumentoContratual.tpInstrumentoContratual = 1")
        AS_SQL.AppendLine("   AND InstrumentoContratual.dtAnoInstrumentoContratual = " & ano)
        AS_SQL.AppendLine("   AND InstrumentoContratual.cdunidadegestora < 9990")
        AS_SQL.AppendLine("   AND InstrumentoContratual.cdUnidadeGestora = " & codigoUG)

        If Not idProcesso = 0 Then
            AS_SQL.AppendLine("   AND InstrumentoContratual.ID_PROCESSOLICITATORIO= " & idProcesso)
        End If

        AS_SQL.AppendLine(" ORDER BY InstrumentoContratual.dtAnoInstrumentoContratual")
        AS_SQL.AppendLine("        , InstrumentoContratual.nrProcesso DESC")
        AS_SQL.AppendLine("        , InstrumentoContratual.nrInstrumentoContratual")

        Return AS_SQL.ToString
    End Function

#End Region

#Region "Itens"

    ''' <summary>
    ''' Adds a lot filter only for a positive number, so 0 or a negative value keeps all lots. It
    ''' emits a bare "AND", so it must run after the WHERE has been written.
    ''' </summary>
    Protected Shared Sub _MontaSqlFiltroLote(pNumeroLote As Integer, pSql As Text.StringBuilder)
        If pNumeroLote > 0 Then
            pSql.AppendLine(String.Format("AND ID.NUMERO_LOTE = {0}", pNumeroLote))
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the lot filter: a value of 0 or less keeps all items, and the WHERE must
    ''' already be written.
    ''' </summary>
    Protected Shared Sub _MontaSqlFiltroitem(pNumeroItem As Integer, pSql As Text.StringBuilder)
        If pNumeroItem > 0 Then
            pSql.AppendLine(String.Format("AND ID.NUMERO_ITEM = {0}", pNumeroItem))
        End If
    End Sub

    ''' <summary>
    ''' Lists the item numbers and descriptions the supplier can contract in the process. It filters
    ''' by expense, funding source and application code (0 means any), plus an optional lot and
    ''' item. The GROUP BY collapses repeated rows that share the same item number and description.
    ''' </summary>
    Public Shared Function RetornaSqlConsultaItemProcessoFornecedor(pDadosContratoCab As clsContratoDadosCabecalho, pCodigoDespesa As Integer, pCodigoFonteRecurso As Integer, pCodigoAplicacao As Integer, pNumeroLote As Integer, pNumeroItem As Integer) As String
        Dim sql As New Text.StringBuilder(String.Empty)
        sql.AppendLine("SELECT ID.NUMERO_ITEM, ID.DESCRICAO_MATERIAL")

        _MontaSqlConsultaComumLoteItemComDespesa(sql, pDadosContratoCab, pCodigoDespesa, pCodigoFonteRecurso, pCodigoAplicacao)

        _MontaSqlFiltroLote(pNumeroLote, sql)
        _MontaSqlFiltroitem(pNumeroItem, sql)

        sql.AppendLine("GROUP BY ID.NUMERO_ITEM, ID.DESCRICAO_MATERIAL")
        Return sql.ToString
    End Function

    ''' <summary>
    ''' Variant without expense filters. It reads VW_INSCON_ITEM_PRODUM directly, applies the common
    ''' WHERE, then the optional lot and item filters.
    ''' </summary>
    Public Shared Function RetornaSqlConsultaItemProcessoFornecedor(pDadosContratoCab As clsContratoDadosCabecalho, pNumeroLote As Integer, pNumeroItem As Integer) As String
        'recebe valores dos filtros
        Dim sql As New Text.StringBuilder(String.Empty)
        sql.AppendLine("SELECT ID.NUMERO_ITEM, ID.DESCRICAO_MATERIAL")
        sql.AppendLine("FROM VW_INSCON_ITEM_PRODUM ID")

        _MontaSqlWhereComumConsulta(sql, pDadosContratoCab, "")

        _MontaSqlFiltroLote(pNumeroLote, sql)
        _MontaSqlFiltroitem(pNumeroItem, sql)

        sql.AppendLine("GROUP BY ID.NUMERO_ITEM, ID.DESCRICAO_MATERIAL")
        Return sql.ToString
    End Function

    ''' <summary>
    ''' Lot version of the expense-filtered item query. It returns distinct lot numbers and
    ''' descriptions and takes only a lot filter, with no item filter.
    ''' </summary>
    Public Shared Function RetornaSqlConsultaLoteProcessoFornecedor(pDadosContratoCab As clsContratoDadosCabecalho, pCodigoDespesa As Integer, pCodigoFonteRecurso As Integer, pCodigoAplicacao As Integer, pNumeroLote As Integer) As String
        Dim sql As New Text.StringBuilder(String.Empty)
        sql.AppendLine("SELECT ID.NUMERO_LOTE, ID.DESCRICAO_LOTE")

        _MontaSqlConsultaComumLoteItemComDespesa(sql, pDadosContratoCab, pCodigoDespesa, pCodigoFonteRecurso, pCodigoAplicacao)

        _MontaSqlFiltroLote(pNumeroLote, sql)
        sql.AppendLine("GROUP BY ID.NUMERO_LOTE, ID.DESCRICAO_LOTE")
        Return sql.ToString
    End Function

    ''' <summary>
    ''' Lot query without expense filters. It reads INSCON_ITEM, unlike the views used by the other
    ''' three builders, and then applies the common WHERE and the optional lot filter.
    ''' </summary>
    Public Shared Function RetornaSqlConsultaLoteProcessoFornecedor(pDadosContratoCab As clsContratoDadosCabecalho, pNumeroLote As Integer) As String
        'recebe valores dos filtros
        Dim sql As New Text.StringBuilder(String.Empty)
        sql.AppendLine("SELECT ID.NUMERO_LOTE, ID.DESCRICAO_LOTE")
        sql.AppendLine("FROM INSCON_ITEM ID")

        _MontaSqlWhereComumConsulta(sql, pDadosContratoCab, "")

        _MontaSqlFiltroLote(pNumeroLote, sql)
        sql.AppendLine("GROUP BY ID.NUMERO_LOTE, ID.DESCRICAO_LOTE")
        Return sql.ToString
    End Function

#End Region

#End Region

#Region "select count Contrato"

    ''' <summary>
    ''' Returns True when the process already has an instrument of the contract type. The enum value
    ''' is cast to Short to write it as a SQL literal.
    ''' </summary>
    Public Shared Function ExisteContratoProcesso(pIdProcesso As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros(String.Format("SELECT ID FROM INSTRUMENTOCONTRATUAL WHERE ID_PROCESSOLICITATORIO = {0} AND tpInstrumentoContratual = {1}", pIdProcesso, CShort(enuTipoInstrumentoContratual.Contrato)))
    End Function

#End Region

#Region "Contrato"
    ''' <summary>
    ''' Holds only the key fields of a loaded contract plus its process id, as returned by
    ''' CarregaContrato.
    ''' </summary>
    Public Class clsContratoRep
        Public Sub New(anoContrato As Short, codigoUG As Short, numeroContrato As Integer, idProcesso As Integer)
            Me.AnoContrato = anoContrato
            Me.CodigoUG = codigoUG
            Me.NumeroContrato = numeroContrato
            Me.IdProcesso = idProcesso
        End Sub
        Public Property AnoContrato As Short
        Public Property CodigoUG As Short
        Public Property NumeroContrato As Integer
        Public Property IdProcesso As Integer
    End Class

    ''' <summary>
    ''' Loads the contract through clsContrato and returns Nothing when no row is found.
    ''' InicializaContainer takes unit, year and number, an order that differs from this method's
    ''' parameters.
    ''' </summary>
    Public Shared Function CarregaContrato(anoContrato As Short, codigoUG As Short, numeroContrato As Integer) As clsContratoRep

        Dim contrato As New clsContrato
        contrato.InicializaContainer(codigoUG, anoContrato, numeroContrato)

        If contrato.Count = 0 Then
            Return Nothing
        End If

        ' The returned values come from the loaded record, not from the arguments. The unit code
        ' is narrowed to Short to fit clsContratoRep.
        Return New clsContratoRep(contrato.dtAnoInstrumentoContratual, CShort(contrato.cdUnidadeGestora), contrato.Numero, contrato.FK_PROCESSOLICITATORIO)

    End Function

#End Region


#Region "Item de Contrato vigente"
    ''' <summary>
    ''' Returns True when any contract row exists for this supplier in the process identified by
    ''' year, type and number. The match goes through the contract's instrument.
    ''' </summary>
    Public Shared Function FornecedorPossuiContrato(
            anoProcesso As Short,
            codigoTipoProcesso As Short,
            numeroProcesso As Integer,
            codigoFornecedor As Integer) As Boolean

        Return clsSQL.ConsultaTemRegistros(String.Format("SELECT C.PKID 
                                             FROM CONTRATO C
                                             INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL   
                                             WHERE IC.dtAnoProcesso = {0} 
                                               AND IC.cdTipoProcesso = {1} 
                                               AND IC.nrProcesso = {2} 
                                               AND IC.cdFornecedor = {3} ",
                                               anoProcesso,
                                               codigoTipoProcesso,
                                               numeroProcesso,
                                               codigoFornecedor))
    End Function

    ''' <summary>
    ''' Same check as FornecedorPossuiContrato, but it counts only contracts whose complement row
    ''' has the Integrado status code. Because of the inner joins, a contract with no complement or
    ''' status row is not counted.
    ''' </summary>
    Public Shared Function FornecedorPossuiContratoIntegradoCP(
            anoProcesso As Short,
            codigoTipoProcesso As Short,
            numeroProcesso As Integer,
            codigoFornecedor As Integer) As Boolean

        Return clsSQL.ConsultaTemRegistros(
            String.Format("SELECT C.PKID 
                                             FROM CONTRATO C
                                             INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL   
                                             INNER JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID
                                             INNER JOIN STATUS_INTEGRACAO_CP SIC ON SIC.ID = CC.ID_STATUS_INTEGRACAO_CP
                                             WHERE IC.dtAnoProcesso = {0} 
                                               AND IC.cdTipoProcesso = {1} 
                                               AND IC.nrProcesso = {2} 
                                               AND IC.cdFornecedor = {3}
                                               AND SIC.CODIGO = {4} ",
                         anoProcesso,
                         codigoTipoProcesso,
                         numeroProcesso,
                         codigoFornecedor,
                         CShort(clsStatusIntegracaoCPRepository.enuStatusIntegracaoCP.Integrado)))
    End Function

    ''' <summary>
    ''' Item-level check that returns True if any CONTRATO_ITEM row matches the process and the
    ''' exact lot and item. Unlike the other checks, it filters the item table's own process columns
    ''' and does not join the instrument.
    ''' </summary>
    Public Shared Function ExisteContrato(
            anoProcesso As Short,
            codigoTipoProcesso As Short,
            numeroProcesso As Integer,
            numeroLote As Integer,
            numeroItem As Integer) As Boolean

        Return clsSQL.ConsultaTemRegistros(String.Format("SELECT PKID 
                                             FROM CONTRATO_ITEM 
                                             WHERE DT_ANO_PROCESSO = {0} 
                                               AND CD_TIPO_PROCESSO = {1} 
                                               AND NR_PROCESSO = {2} 
                                               AND NR_LOTE = {3} 
                                               AND NR_ITEM = {4} ",
                                               anoProcesso,
                                               codigoTipoProcesso,
                                               numeroProcesso,
                                               numeroLote,
                                               numeroItem))
    End Function

    ''' <summary>
    ''' Process-level check that returns True when any contract exists for the process, from any
    ''' supplier.
    ''' </summary>
    Public Shared Function ExisteContrato(
            anoProcesso As Short,
            codigoTipoProcesso As Short,
            numeroProcesso As Integer) As Boolean

        Return clsSQL.ConsultaTemRegistros(String.Format("SELECT C.PKID 
                                             FROM CONTRATO C
                                             INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL   
                                             WHERE IC.dtAnoProcesso = {0} 
                                               AND IC.cdTipoProcesso = {1} 
                                               AND IC.nrProcesso = {2} ",
                                               anoProcesso,
                                               codigoTipoProcesso,
                                               numeroProcesso))
    End Function
#End Region

#Region "Representante"

    ''' <summary>
    ''' Returns the representative codes of the supplier's contracts in the process, sorted
    ''' ascending. There is no DISTINCT, so a code repeats when several contracts share the same
    ''' representative.
    ''' </summary>
    Public Shared Function RetornaListaRepresentantes(
            anoProcesso As Short,
            codigoTipoProcesso As Short,
            numeroProcesso As Integer,
            codigoFornecedor As Integer) As List(Of Integer)

        ' The Using block disposes of the query after the list is built, including on the Return
        ' inside it.
        Using query As clsQuery = clsQuery.NewRaw("")
            query.Append(String.Format(" SELECT R.cdRepresentante
                            FROM CONTRATO C
                            INNER JOIN Representante R on R.ID = C.ID_REPRESENTANTE 
                            INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL
                            WHERE IC.dtAnoProcesso = {0}    
                              AND IC.cdTipoProcesso = {1}    
                              AND IC.nrProcesso = {2}    
                              AND IC.cdFornecedor = {3}    
                            ORDER BY R.cdRepresentante ",
                            anoProcesso,
                            codigoTipoProcesso,
                            numeroProcesso,
                            codigoFornecedor
                            ))
            ' Open must run before ColumnToList reads the cdRepresentante column.
            query.Open()

            Return query.ColumnToList(Of Integer)("cdRepresentante")

        End Using

    End Function
#End Region

End Class
