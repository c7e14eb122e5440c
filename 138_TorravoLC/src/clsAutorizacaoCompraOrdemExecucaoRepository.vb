' Builds SQL text for expense, commitment-request and contract-instrument lookups tied to a
' procurement process, a supplier and a year. The three Sql* functions only return query strings
' for the caller to run, while the four Boolean functions build a query and run it at once through
' clsSQL.ConsultaTemRegistros. Flags on clsProcessoLicitatorio pick the tables, joins and columns:
' registration price, public call for credentialing, concession, and the two price-table discount
' modes. Every argument is written into the SQL as literal text, so list arguments such as
' ugsPermitidas and tiposMaterial must already be valid SQL fragments. The class is stateless, so
' there is no call order to respect.
Imports System.Text
Imports [AS].Comum.modXLIB
Imports [AS].Comum

''' <summary>
''' Holds only Shared members and no fields, so callers use it without creating an instance and no
''' state carries over between calls.
''' </summary>
Public Class clsAutorizacaoCompraOrdemExecucaoRepository

    ''' <summary>
    ''' Returns a query for the distinct cdDespesa and cdUnidadeGestora pairs that the process still
    ''' lacks a matching commitment request for. All three branches return the same two columns, so
    ''' the caller can read the result the same way whatever the process type. tipoMaterial 0 adds
    ''' no material filter.
    ''' </summary>
    Public Shared Function SqlVerificaSeExisteDespesaSemEmpenho(processo As clsProcessoLicitatorio, codigoFornecedor As Integer, anoACOS As Short, tipoMaterialSelecionado As enumTipoMaterial, tipoMaterial As enumTipoMaterial) As String

        ' Registration-price branch: starts from commitment requests whose type CODIGO is 3 for
        ' this process, supplier and year. It then drops any expense that the same process and
        ' supplier also use in a request with a different type code.
        If processo.IsRegistroPreco Then
            ' The function name serves as the accumulator for the SQL text, and this assignment
            ' resets it before the appends begin.
            SqlVerificaSeExisteDespesaSemEmpenho = ""
            SqlVerificaSeExisteDespesaSemEmpenho += " SELECT DISTINCT D.cdDespesa  "
            SqlVerificaSeExisteDespesaSemEmpenho += "   ,D.cdUnidadeGestora  "
            SqlVerificaSeExisteDespesaSemEmpenho += " FROM PEDIDO_EMPENHO  E  "
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = E.ID "
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID "
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN DESPESA D ON D.ID = PED.ID_DESPESA  "
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN InsCon_Item I ON I.ID = PEI.ID_InsCon_Item  "
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN PEDIDO_EMPENHO_TIPO TIPO ON TIPO.ID = E.ID_PEDIDO_EMPENHO_TIPO  "
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = E.ID_PROCESSOLICITATORIO    "
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN Produto PROD ON PROD.cdMaterial = I.Codigo_Material  "

            ' Here the process is matched by its year, number and type through
            ' PROCESSOLICITATORIO, not by PKID as in the other two branches.
            SqlVerificaSeExisteDespesaSemEmpenho += " WHERE pl.dtAnoProcesso = " & processo.DtAnoProcesso
            SqlVerificaSeExisteDespesaSemEmpenho += "   AND PL.nrprocesso = " & processo.NrProcesso
            SqlVerificaSeExisteDespesaSemEmpenho += "   AND pl.cdtipoprocesso = " & processo.cdTipoProcesso
            SqlVerificaSeExisteDespesaSemEmpenho += "   AND E.cd_fornecedor = " & codigoFornecedor
            SqlVerificaSeExisteDespesaSemEmpenho += "   AND e.ANO = " & anoACOS
            SqlVerificaSeExisteDespesaSemEmpenho += "   AND TIPO.CODIGO  = " & 3

            ' MaterialConsumoEItemPatrimonial widens to tpMaterial IN (2,1). Any other nonzero
            ' value is compared with tpMaterial directly.
            If tipoMaterial <> 0 Then
                If tipoMaterial = enumTipoMaterial.MaterialConsumoEItemPatrimonial Then
                    SqlVerificaSeExisteDespesaSemEmpenho += " AND PROD.tpMaterial IN (" & 2 & "," & 1 & ")"
                Else
                    SqlVerificaSeExisteDespesaSemEmpenho += " AND PROD.tpMaterial = " & tipoMaterial
                End If
            End If

            ' The subquery is tied to the outer row through PL and E, not to parameters. It does
            ' not filter by year, so a request of another type in any year still excludes the
            ' expense.
            SqlVerificaSeExisteDespesaSemEmpenho += "   AND D.cdDespesa NOT IN (  "
            SqlVerificaSeExisteDespesaSemEmpenho += "     SELECT D2.cddespesa  "
            SqlVerificaSeExisteDespesaSemEmpenho += "     FROM PEDIDO_EMPENHO  E2  "
            SqlVerificaSeExisteDespesaSemEmpenho += " 	INNER JOIN PEDIDO_EMPENHO_DESPESA PED2 ON PED2.ID_PEDIDO_EMPENHO = E2.ID "
            SqlVerificaSeExisteDespesaSemEmpenho += " 	INNER JOIN DESPESA D2 ON D2.ID = PED2.ID_DESPESA "
            SqlVerificaSeExisteDespesaSemEmpenho += " 	INNER JOIN PEDIDO_EMPENHO_TIPO TIPO2 ON TIPO2.ID = E2.ID_PEDIDO_EMPENHO_TIPO  "
            SqlVerificaSeExisteDespesaSemEmpenho += " 	INNER JOIN PROCESSOLICITATORIO PL2 ON PL2.PKID = E2.ID_PROCESSOLICITATORIO  "
            SqlVerificaSeExisteDespesaSemEmpenho += "     WHERE PL2.dtAnoProcesso = PL.dtAnoProcesso  "
            SqlVerificaSeExisteDespesaSemEmpenho += "       AND PL2.nrprocesso = PL.nrProcesso  "
            SqlVerificaSeExisteDespesaSemEmpenho += "       AND PL2.cdtipoprocesso = PL.cdTipoProcesso  "
            SqlVerificaSeExisteDespesaSemEmpenho += "       AND E2.cd_fornecedor = E.cd_Fornecedor  "
            SqlVerificaSeExisteDespesaSemEmpenho += "       AND TIPO2.CODIGO  <> " & 3
            SqlVerificaSeExisteDespesaSemEmpenho += "     )  "
        ElseIf processo.IsChamamentoPublicoCredenciamento Then
            SqlVerificaSeExisteDespesaSemEmpenho = "SELECT DISTINCT D.cdDespesa, D.cdUnidadeGestora"

            SqlVerificaSeExisteDespesaSemEmpenho += " FROM VW_CREDENCIAMENTO_ITEM_ATUAL CI"
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN ITEMOBJETO IO ON IO.ID = CI.ID_ITEMOBJETO"
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN VW_INSCON_ITEMDESP_ULTOCORRE ID "
            SqlVerificaSeExisteDespesaSemEmpenho += "    ON ID.ID_PROCESSOLICITATORIO = CI.ID_PROCESSOLICITATORIO"
            SqlVerificaSeExisteDespesaSemEmpenho += "   AND ID.NUMERO_LOTE = IO.Lote"
            SqlVerificaSeExisteDespesaSemEmpenho += "   AND ID.NUMERO_ITEM = IO.nrItem"
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN DESPESA D ON D.ID = ID.ID_DESPESA"
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN PRODUTO P ON P.cdMaterial = ID.CODIGO_MATERIAL"

            ' Unlike the registration-price branch, the process is matched by PKID.
            SqlVerificaSeExisteDespesaSemEmpenho += String.Format(" WHERE CI.ID_PROCESSOLICITATORIO = {0}", processo.PKID)

            If tipoMaterial <> 0 Then
                If tipoMaterial = enumTipoMaterial.MaterialConsumoEItemPatrimonial Then
                    SqlVerificaSeExisteDespesaSemEmpenho += " AND P.tpMaterial IN (" & 2 & "," & 1 & ")"
                Else
                    SqlVerificaSeExisteDespesaSemEmpenho += " AND P.tpMaterial = " & tipoMaterial
                End If
            End If

            ' Keeps only credentialing rows whose occurrence type code is 1, and expenses budgeted
            ' in anoACOS.
            SqlVerificaSeExisteDespesaSemEmpenho += String.Format("   AND CI.CODIGO_TIPO_OCORRENCIA = {0}", CShort(1))
            SqlVerificaSeExisteDespesaSemEmpenho += String.Format("   AND D.dtAno = {0}", anoACOS)
            ' Drops an expense as soon as any commitment request of this process uses it, whatever
            ' its type or supplier.
            SqlVerificaSeExisteDespesaSemEmpenho += " AND D.cdDespesa NOT IN ("
            SqlVerificaSeExisteDespesaSemEmpenho += " 		SELECT DISTINCT D2.cdDespesa"
            SqlVerificaSeExisteDespesaSemEmpenho += " 		FROM PEDIDO_EMPENHO E"
            SqlVerificaSeExisteDespesaSemEmpenho += " 		INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = E.ID"
            SqlVerificaSeExisteDespesaSemEmpenho += " 		INNER JOIN DESPESA D2 ON D2.ID = PED.ID_DESPESA"
            SqlVerificaSeExisteDespesaSemEmpenho += " 		WHERE E.ID_PROCESSOLICITATORIO = CI.ID_PROCESSOLICITATORIO)    "
        Else
            ' Default branch: starts from the supplier's winning proposals (inVencedor 'S') and
            ' reaches expenses through the item-expense view matched on process, lot and item
            ' number.
            SqlVerificaSeExisteDespesaSemEmpenho = ""

            SqlVerificaSeExisteDespesaSemEmpenho += " SELECT DISTINCT D.cdDespesa "
            SqlVerificaSeExisteDespesaSemEmpenho += " 	,D.cdUnidadeGestora "
            SqlVerificaSeExisteDespesaSemEmpenho += " FROM Proposta P "
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN VW_InsCon_Item_Despesa ID ON ID.ID_ProcessoLicitatorio = P.FK_Processo_Licitatorio "
            SqlVerificaSeExisteDespesaSemEmpenho += " 	AND ID.Numero_Lote = P.Lote "
            SqlVerificaSeExisteDespesaSemEmpenho += " 	AND ID.Numero_Item = P.nrItemProposta "
            ' The inner join to the latest-occurrence view keeps only item-expense rows that
            ' appear there. The Quantidade > 0 condition below then drops items whose latest
            ' occurrence has no quantity.
            SqlVerificaSeExisteDespesaSemEmpenho += " inner join VW_InsCon_ItemDesp_UltOcorre OC on OC.ID = ID.ID "
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN DESPESA D ON D.ID = ID.ID_DESPESA "
            SqlVerificaSeExisteDespesaSemEmpenho += " INNER JOIN PRODUTO PROD ON PROD.cdMaterial = ID.Codigo_Material "

            SqlVerificaSeExisteDespesaSemEmpenho += " WHERE P.FK_Processo_Licitatorio = " & processo.PKID
            SqlVerificaSeExisteDespesaSemEmpenho += " 	AND P.cdfornecedor = " & codigoFornecedor
            If tipoMaterial <> 0 Then
                If tipoMaterial = enumTipoMaterial.MaterialConsumoEItemPatrimonial Then
                    SqlVerificaSeExisteDespesaSemEmpenho += " AND PROD.tpMaterial IN (" & 2 & "," & 1 & ")"
                Else
                    SqlVerificaSeExisteDespesaSemEmpenho += " AND PROD.tpMaterial = " & tipoMaterial
                End If
            End If
            SqlVerificaSeExisteDespesaSemEmpenho += " 	AND P.inVencedor = 'S' "
            SqlVerificaSeExisteDespesaSemEmpenho += " 	AND D.dtAno = " & anoACOS
            SqlVerificaSeExisteDespesaSemEmpenho += " 	AND OC.Quantidade > 0 "
            ' As in the credentialing branch, any commitment request of the process that uses the
            ' expense removes it, without regard to supplier or type.
            SqlVerificaSeExisteDespesaSemEmpenho += " 	AND D.cdDespesa NOT IN ( "
            SqlVerificaSeExisteDespesaSemEmpenho += " 		SELECT DISTINCT D2.cdDespesa "
            SqlVerificaSeExisteDespesaSemEmpenho += " 		FROM PEDIDO_EMPENHO  E "
            SqlVerificaSeExisteDespesaSemEmpenho += " 		INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = E.ID "
            SqlVerificaSeExisteDespesaSemEmpenho += " 		INNER JOIN DESPESA D2 ON D2.ID = PED.ID_DESPESA 		 "
            SqlVerificaSeExisteDespesaSemEmpenho += " 		WHERE E.ID_PROCESSOLICITATORIO = P.FK_PROCESSO_LICITATORIO ) "
        End If
    End Function

    ''' <summary>
    ''' Returns a query listing the commitment-request items of the process for one supplier and
    ''' year, excluding request type code 3. Each row carries its remaining quantity and unit value
    ''' and the totals already authorized in contract instruments of type tipoIC.
    ''' IsMaiorDescontoTabela switches the item source from PEDIDO_EMPENHO_ITEM to
    ''' PEDIDO_EMPENHO_TABELA with price-table data. ugsPermitidas goes inside parentheses, while
    ''' tiposMaterial must bring its own.
    ''' </summary>
    Public Shared Function SqlPedidoEmpenhoDespesaItem(processo As clsProcessoLicitatorio, codigoFornecedor As Integer, anoACOS As Short, regraValor As enuTipoRegraValorACOS, ordem As Integer, tipoIC As enuTipoInstrumentoContratual, somenteComSaldo As Boolean, ugsPermitidas As String, tiposMaterial As String, dataACOS As Date) As String
        Dim sql As New StringBuilder

        sql.AppendLine("Select E.ANO As dtAnoEmpenho")
        sql.AppendLine("     , E.NUMERO As nrEmpenho")
        ' Reports type code 3 as 1 and passes any other code through unchanged.
        sql.AppendLine("     , Case When TIPO.CODIGO <> 3 Then TIPO.CODIGO  Else 1  End IDTIPOEMPENHO")
        sql.AppendLine("     , FO.cdFonteRecurso")
        sql.AppendLine("     , CO.cdAplicacao")
        sql.AppendLine("     , D.cdDespesa")
        sql.AppendLine("     , D.id As idDespesa")

        ' In price-table mode, lot and item come from the request-table row itself, because there
        ' is no InsCon_Item to join.
        If Not processo.IsMaiorDescontoTabela Then
            sql.AppendLine("     , I.Numero_Item as nrItem")
            sql.AppendLine("     , I.Numero_Lote as Lote")
        Else
            sql.AppendLine("     , PEI.NUMERO_ITEM As nrItem")
            sql.AppendLine("     , PEI.LOTE")
            sql.AppendLine("     , 0 As Ordem")
        End If

        sql.AppendLine("     , E.OBSERVACAO As dsObservacao")
        sql.AppendLine("     , D.cdOrgaoReduzido")
        sql.AppendLine("     , D.cdUnidadeGestora")
        sql.AppendLine("     , O.nmOrgao")
        sql.AppendLine("     , C.DsCategoriaEconomica")

        If Not processo.IsMaiorDescontoTabela Then
            ' Remaining quantity is the requested quantity minus the annulled quantity. For
            ' example, 10 requested with 3 annulled gives 7, and with no annulment row COALESCE
            ' keeps 10.
            sql.AppendLine("     , PEI.QUANTIDADE - COALESCE(PEAI.qtdeAnulada, 0) As qtdeItem")

            ' PedidoEmpenho rule: when TE.CODIGO is 1 the full unit value is kept, otherwise
            ' annulled value is subtracted. For example, with VALOR_UNITARIO 500 and vlAnulado
            ' 120, code 2 gives 380 and code 1 gives 500.
            If regraValor = enuTipoRegraValorACOS.PedidoEmpenho Then
                sql.AppendLine(String.Format("     , PEI.VALOR_UNITARIO - CASE WHEN TE.CODIGO = {0} THEN 0 ELSE COALESCE(PEAI.vlAnulado, 0) END AS VALOR_UNITARIO", CShort(1)))
                sql.AppendLine("     , 0 As ORDEM")
            ElseIf processo.IsChamamentoPublicoCredenciamento Then
                sql.AppendLine("     , VR.VALOR_REFERENCIA as VALOR_UNITARIO")
                sql.AppendLine("     , 1 as ORDEM")
            Else
                ' When TE.CODIGO is 1, the classified proposal value is used unless an addition
                ' occurrence exists, in which case the occurrence's unit value is used. Other
                ' codes use the request value minus the annulled value. CP, IO and AIO are joined
                ' below only when regraValor is Reajuste. ORDEM falls back to 1 when no
                ' classification row matches.
                sql.AppendLine(String.Format("     , CASE WHEN TE.CODIGO = {0} THEN", CShort(1)))
                sql.AppendLine("          CASE WHEN AIO.ID IS NULL THEN  CP.vlCotacaoProposta ELSE IO.VALOR_UNITARIO END")
                sql.AppendLine("       ELSE PEI.VALOR_UNITARIO - COALESCE(PEAI.vlAnulado, 0) END as VALOR_UNITARIO")
                sql.AppendLine("     , COALESCE(CP.ORDEM,1) AS ORDEM")
            End If
        Else
            sql.AppendLine("     , PEI.QUANTIDADE - COALESCE(PEAI.qtdeAnulada, 0) As qtdeItem")
            sql.AppendLine("     , PEI.VALOR_UNITARIO AS VALOR_UNITARIO")
            sql.AppendLine("     , 0 As ORDEM")
            sql.AppendLine("     , TP.PKID AS ID_TP")
            sql.AppendLine("     , TPI.PKID AS ID_TPI")
            sql.AppendLine("     , TP.DT_INICIO_VIGENCIA")
            sql.AppendLine("     , TP.DT_FINAL_VIGENCIA")
            sql.AppendLine("     , TP.CD_TABELA")
            sql.AppendLine("     , TP.DS_TABELA")
            sql.AppendLine("     , PEI.ID_TABELA_PRECO_PROCESSO")
        End If

        sql.AppendLine("     , TE.CODIGO As TP_EXECUCAO")
        sql.AppendLine("     , p.daMaterial")
        sql.AppendLine("     , p.cdMaterial")
        sql.AppendLine("     , UM.sgUnidadeMedida")
        sql.AppendLine("     , COALESCE(AUTORIZADO.qtdeautorizado,0) AS qtdeautorizado")
        sql.AppendLine("     , COALESCE(AUTORIZADO.vlautorizado,0) AS vlautorizado")
        sql.AppendLine("     , PEI.ID AS IdPedidoEmpenhoItem")


        sql.AppendLine("  FROM PEDIDO_EMPENHO E")

        sql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA PED")
        sql.AppendLine("    On PED.ID_PEDIDO_EMPENHO = E.ID")

        ' LEFT JOINs keep requests that have no items at this stage. The INNER JOIN on
        ' TIPO_EXECUCAO further down still removes rows without an item.
        If Not processo.IsMaiorDescontoTabela Then
            sql.AppendLine(" LEFT JOIN PEDIDO_EMPENHO_ITEM PEI On PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
            sql.AppendLine(" LEFT JOIN InsCon_Item I On I.ID = PEI.ID_InsCon_Item")
            sql.AppendLine(" LEFT JOIN Produto P On P.cdMaterial = I.Codigo_Material")
        Else
            sql.AppendLine(" LEFT JOIN PEDIDO_EMPENHO_TABELA PEI On PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
            sql.AppendLine(" LEFT JOIN TABELA_PRECO_ITEM TPI On TPI.PKID = PEI.ID_TABELA_PRECO_ITEM")
            sql.AppendLine(" LEFT JOIN TABELA_PRECO TP ON TP.PKID = TPI.FK_TABELA_PRECO")
            sql.AppendLine(" LEFT JOIN Produto P On P.cdMaterial = TPI.CD_PRODUTO")
        End If

        If Not processo.IsMaiorDescontoTabela Then
            If regraValor = enuTipoRegraValorACOS.Reajuste Then
                If processo.IsChamamentoPublicoCredenciamento Then
                    ' Adds join text built for dataACOS with item alias "I". It must define the VR
                    ' alias that the credentialing value column reads.
                    sql.AppendLine(clsManutencaoValorReferenciaRepository.RetornaSqlUltimoValorReferenciaPorData(dataACOS, "I"))
                Else
                    sql.AppendLine("  LEFT JOIN CLASSIFICACAOPROPOSTA CP")
                    sql.AppendLine("    ON I.Numero_Lote = CP.Lote")
                    sql.AppendLine("   AND I.Numero_Item = CP.nrItem")
                    sql.AppendLine("   AND I.ID_ProcessoLicitatorio = CP.FK_Processo_Licitatorio")
                    sql.AppendLine("   AND E.cd_Fornecedor = CP.cdFornecedor")
                    ' Restricts the classification to the rank in ordem. When no row of that rank
                    ' exists, the LEFT JOIN leaves CP null and the ORDEM column falls back to 1.
                    sql.AppendLine(String.Format("   AND CP.Ordem = {0}", ordem))
                    sql.AppendLine("  LEFT JOIN INSCON_ITEM_OCORRENCIA IO ON IO.ID_INSCON_ITEM = I.ID")
                    sql.AppendLine("  LEFT JOIN INSCON_ADICAO_ITEM_OCORRENCIA AIO ON AIO.ID_INSCON_ITEM_OCORRENCIA = IO.ID")
                End If
            End If
        End If

        sql.AppendLine("  LEFT JOIN despesa D On D.ID = PED.ID_DESPESA")
        sql.AppendLine("  LEFT JOIN FONTERECURSO FO On FO.ID = PED.ID_FONTERECURSO")
        sql.AppendLine("  LEFT JOIN CODIGOAPLICACAO CO On CO.ID = PED.ID_CODIGOAPLICACAO")

        ' Orgao and CategoriaEconomica are keyed per year, so the expense year is part of both
        ' joins.
        sql.AppendLine("  LEFT JOIN Orgao O On D.cdOrgaoReduzido = O.cdOrgaoReduzido")
        sql.AppendLine("   And D.dtano = O.dtano")

        sql.AppendLine("  LEFT JOIN CategoriaEconomica C On D.cdCategoriaEconomica = C.cdCategoriaEconomica")
        sql.AppendLine("   And D.dtano = C.dtano")

        sql.AppendLine("  LEFT JOIN PROCESSOLICITATORIO PL On PL.PKID = E.ID_PROCESSOLICITATORIO")
        sql.AppendLine("  LEFT JOIN PEDIDO_EMPENHO_TIPO TIPO On TIPO.ID = E.ID_PEDIDO_EMPENHO_TIPO")
        ' Because this is an INNER JOIN on a PEI column, request rows whose item-side LEFT JOIN
        ' found nothing are dropped here.
        sql.AppendLine(" INNER JOIN TIPO_EXECUCAO TE On TE.ID = PEI.ID_TIPO_EXECUCAO")

        ' Annulment joins come from the table or item annulment repositories, passing "PEI.ID" so
        ' they bind to whichever request-item table PEI stands for. The PEAI alias read in the
        ' select list and the PEAIV alias read in the balance filter must come from this join
        ' text.
        If processo.IsMaiorDescontoTabela Then
            sql.AppendLine(clsPEAnulacaoTabelaRepository.MontaSQLJoin("PEI.ID", True))
            sql.AppendLine(clsPEAnulacaoTabelaRepository.MontaSQLJoinTipoAnulacaoPorValor("PEI.ID"))
        Else
            sql.AppendLine(clsPEAnulacaoItemRepository.MontaSQLJoin("TE.CODIGO", "PEI.ID", False, True))
            sql.AppendLine(clsPEAnulacaoItemRepository.MontaSQLJoinTipoAnulacaoPorValor("PEI.ID"))
        End If

        sql.AppendLine("  LEFT JOIN UnidadeMedida UM On UM.cdUnidadeMedida = P.cdUnidadeMedida")


        ' Derived table AUTORIZADO sums the quantities and values already placed in contract
        ' instrument items of type tipoIC. It groups per lot, item, commitment year and number,
        ' plus price-table item in table mode. For example, two instrument items of 3 and 2 units
        ' for the same commitment item give qtdeautorizado 5.
        sql.AppendLine(" LEFT JOIN (")
        sql.AppendLine(" Select Sum(IIC.qtitem) As qtdeautorizado")
        sql.AppendLine(" 	  , Sum(IIC.vlItem) As vlautorizado")
        sql.AppendLine(" 	  , IIC.Lote")
        sql.AppendLine(" 	  , IIC.nrItem")
        sql.AppendLine(" 	  , E.ANO")
        sql.AppendLine(" 	  , E.NUMERO")

        If processo.IsMaiorDescontoTabela Then
            sql.AppendLine(" 	  , PET.ID_TABELA_PRECO_ITEM")
        End If

        sql.AppendLine("  FROM PEDIDO_EMPENHO  E")
        sql.AppendLine("  LEFT JOIN PEDIDO_EMPENHO_DESPESA PED On PED.ID_PEDIDO_EMPENHO = E.ID")
        ' PL is joined so that the instrument below must belong to the same process number, type
        ' and year as the commitment.
        sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL On PL.PKID = E.ID_PROCESSOLICITATORIO")
        sql.AppendLine(" INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO ICE On ICE.nr_empenho = E.NUMERO")
        sql.AppendLine("   And ICE.DT_ANO_EMPENHO = E.ANO")

        If Not processo.IsMaiorDescontoTabela Then
            sql.AppendLine("  LEFT JOIN PEDIDO_EMPENHO_ITEM PEI On PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
            sql.AppendLine("  LEFT JOIN InsCon_Item I On I.ID = PEI.ID_InsCon_Item")
            ' Instrument items are matched to the commitment item by item number and lot, through
            ' the ICE link on commitment number and year.
            sql.AppendLine(" INNER JOIN iteminstrumentocontratual IIC On IIC.FK_INSTRUMENTO_CONTRATUAL_EMPENHO = ICE.PKID")
            sql.AppendLine("   And IIC.nrItem = I.Numero_Item")
            sql.AppendLine("   And IIC.Lote = I.Numero_Lote")
        Else
            sql.AppendLine("  LEFT JOIN PEDIDO_EMPENHO_TABELA PET On PET.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
            sql.AppendLine("  LEFT JOIN TABELA_PRECO_ITEM TPI On TPI.PKID = PET.ID_TABELA_PRECO_ITEM")
            sql.AppendLine(" INNER JOIN iteminstrumentocontratual IIC On IIC.FK_INSTRUMENTO_CONTRATUAL_EMPENHO = ICE.PKID")
            sql.AppendLine("   And IIC.nrItem = PET.NUMERO_ITEM")
            sql.AppendLine("   And IIC.Lote = PET.Lote")
            ' In table mode the price-table item is part of the match, so the same lot and item
            ' under different table items are summed separately.
            sql.AppendLine("   And IIC.FK_TABELA_PRECO_ITEM = PET.ID_TABELA_PRECO_ITEM")
        End If

        sql.AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL IC On ICE.NR_INSTRUMENTO_CONTRATUAL = IC.nrInstrumentoContratual")
        sql.AppendLine("   And ICE.DT_ANO_INSTRUMENTO_CONTRATUAL = IC.dtAnoInstrumentoContratual")
        sql.AppendLine("   And ICE.TP_INSTRUMENTO_CONTRATUAL = IC.tpInstrumentoContratual")
        sql.AppendLine("   And ICE.CD_UG = IC.cdUnidadeGestora")
        sql.AppendLine("   And PL.nrProcesso = IC.nrProcesso")
        sql.AppendLine("   And PL.cdTipoProcesso = IC.cdTipoProcesso")
        sql.AppendLine("   And PL.dtAnoProcesso = IC.dtAnoProcesso")

        ' CShort turns the tipoIC enum into its numeric code for the SQL literal.
        sql.AppendLine(String.Format(" WHERE IC.tpInstrumentoContratual = {0}", CShort(tipoIC)))
        sql.AppendLine(" GROUP BY IIC.lote, IIC.nritem, E.ANO, E.NUMERO")

        If processo.IsMaiorDescontoTabela Then
            sql.AppendLine(" 	, PET.ID_TABELA_PRECO_ITEM")
        End If

        ' The derived table is joined back per commitment and item. Rows with nothing authorized
        ' get null here, which the select list turns into 0 through COALESCE.
        sql.AppendLine(" ) As AUTORIZADO")
        sql.AppendLine("  ON E.ANO = AUTORIZADO.ANO")
        sql.AppendLine(" AND E.NUMERO = AUTORIZADO.NUMERO")

        If Not processo.IsMaiorDescontoTabela Then
            sql.AppendLine(" AND I.Numero_Lote = AUTORIZADO.Lote")
            sql.AppendLine(" AND I.Numero_Item = AUTORIZADO.nrItem")
        Else
            sql.AppendLine(" AND PEI.LOTE = AUTORIZADO.Lote")
            sql.AppendLine(" AND PEI.NUMERO_ITEM = AUTORIZADO.nrItem")
            sql.AppendLine(" AND PEI.ID_TABELA_PRECO_ITEM = AUTORIZADO.ID_TABELA_PRECO_ITEM")
        End If

        sql.AppendLine(String.Format(" WHERE PL.PKID = {0}", processo.PKID))
        sql.AppendLine(String.Format("   And E.cd_Fornecedor = {0}", codigoFornecedor))
        ' ugsPermitidas is written inside parentheses, so it must be a bare comma list such as
        ' "1,2". tiposMaterial is written right after IN, so it must include its own parentheses,
        ' such as "(1,2)".
        sql.AppendLine(String.Format("   And D.cdUnidadeGestora In ({0})", ugsPermitidas))
        sql.AppendLine(String.Format("   And P.tpMaterial In {0}", tiposMaterial))
        ' The commitment year and the expense year must both equal anoACOS.
        sql.AppendLine(String.Format("   And E.ANO = {0}", anoACOS))
        sql.AppendLine(String.Format("   And D.dtAno  = {0}", anoACOS))
        sql.AppendLine(String.Format("   And TIPO.CODIGO <> {0}", CShort(3)))

        ' Keeps only items with balance left. For TE.CODIGO 1, value annulments are turned into
        ' units by rounding up; for example, QUANTIDADE 10, qtdeAnulada 2 and vlAnulado 250 at
        ' unit value 100 give 10 - (2 + 3) = 5, so the row stays while less than 5 is authorized.
        ' For code 2, the authorized value is compared with VALOR_UNITARIO minus both annulled
        ' values; for example, 1000 - (100 + 50) = 850.
        If somenteComSaldo Then
            sql.AppendLine(" And ((TE.CODIGO = 1 And COALESCE(AUTORIZADO.qtdeautorizado,0) < (PEI.QUANTIDADE - (COALESCE(PEAI.qtdeAnulada, 0) + CEILING(COALESCE(PEAIV.vlAnulado, 0) / PEI.VALOR_UNITARIO)))) Or (TE.CODIGO = 2 And COALESCE(AUTORIZADO.vlautorizado,0) < (PEI.VALOR_UNITARIO - (COALESCE(PEAI.vlAnulado, 0) + COALESCE(PEAIV.vlAnulado, 0)))))")
        End If

        ' Rows come out grouped by commitment year and then commitment number.
        sql.AppendLine(" ORDER BY E.ANO")
        sql.AppendLine(" 	    , E.NUMERO")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Returns a query listing the items of a process's commitment requests for one year, excluding
    ''' request type code 3, with remaining quantity and estimated value. It applies a supplier and
    ''' winner check that depends on the process type. Columns and item joins follow
    ''' UtilizaDescontoSobreTabela, while the annulment join follows IsMaiorDescontoTabela.
    ''' listaTpsMaterias must carry its own parentheses, and ugsPermitidas must not.
    ''' </summary>
    Public Shared Function SqlPedidoEmpenhoDespesaItemValidacoes(processo As clsProcessoLicitatorio, codigoFornecedor As Integer, anoACOS As Short, listaTpsMaterias As String, ugsPermitidas As String, dataACOS As Date) As String
        Dim sql As New StringBuilder

        sql.AppendLine("Select E.NUMERO As NREMPENHO, E.ORDEM")

        ' With the table discount off, lot data and the unit price come from the contract item and
        ' the request item. With it on, they come from the request-table row and the process price
        ' table.
        If Not processo.UtilizaDescontoSobreTabela Then
            sql.AppendLine("     , I.Numero_Item As nrItemProposta")
            sql.AppendLine("     , I.Numero_Lote As lote")
            sql.AppendLine("     , I.Descricao_Lote As nmLote")
            sql.AppendLine("     , PEI.VALOR_UNITARIO As vlCotacaoProposta")
        Else
            sql.AppendLine("     , PEI.LOTE")
            sql.AppendLine("     , PEI.NUMERO_ITEM As nrItemProposta")
            sql.AppendLine("     , TRP.NM_LOTE As NMLOTE")
            sql.AppendLine("     , TP.CD_TABELA")
            sql.AppendLine("     , TP.DS_TABELA")
        End If

        sql.AppendLine("     , PEI.QUANTIDADE - COALESCE(PEAI.qtdeAnulada, 0) As qtdeItem")
        sql.AppendLine("     , P.cdMaterial")
        sql.AppendLine("     , D.cdDespesa")
        sql.AppendLine("     , FO.cdFonteRecurso")
        sql.AppendLine("     , CO.cdAplicacao")
        sql.AppendLine("     , P.daMaterial")
        sql.AppendLine("     , TIPO.CODIGO As idTipoEmpenho")
        sql.AppendLine("     , UM.sgUnidadeMedida")
        ' Estimated value follows the same rule as the PedidoEmpenho value in
        ' SqlPedidoEmpenhoDespesaItem: annulled value is subtracted only when TE.CODIGO is not 1.
        sql.AppendLine(String.Format("     , PEI.VALOR_UNITARIO - CASE WHEN TE.CODIGO = {0} THEN 0 ELSE COALESCE(PEAI.vlAnulado, 0) END As VALOR_ESTIMADO", CShort(1)))
        sql.AppendLine("     , TE.CODIGO As TP_EXECUCAO")

        sql.AppendLine("  FROM PEDIDO_EMPENHO E")
        sql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA PED On PED.ID_PEDIDO_EMPENHO = E.ID")
        sql.AppendLine(" INNER JOIN DESPESA D On D.ID = PED.ID_DESPESA")
        sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL On PL.PKID = E.ID_PROCESSOLICITATORIO")
        sql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_TIPO TIPO On TIPO.ID = E.ID_PEDIDO_EMPENHO_TIPO")

        If Not processo.UtilizaDescontoSobreTabela Then
            sql.AppendLine(" LEFT JOIN PEDIDO_EMPENHO_ITEM PEI On PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
            sql.AppendLine(" LEFT JOIN InsCon_Item I On I.ID = PEI.ID_InsCon_Item")
            sql.AppendLine(" LEFT JOIN Produto P On P.cdMaterial = I.Codigo_Material")

            ' The proposal join is skipped for credentialing, and the winner filter below also
            ' skips credentialing, so PR is never read when it is absent.
            If Not processo.IsChamamentoPublicoCredenciamento Then
                sql.AppendLine(" LEFT JOIN PROPOSTA PR On PR.FK_PROCESSO_LICITATORIO = E.ID_PROCESSOLICITATORIO")
                sql.AppendLine("  And PR.cdFornecedor = E.CD_FORNECEDOR")
                sql.AppendLine("  And PR.Lote = I.Numero_Lote")
                sql.AppendLine("  And PR.nrItemProposta = I.Numero_Item")
            End If

            ' The addition occurrence joins let an item pass the winner filter without a winning
            ' proposal. In that case the supplier check uses AI.CODIGO_FORNECEDOR.
            sql.AppendLine(" LEFT JOIN INSCON_ITEM_OCORRENCIA IO On IO.ID_INSCON_ITEM = I.ID")
            sql.AppendLine(" LEFT JOIN INSCON_ADICAO_ITEM_OCORRENCIA AIO On AIO.ID_INSCON_ITEM_OCORRENCIA = IO.ID")
            sql.AppendLine(" LEFT JOIN INSCON_ADICAO_ITEM AI On AI.ID = AIO.ID_INSCON_ADICAO_ITEM")
        Else
            sql.AppendLine(" LEFT JOIN PEDIDO_EMPENHO_TABELA PEI On PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
            sql.AppendLine(" LEFT JOIN TABELA_PRECO_ITEM TPI On TPI.PKID = PEI.ID_TABELA_PRECO_ITEM")
            sql.AppendLine(" LEFT JOIN TABELA_PRECO TP On TP.PKID = TPI.FK_TABELA_PRECO")
            sql.AppendLine(" LEFT JOIN PRODUTO P On P.cdMaterial = TPI.CD_PRODUTO")
            sql.AppendLine(" LEFT JOIN PROPOSTA PR On PR.FK_PROCESSO_LICITATORIO = E.ID_PROCESSOLICITATORIO")
            sql.AppendLine(" 					 And PR.cdFornecedor = E.CD_FORNECEDOR")
            sql.AppendLine(" 					 And PR.LOTE = PEI.LOTE")
            sql.AppendLine(" 					 And PR.nrItemProposta = PEI.NUMERO_ITEM")
            sql.AppendLine(" LEFT JOIN TABELA_PRECO_PROCESSO TRP On TRP.PKID  = PEI.ID_TABELA_PRECO_PROCESSO")
        End If

        sql.AppendLine(" LEFT JOIN UnidadeMedida UM On UM.cdUnidadeMedida = P.cdUnidadeMedida")
        sql.AppendLine(" LEFT JOIN FONTERECURSO FO On FO.ID = PED.ID_FONTERECURSO")
        sql.AppendLine(" LEFT JOIN CODIGOAPLICACAO CO On CO.ID = PED.ID_CODIGOAPLICACAO")
        sql.AppendLine(" INNER JOIN TIPO_EXECUCAO TE On TE.ID = PEI.ID_TIPO_EXECUCAO")

        ' Both annulment variants supply the PEAI alias read in qtdeItem and VALOR_ESTIMADO.
        If processo.IsMaiorDescontoTabela Then
            sql.AppendLine(clsPEAnulacaoTabelaRepository.MontaSQLJoin("PEI.ID", True))
        Else
            sql.AppendLine(clsPEAnulacaoItemRepository.MontaSQLJoin("TE.CODIGO", "PEI.ID", False, True))
        End If

        ' Besides dropping zero-quantity items, this also drops rows whose item-side LEFT JOIN
        ' found nothing, because a null quantity fails the comparison.
        sql.AppendLine(" WHERE PEI.QUANTIDADE > 0")

        ' Concession and credentialing processes skip the winner requirement. Other processes need
        ' a winning proposal, or an addition occurrence when the table discount is off.
        If Not processo.IsChamamentoPublicoCredenciamento AndAlso Not processo.IsConcessao Then
            sql.AppendLine(" 	And (PR.inVencedor = 'S'")

            If Not processo.UtilizaDescontoSobreTabela Then
                sql.AppendLine("        OR AIO.ID IS NOT NULL")
            End If

            sql.AppendLine("        )")
        End If

        sql.AppendLine("   AND TIPO.CODIGO <> 3")
        sql.AppendLine(String.Format("   AND PL.PKID = {0}", processo.PKID))

        ' For credentialing and concession processes no supplier condition is added, so
        ' codigoFornecedor has no effect there. Otherwise the supplier comes from the addition
        ' when there is one, or else from the proposal.
        If Not processo.IsConcessao AndAlso Not processo.IsChamamentoPublicoCredenciamento Then
            If Not processo.UtilizaDescontoSobreTabela Then
                sql.AppendLine(String.Format("   AND CASE WHEN AI.ID IS NULL THEN PR.cdFornecedor ELSE AI.CODIGO_FORNECEDOR END = {0}", codigoFornecedor))
            Else
                sql.AppendLine(String.Format("   AND PR.cdFornecedor = {0}", codigoFornecedor))
            End If
        End If

        sql.AppendLine(String.Format("   AND E.ANO = {0}", anoACOS))
        sql.AppendLine(String.Format("   AND P.tpMaterial IN {0}", listaTpsMaterias))
        sql.AppendLine(String.Format("   AND D.cdUnidadeGestora  in ({0})", ugsPermitidas))

        Return sql.ToString
    End Function


    ''' <summary>
    ''' Reports whether any contract instrument item exists for the lot and item of the process,
    ''' which is identified by year, type and number, restricted to instrument types 3 and 4. TOP 1
    ''' stops at the first match, and the Boolean from clsSQL.ConsultaTemRegistros is returned
    ''' unchanged.
    ''' </summary>
    Public Shared Function ExisteInstrumentoContratual(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, numeroLote As Integer, numeroItem As Integer) As Boolean
        Dim sql As String = String.Format(" SELECT TOP 1 IIC.ID
                                              FROM ITEMINSTRUMENTOCONTRATUAL IIC
                                              INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.dtAnoInstrumentoContratual = IIC.dtAnoInstrumentoContratual
                                                                                 AND IC.tpInstrumentoContratual = IIC.tpInstrumentoContratual
                                                                                 AND IC.nrInstrumentoContratual = IIC.nrInstrumentoContratual
                                                                                 AND IC.cdUnidadeGestora = IIC.cdUnidadeGestora
                                              WHERE IC.dtAnoProcesso = {0}
                                                AND IC.cdTipoProcesso = {1} 
                                                AND IC.nrProcesso = {2} 
                                                AND IIC.Lote = {3} 
                                                AND IIC.nrItem = {4} 
                                                AND IC.tpInstrumentoContratual IN ({5},{6}) ", anoProcesso, codigoTipoProcesso, numeroProcesso, numeroLote, numeroItem, CShort(3), CShort(4))
        Return clsSQL.ConsultaTemRegistros(sql, Nothing)
    End Function

    ''' <summary>
    ''' Same check as ExisteInstrumentoContratual, but at instrument level for one supplier instead
    ''' of a lot and item.
    ''' </summary>
    Public Shared Function FornecedorPossuiInstrumentoContratual(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, codigoFornecedor As Integer) As Boolean
        Dim sql As String = String.Format(" SELECT TOP 1 IC.ID
                                              FROM INSTRUMENTOCONTRATUAL IC
                                              WHERE IC.dtAnoProcesso = {0}
                                                AND IC.cdTipoProcesso = {1} 
                                                AND IC.nrProcesso = {2} 
                                                AND IC.cdFornecedor = {3} 
                                                AND IC.tpInstrumentoContratual IN ({4},{5}) ", anoProcesso, codigoTipoProcesso, numeroProcesso, codigoFornecedor, CShort(3), CShort(4))
        Return clsSQL.ConsultaTemRegistros(sql, Nothing)
    End Function

    ''' <summary>
    ''' Looks for a supplier's integration rows with received quantity above zero that also match an
    ''' ItemEntregue row by instrument, supplier, lot and item. ItemEntregue is read from the
    ''' database named in glbSistema.IntegracaoCM.NomeBase through the db..table form, which uses
    ''' that database's default schema.
    ''' </summary>
    Public Shared Function FornecedorPossuiInstrumentoContratualEntregueCM(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, codigoFornecedor As Integer) As Boolean
        Dim sql As String = String.Format(" SELECT TOP 1 IIP.ID
                                              FROM IntegraInstrumentoPedido IIP
                                              INNER JOIN {0}..ItemEntregue IE ON IE.dtAnoInstrumentoContratual = IIP.dtAnoInstrumentoContratual
                                                                                                            AND IE.nrInstrumentoContratual = IIP.nrInstrumentoContratual 
                                                                                                            AND IE.cdFornecedor = IIP.cdFornecedor
                                                                                                            AND IE.LoteAC = IIP.Lote
                                                                                                            AND IE.nrItemAC = IIP.nrItem
                                              WHERE IIP.dtAnoProcesso = {1}
                                                AND IIP.cdTipoProcesso = {2} 
                                                AND IIP.nrProcesso = {3} 
                                                AND IIP.cdFornecedor = {4} 
                                                AND COALESCE(IIP.qtdeRecebida, 0) > 0 ", glbSistema.IntegracaoCM.NomeBase, anoProcesso, codigoTipoProcesso, numeroProcesso, codigoFornecedor)
        Return clsSQL.ConsultaTemRegistros(sql, Nothing)
    End Function

    ''' <summary>
    ''' Same delivered-item check as FornecedorPossuiInstrumentoContratualEntregueCM, narrowed to
    ''' one lot and item instead of one supplier, so any supplier's delivery counts.
    ''' </summary>
    Public Shared Function ExisteInstrumentoContratualEntregueCM(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, numeroLote As Integer, numeroItem As Integer) As Boolean
        Dim sql As String = String.Format(" SELECT TOP 1 IIP.ID
                                              FROM IntegraInstrumentoPedido IIP
                                              INNER JOIN {0}..ItemEntregue IE ON IE.dtAnoInstrumentoContratual = IIP.dtAnoInstrumentoContratual
                                                                                                            AND IE.nrInstrumentoContratual = IIP.nrInstrumentoContratual 
                                                                                                            AND IE.cdFornecedor = IIP.cdFornecedor
                                                                                                            AND IE.LoteAC = IIP.Lote
                                                                                                            AND IE.nrItemAC = IIP.nrItem
                                              WHERE IIP.dtAnoProcesso = {1}
                                                AND IIP.cdTipoProcesso = {2} 
                                                AND IIP.nrProcesso = {3} 
                                                AND IIP.Lote = {4} 
                                                AND IIP.nrItem = {5}
                                                AND COALESCE(IIP.qtdeRecebida, 0) > 0 ", glbSistema.IntegracaoCM.NomeBase, anoProcesso, codigoTipoProcesso, numeroProcesso, numeroLote, numeroItem)
        Return clsSQL.ConsultaTemRegistros(sql, Nothing)
    End Function
End Class
