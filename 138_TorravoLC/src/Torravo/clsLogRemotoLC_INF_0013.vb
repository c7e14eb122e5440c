' Builds and runs a reconciliation query under the base-class code LC_INF_0013 and loads its rows
' into the inherited glfContainer. The query lists 2019 type-1 movements of
' MOVIMENTOINTEGRACAOLCCP whose RESERVADO still differs from Estornado plus BaixadoEmpenho, even
' though the winning supplier has no item with anything pending. The SQL is assembled in a
' StringBuilder and passed once to LoadFromSQL, and any exception goes to supTrataErro.
Imports Torravo.LC
Imports System.Text

Namespace Global.Torravo
Namespace LC


Public Class clsLogRemotoLC_INF_0013
    Inherits Global.[AS].Comum.clsLogRemoto


    Public Sub New()
        MyBase.New("LC_INF_0013")
    End Sub


    Protected Overrides Sub MontaContainer()
        Try
            ' AppendLine ends every fragment with a line break, which keeps neighboring SQL tokens
            ' apart even where a fragment has no trailing space.
            Dim strAux As New StringBuilder(String.Empty)
            strAux.AppendLine("SELECT PL.dtAnoProcesso, ")
            strAux.AppendLine("	   PL.nrProcesso,")
            strAux.AppendLine("	   M.cdUnidadeGestora, ")
            strAux.AppendLine("	   M.nrReservaSaldoCP, ")
            ' RESERVADO is the movement value itself. The two COALESCE columns report 0 instead of
            ' NULL when no matching aggregate row exists.
            strAux.AppendLine("	   M.vlMovimento AS RESERVADO, ")
            strAux.AppendLine("	   COALESCE(MEMP.VALOR,0) AS BaixadoEmpenho, ")
            strAux.AppendLine("	   COALESCE(MEST.VALOR,0) AS Estornado")
            strAux.AppendLine(" FROM MOVIMENTOINTEGRACAOLCCP M")
            strAux.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL")
            strAux.AppendLine("    ON PL.dtAnoProcesso = M.dtAnoProcesso")
            strAux.AppendLine("   AND PL.nrProcesso = M.NrProcesso")
            ' Joining proposals with inVencedor = 'S' keeps only processes that have a winner. A
            ' process with several winning suppliers returns the movement once per supplier, and
            ' PROP.cdFornecedor also feeds the correlated count further down.
            strAux.AppendLine(" INNER JOIN (SELECT FK_PROCESSO_LICITATORIO, cdFornecedor FROM PROPOSTA WHERE inVencedor = 'S' ) AS PROP ON PROP.FK_PROCESSO_LICITATORIO = PL.PKID ")
            ' MEST sums the 2019 movements of launch type 2 from the same table, grouped by
            ' reservation number and managing unit, and becomes Estornado.
            strAux.AppendLine("  LEFT JOIN (SELECT SUM(VLMOVIMENTO) AS VALOR, nrReservaSaldoCP, cdUnidadeGestora")
            strAux.AppendLine("			   FROM MOVIMENTOINTEGRACAOLCCP ")
            strAux.AppendLine("			  WHERE idTipoLancamento = 2")
            strAux.AppendLine("			    AND YEAR(DTMOVIMENTO) = 2019")
            strAux.AppendLine("			  GROUP BY nrReservaSaldoCP, cdUnidadeGestora) AS MEST")
            strAux.AppendLine("    ON MEST.nrReservaSaldoCP = M.nrReservaSaldoCP")
            strAux.AppendLine("   AND MEST.cdUnidadeGestora = M.cdUnidadeGestora")
            ' MEMP sums vlReservado of the 2019 type-1 rows in MOVIMENTOINTEGRACAOPEDIDOLCCP per
            ' reservation and unit, giving BaixadoEmpenho.
            strAux.AppendLine("  LEFT JOIN (SELECT SUM(vlReservado) AS VALOR, M.nrReservaSaldoCP, M.cdUnidadeGestora")
            strAux.AppendLine("               FROM MOVIMENTOINTEGRACAOPEDIDOLCCP M")
            strAux.AppendLine("			  WHERE YEAR(DTMOVIMENTO) = 2019 ")
            strAux.AppendLine("			    AND idTipoLancamento = 1")
            strAux.AppendLine("			  GROUP BY  M.nrReservaSaldoCP, M.cdUnidadeGestora) AS MEMP")
            strAux.AppendLine("	ON MEMP.cdUnidadeGestora = M.cdUnidadeGestora")
            strAux.AppendLine("   AND MEMP.nrReservaSaldoCP = M.nrReservaSaldoCP")
            ' Restricts the base rows to type-1 launches of 2019 with process type neither 99 nor
            ' 2, and with INREGISTROPRECO and idConcessao both 0.
            strAux.AppendLine(" WHERE M.CDTIPOPROCESSO <> 99")
            strAux.AppendLine("   AND PL.INREGISTROPRECO = 0")
            strAux.AppendLine("   AND M.CDTIPOPROCESSO <> 2")
            strAux.AppendLine("   AND M.IDTIPOLANCAMENTO = 1")
            strAux.AppendLine("   AND YEAR(DTMOVIMENTO) = 2019")
            strAux.AppendLine("   AND PL.idConcessao = 0")
            ' Keeps only rows with a balance left. With RESERVADO 1000, Estornado 200 and
            ' BaixadoEmpenho 800 the difference is 0 and the row is dropped. With BaixadoEmpenho
            ' 500 the difference is 300 and the row stays, and a negative difference also passes.
            strAux.AppendLine("   AND M.vlMovimento - (COALESCE(MEST.VALOR,0) + COALESCE(MEMP.VALOR,0)) <> 0")
            ' This correlated COUNT, compared with 0 at the very end of the statement, counts the
            ' winning supplier's items in this process that still have something pending. A row is
            ' listed only when no such item exists.
            strAux.AppendLine("   AND (SELECT COUNT(*) As QT")
            strAux.AppendLine("  FROM Proposta P")
            strAux.AppendLine(" INNER JOIN CLASSIFICACAOPROPOSTA CP")
            strAux.AppendLine("    On P.Lote = CP.Lote")
            strAux.AppendLine("   AND P.nrItemProposta = CP.nrItem")
            strAux.AppendLine("   AND P.cdTipoProcesso = CP.cdTipoProcesso")
            strAux.AppendLine("   AND P.nrProcesso = CP.nrProcesso")
            strAux.AppendLine("   AND P.dtAnoProcesso = CP.dtAnoProcesso")
            strAux.AppendLine("   AND P.cdFornecedor = CP.cdFornecedor")
            strAux.AppendLine(" INNER JOIN ItemDespesa ID")
            strAux.AppendLine("    On P.Lote = ID.Lote")
            strAux.AppendLine("   AND P.nrItemProposta = ID.nrItem")
            strAux.AppendLine("   AND P.cdTipoProcesso = ID.cdTipoProcesso")
            strAux.AppendLine("   AND P.nrProcesso = ID.nrProcesso")
            strAux.AppendLine("   AND P.dtAnoProcesso = ID.dtAnoProcesso")
            strAux.AppendLine(" INNER JOIN ItemObjeto IO")
            strAux.AppendLine("    On ID.cdMaterial = IO.cdMaterial")
            strAux.AppendLine("   AND ID.Lote = IO.Lote")
            strAux.AppendLine("   AND ID.nrItem = IO.nrItem")
            strAux.AppendLine("   AND ID.Lote = IO.Lote")
            strAux.AppendLine("   AND ID.nrProcesso = IO.nrProcesso")
            strAux.AppendLine("   AND ID.cdTipoProcesso = IO.cdTipoProcesso")
            strAux.AppendLine("   AND ID.dtAnoProcesso = IO.dtAnoProcesso")
            strAux.AppendLine(" INNER JOIN TIPO_EXECUCAO TE")
            strAux.AppendLine("    ON TE.ID = IO.ID_TIPO_EXECUCAO")
            strAux.AppendLine(" INNER JOIN PRODUTO PR")
            strAux.AppendLine("    On PR.cdMaterial = IO.cdMaterial")
            strAux.AppendLine(" INNER JOIN UNIDADEMEDIDA UM")
            strAux.AppendLine("    On UM.cdUnidadeMedida = PR.cdUnidadeMedida")
            strAux.AppendLine(" INNER JOIN Despesa D")
            strAux.AppendLine("    On ID.cdDespesa = D.cdDespesa")
            strAux.AppendLine("   And ID.dtAnoExercicio = D.dtAno")
            strAux.AppendLine("  INNER JOIN CODIGOAPLICACAO CA")
            strAux.AppendLine("     On CA.cdAplicacao = ID.cdAplicacao")
            strAux.AppendLine("    And CA.dtAno = ID.dtAnoExercicio")
            strAux.AppendLine("  INNER JOIN FONTERECURSO FR")
            strAux.AppendLine("     On FR.cdFonteRecurso = ID.cdFonteRecurso")
            strAux.AppendLine("    And FR.dtAno = ID.dtAnoExercicio")
            strAux.AppendLine("  INNER JOIN ORGAO O")
            strAux.AppendLine("     On O.CDORGAOREDUZIDO = D.CDORGAOREDUZIDO")
            strAux.AppendLine("    And O.DTANO = D.DTANO")
            strAux.AppendLine("   INNER Join CATEGORIAECONOMICA CE")
            strAux.AppendLine("     On CE.cdCategoriaEconomica = D.cdCategoriaEconomica")
            strAux.AppendLine("    And CE.dtAno = D.dtAno")
            ' PE totals quantities and unit values from PEDIDO_EMPENHO rows of 2019 whose type
            ' CODIGO is 1, per expense, application, resource source, item and supplier. COALESCE
            ' turns a missing match into 0.
            strAux.AppendLine(" LEFT JOIN (SELECT PED.ID_DESPESA, PED.ID_CODIGOAPLICACAO, PED.ID_FONTERECURSO, PEI.ID_ITEM_OBJETO, PE.CD_FORNECEDOR,")
            strAux.AppendLine("                   COALESCE(SUM(PEI.QUANTIDADE),0) As QUANTIDADE,")
            strAux.AppendLine("                   COALESCE(SUM(PEI.VALOR_UNITARIO),0) AS  VALOR_UNITARIO")
            strAux.AppendLine(" 			 FROM PEDIDO_EMPENHO PE ")
            strAux.AppendLine(" 			INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID")
            strAux.AppendLine(" 			INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
            strAux.AppendLine(" 			INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO")
            strAux.AppendLine(" 			WHERE PE.ID_PROCESSOLICITATORIO = PL.PKID")
            strAux.AppendLine(" 			  AND PET.CODIGO = 1")
            strAux.AppendLine("			  AND PE.ANO = 2019")
            strAux.AppendLine(" 			GROUP BY PED.ID_DESPESA, PED.ID_CODIGOAPLICACAO, PED.ID_FONTERECURSO, PEI.ID_ITEM_OBJETO, PE.CD_FORNECEDOR) As PE")
            strAux.AppendLine(" 	ON PE.ID_DESPESA = D.ID")
            strAux.AppendLine("    AND PE.ID_CODIGOAPLICACAO = CA.ID")
            strAux.AppendLine("    AND PE.ID_FONTERECURSO = FR.ID")
            strAux.AppendLine("    AND PE.ID_ITEM_OBJETO = IO.ID")
            strAux.AppendLine("    AND PE.CD_FORNECEDOR = P.cdFornecedor")
            ' PE_ITEM totals unit values per item and supplier for the same type CODIGO 1 but,
            ' unlike PE, without a year filter.
            strAux.AppendLine(" LEFT JOIN (Select PEI.ID_ITEM_OBJETO, PE.CD_FORNECEDOR, COALESCE(SUM(PEI.VALOR_UNITARIO),0) AS  VALOR_UNITARIO")
            strAux.AppendLine("  			   FROM PEDIDO_EMPENHO PE ")
            strAux.AppendLine("  			  INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID")
            strAux.AppendLine("  			  INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
            strAux.AppendLine(" 			  INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO")
            strAux.AppendLine("  			  WHERE PE.ID_PROCESSOLICITATORIO = PL.PKID")
            strAux.AppendLine(" 			    AND PET.CODIGO = 1")
            strAux.AppendLine("  			  GROUP BY PEI.ID_ITEM_OBJETO, PE.CD_FORNECEDOR) As PE_ITEM")
            strAux.AppendLine("  	 ON PE_ITEM.ID_ITEM_OBJETO = IO.ID")
            strAux.AppendLine("     AND PE_ITEM.CD_FORNECEDOR = P.cdFornecedor")
            strAux.AppendLine(" WHERE P.FK_PROCESSO_LICITATORIO = PL.PKID")
            strAux.AppendLine(" And P.inVencedor = 'S'")
            strAux.AppendLine("   AND P.cdFornecedor = PROP.cdFornecedor   ")
            ' Only rows of the classification Ordem with the latest dtClassificacao take part,
            ' with ties broken by the highest Ordem, so rows of other orders are ignored.
            strAux.AppendLine("   AND CP.Ordem = (SELECT TOP 1 ORDEM ")
            strAux.AppendLine("					 FROM CLASSIFICACAOPROPOSTA ")
            strAux.AppendLine("					WHERE FK_PROCESSO_LICITATORIO = P.FK_PROCESSO_LICITATORIO")
            strAux.AppendLine("					ORDER BY dtClassificacao DESC,  Ordem DESC)")
            strAux.AppendLine("   AND ID.dtAnoExercicio = 2019")
            ' An item is pending in one of two ways. Execution type 1 compares quantities:
            ' qtPedidoEmpenho when idAjuste is 1, otherwise qtdeItem, minus PE.QUANTIDADE, so 10
            ' minus 7 leaves 3 and the item counts. Execution type 2 needs a positive
            ' VALOR_ESTIMADO and a vlCotacaoProposta above the summed unit values, so 50 against
            ' 40 counts.
            strAux.AppendLine("   AND ((TE.CODIGO = 1 AND CASE WHEN ID.idAjuste = 1 THEN ID.qtPedidoEmpenho ELSE ID.qtdeItem END - COALESCE(PE.QUANTIDADE,0) > 0) Or")
            strAux.AppendLine("        (TE.CODIGO = 2 AND ID.VALOR_ESTIMADO > 0 AND (CP.vlCotacaoProposta - COALESCE(PE_ITEM.VALOR_UNITARIO,0)) > 0))) = 0")

            ' The whole statement is sent as a single text, and its result set is what this entry
            ' carries.
            MyBase.glfContainer.LoadFromSQL(strAux.ToString, Nothing, 0, False)

        Catch ex As Exception
            ' A failure while building or running the query is caught here and handed, together
            ' with the VB Err object, to supTrataErro.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    
End Class
End Namespace
End Namespace
