' Undoes the integration of an empenho. It takes a unidade gestora, an emission year and an
' empenho number and finds the matching type-1 row in MovimentoIntegracaoPedidoLCCP still marked
' idAtualizacao = 1, then follows that row to its pedido de empenho. When the pedido exists,
' ValidaExclusaoAnulacaoPedidoEmpenho checks its anulações, their child rows are deleted before
' the anulações themselves, and the movement rows are reset. When the pedido does not exist, the
' matching cronograma de desembolso rows and the movement rows are deleted instead. Type-2
' movement rows for the same empenho are deleted in every case, and the resulting
' pedidoEmpenhoExiste flag is written to retorno.
Imports [AS].Comum
Imports Torravo.LC
Imports PP.Comum

Public Class clsLC_ExclusaoIntegracaoEmpenhoService

    Public Shared Sub Executa(ByVal dados As SULibrary.clsContainer, ByVal retorno As SULibrary.clsContainer)

        ' Validation runs before any query is built, so the three keys read below have already
        ' been checked by clsASComponenteService.ValidaCampo.
        ValidaCampos(dados, retorno)

        Dim cdUnidadeGestora As Integer = dados.FieldByName("cdUnidadeGestora").AsInteger
        Dim dtAnoEmissao As Integer = dados.FieldByName("dtAnoEmissao").AsInteger
        Dim nrEmpenho As String = dados.FieldByName("nrEmpenho").AsString

        ' Starts True so that when no movement row matches, the cronograma delete is skipped and
        ' it never reads fields of an empty result. The later step then takes the UPDATE branch,
        ' which matches nothing. The flag becomes False only when a movement row exists but no
        ' pedido de empenho matches it.
        Dim pedidoEmpenhoExiste As Boolean = True
        Using query As clsQuery = clsQuery.NewRaw("")

            With query
                .Append("SELECT cdAplicacao")
                .Append("     , cdDespesa")
                .Append("     , cdFonteRecurso")
                .Append("     , cdFornecedor")
                .Append("     , dtAnoEmpenho")
                .Append("     , dtAnoProcesso")
                .Append("     , dtMovimento")
                .Append("     , nrPedidoEmpenho")
                .Append("     , nrProcesso")
                .Append("  FROM MovimentoIntegracaoPedidoLCCP")
                ' Only type-1 rows still flagged idAtualizacao = 1 are considered; the later
                ' UPDATE/DELETE repeats these exact filters so both steps address the same rows.
                .Append(" WHERE idAtualizacao = 1")
                .Append("   AND idTipoLancamento = 1")
                .Append("   AND cdUnidadeGestora = " & cdUnidadeGestora)
                .Append("   AND dtAnoEmpenho = " & dtAnoEmissao)
                .Append("   AND nrEmpenho = " & clsSQL.StringToSQL(nrEmpenho, False))
                .Open("", -1)

                ' Only the current (first) movement row's values feed the lookups below; any other
                ' matching rows are touched only by the later UPDATE/DELETE.
                If .HasRecords Then

                    Using subQuery As clsQuery = clsQuery.NewRaw("")

                        With subQuery
                            .Append("SELECT P.ID")
                            .Append("     , PRO.inMaiorDescontoTabela")
                            .Append("  FROM PEDIDO_EMPENHO P")
                            .Append(" INNER JOIN PEDIDO_EMPENHO_DESPESA D")
                            .Append("    ON D.ID_PEDIDO_EMPENHO = P.ID")
                            .Append(" INNER JOIN PROCESSOLICITATORIO PRO")
                            .Append("    ON PRO.PKID = P.ID_PROCESSOLICITATORIO")
                            .Append(" INNER JOIN DESPESA")
                            .Append("    ON DESPESA.ID = D.ID_DESPESA")
                            ' The pedido year is the year of the movement's dtMovimento, not the
                            ' dtAnoEmpenho used to find the movement, and the pedido must also
                            ' match processo, supplier and despesa.
                            .Append("  WHERE P.ANO = " & Year(query.Field("dtMovimento").AsDate))
                            .Append("    AND P.NUMERO = " & query.Field("nrPedidoEmpenho").AsInteger)
                            .Append("    AND PRO.dtAnoProcesso = " & query.Field("dtAnoProcesso").AsShort)
                            .Append("    AND PRO.nrProcesso = " & query.Field("nrProcesso").AsInteger)
                            .Append("    AND P.CD_FORNECEDOR = " & query.Field("cdFornecedor").AsInteger)
                            .Append("    AND DESPESA.cdDespesa = " & query.Field("cdDespesa").AsInteger)
                            .Open("", -1)

                            ' Captured here because the outer query's branch and the final
                            ' UPDATE-or-DELETE choice both depend on whether this lookup found a
                            ' pedido.
                            pedidoEmpenhoExiste = .HasRecords

                            If .HasRecords Then

                                ' Runs before any delete, so the saldo check still sees the
                                ' anulação totals that are about to be removed.
                                ValidaExclusaoAnulacaoPedidoEmpenho(.Field("ID").AsInteger)

                                ' The flag on the processo licitatório selects the child table
                                ' holding the anulação detail: -1 uses
                                ' PEDIDO_EMPENHO_ANULACAO_TABELA, any other value
                                ' PEDIDO_EMPENHO_ANULACAO_ITEM.
                                If .Field("inMaiorDescontoTabela").AsShort = -1 Then

                                    Using subQuery1 As clsQuery = clsQuery.NewRaw("")
                                        With subQuery1
                                            .Append("SELECT PEAT.ID")
                                            .Append("  FROM PEDIDO_EMPENHO_ANULACAO_TABELA PEAT")
                                            .Append(" INNER JOIN PEDIDO_EMPENHO_ANULACAO PEA")
                                            .Append("    ON PEA.ID = PEAT.ID_PEDIDO_EMPENHO_ANULACAO")
                                            ' Inside this With block the dot refers to subQuery1,
                                            ' so the pedido ID must be read explicitly from
                                            ' subQuery.
                                            .Append(" WHERE PEA.ID_PEDIDO_EMPENHO = " & subQuery.Field("ID").AsInteger)
                                            .Open("", -1)
                                            ' Deletes each child row one at a time through its
                                            ' DAO, ahead of the parent anulações removed further
                                            ' down, since these rows point to them through
                                            ' ID_PEDIDO_EMPENHO_ANULACAO.
                                            .Iterate(Sub()
                                                         clsBaseDAO.Exclui(New clsDAO_PEDIDO_EMPENHO_ANULACAO_TABELA(), .Field("ID").AsInteger)
                                                     End Sub)
                                        End With
                                    End Using

                                Else

                                    Using subQuery1 As clsQuery = clsQuery.NewRaw("")
                                        With subQuery1
                                            .Append("SELECT PEAI.ID")
                                            .Append("  FROM PEDIDO_EMPENHO_ANULACAO_ITEM PEAI")
                                            .Append(" INNER JOIN PEDIDO_EMPENHO_ANULACAO PEA")
                                            .Append("    ON PEA.ID = PEAI.ID_PEDIDO_EMPENHO_ANULACAO")
                                            .Append(" WHERE PEA.ID_PEDIDO_EMPENHO = " & subQuery.Field("ID").AsInteger)
                                            .Open("", -1)
                                            .Iterate(Sub()
                                                         clsBaseDAO.Exclui(New clsDAO_PEDIDO_EMPENHO_ANULACAO_ITEM(), .Field("ID").AsInteger)
                                                     End Sub)
                                        End With
                                    End Using

                                End If

                                ' Runs after either child branch, so the anulação rows go only
                                ' once the rows referencing them are gone; the pedido de empenho
                                ' itself is not deleted.
                                Using subQuery1 As clsQuery = clsQuery.NewRaw("")
                                    With subQuery1
                                        .Append("SELECT ID")
                                        .Append("  FROM PEDIDO_EMPENHO_ANULACAO")
                                        .Append(" WHERE ID_PEDIDO_EMPENHO = " & subQuery.Field("ID").AsInteger)
                                        .Open("", -1)
                                        .Iterate(Sub()
                                                     clsBaseDAO.Exclui(New clsDAO_PEDIDO_EMPENHO_ANULACAO(), .Field("ID").AsInteger)
                                                 End Sub)
                                    End With
                                End Using

                            End If

                        End With
                    End Using

                End If

                ' Exclui o Cronograma de Desembolso
                If Not pedidoEmpenhoExiste Then
                    ' Reached only when a movement row exists but its pedido was not found, so
                    ' query is still positioned on that row and its fields can be read.
                    Using queryCronograma As clsQuery = clsQuery.NewRaw("")

                        With queryCronograma
                            .Append("DELETE FROM CRONOGRAMADESEMBOLSO")
                            ' Only nrEmpenho values above 10000000 are affected, further matched
                            ' on the movement's year, processo, despesa, fonte de recurso and
                            ' aplicação.
                            .Append(" WHERE nrEmpenho > 10000000")
                            .Append("   AND dtAnoEmpenho = " & Year(query.Field("dtMovimento").AsDate))
                            .Append("   AND dtAnoProcesso = " & query.Field("dtAnoProcesso").AsShort)
                            .Append("   AND nrProcesso = " & query.Field("nrProcesso").AsInteger)
                            .Append("   AND CDDESPESA = " & query.Field("cdDespesa").AsInteger)
                            .Append("   AND cdFonteRecurso = " & query.Field("cdFonteRecurso").AsInteger)
                            .Append("   AND cdAplicacao = " & query.Field("cdAplicacao").AsInteger)
                            ' RIGHT keeps as many trailing characters of nrEmpenho as the text of
                            ' the nrPedidoEmpenho field has and compares them with the pedido
                            ' number; with a two-character text and pedido 45, an nrEmpenho of
                            ' 10000045 matches.
                            .Append("   AND RIGHT(nrEmpenho, " & query.Field("nrPedidoEmpenho").ToString.Length & ") = " & query.Field("nrPedidoEmpenho").AsInteger)
                            .Execute("")

                        End With

                    End Using
                End If

            End With

        End Using

        ' Exclui um lançamento de Reforço ou Restos a pagar processados
        Using query As clsQuery = clsQuery.NewRaw("")

            With query

                ' Exclui todos os registros pois não há mais empenho
                If Not pedidoEmpenhoExiste Then
                    ' With no pedido left, the matching movement rows are removed outright.
                    .Append("DELETE FROM MovimentoIntegracaoPedidoLCCP")
                Else
                    ' With the pedido still present, the rows are kept but detached: idAtualizacao
                    ' goes to 0 and the empenho year and number are cleared, so this WHERE no
                    ' longer selects them on a later call.
                    .Append("UPDATE MovimentoIntegracaoPedidoLCCP")
                    .Append("   SET idAtualizacao = 0")
                    .Append("     , dtAnoEmpenho = 0")
                    .Append("     , nrEmpenho = ' '")
                End If

                ' Shared by both branches and identical to the first SELECT's filter.
                .Append(" WHERE idAtualizacao = 1")
                .Append("   AND idTipoLancamento = 1")
                .Append("   AND cdUnidadeGestora = " & cdUnidadeGestora)
                .Append("   AND dtAnoEmpenho = " & dtAnoEmissao)
                .Append("   AND nrEmpenho = " & clsSQL.StringToSQL(nrEmpenho, False))
                .Execute("")

            End With

        End Using

        ' Exclui um lançamento de Anulação
        Using query As clsQuery = clsQuery.NewRaw("")

            With query
                ' Type-2 rows are removed whatever pedidoEmpenhoExiste is, and without the
                ' idAtualizacao filter applied to type 1.
                .Append("DELETE FROM MovimentoIntegracaoPedidoLCCP")
                .Append(" WHERE idTipoLancamento = 2")
                .Append("   AND cdUnidadeGestora = " & cdUnidadeGestora)
                .Append("   AND dtAnoEmpenho = " & dtAnoEmissao)
                .Append("   AND nrEmpenho = " & clsSQL.StringToSQL(nrEmpenho, False))
                .Execute("")
            End With

        End Using

        With retorno
            ' This is the only value handed back; it is also True when no movement row matched at
            ' all.
            .Fields("pedidoEmpenhoExiste").AsBoolean = pedidoEmpenhoExiste
        End With

    End Sub

    ''' <summary>
    ''' Refuses the deletion when annulled amounts that returned value to the pedido exceed what is
    ''' left to issue. For each item occurrence it sums anulação quantities when the execution type
    ''' is Material and values otherwise, then compares that sum with
    ''' clsPedidoEmpenhoItemRepository.RetornaSaldoAEmitir for the occurrence.
    ''' </summary>
    Private Shared Sub ValidaExclusaoAnulacaoPedidoEmpenho(ByVal idPedidoEmpenho As Integer)

        Using query As clsQuery = clsQuery.NewRaw("")
            With query
                .Append("SELECT PE.ANO")
                .Append("     , PE.NUMERO")
                .Append("     , PEI.ID_INSCON_ITEM_DESPESA_OCORRE")
                ' The CASE can sit around the aggregates because TE.CODIGO is part of the GROUP
                ' BY, so each group has a single execution type.
                .Append("     , CASE WHEN TE.CODIGO = " & TipoExecucao.Material & " THEN")
                .Append("         SUM(PEAI.QUANTIDADE)")
                .Append("       ELSE")
                .Append("         SUM(PEAI.VALOR)")
                .Append("       END AS ANULADO")
                .Append("  FROM PEDIDO_EMPENHO_ANULACAO_ITEM PEAI")
                .Append(" INNER JOIN PEDIDO_EMPENHO_ANULACAO PEA")
                .Append("    ON PEA.ID = PEAI.ID_PEDIDO_EMPENHO_ANULACAO")
                .Append(" INNER JOIN PEDIDO_EMPENHO PE")
                .Append("    ON PE.ID = PEA.ID_PEDIDO_EMPENHO")
                .Append(" INNER JOIN PEDIDO_EMPENHO_ITEM PEI")
                .Append("    ON PEI.ID = PEAI.ID_PEDIDO_EMPENHO_ITEM")
                .Append(" INNER JOIN TIPO_EXECUCAO TE")
                .Append("    ON TE.ID = PEI.ID_TIPO_EXECUCAO")
                ' Only anulações flagged FL_RETORNA_VALOR_PEDIDO_EMP = -1 count toward the sum.
                .Append(" WHERE PEA.FL_RETORNA_VALOR_PEDIDO_EMP = -1")
                .Append("   AND PEA.ID_PEDIDO_EMPENHO = " & idPedidoEmpenho)
                .Append(" GROUP BY PEA.ID_PEDIDO_EMPENHO")
                .Append("        , PE.ANO")
                .Append("        , PE.NUMERO")
                .Append("        , PEI.ID_INSCON_ITEM_DESPESA_OCORRE")
                .Append("        , TE.CODIGO")
                .Open("", -1)
                .Iterate(Sub()

                             Dim saldoPedidoEmpenho As Decimal = clsPedidoEmpenhoItemRepository.RetornaSaldoAEmitir(.Field("ID_INSCON_ITEM_DESPESA_OCORRE").AsInteger)

                             ' Example: 10 units annulled for an occurrence whose saldo is 8 makes
                             ' IsMaior true, and the interruption message names the pedido as
                             ' NUMERO/ANO.
                             If clsMath.IsMaior(.Field("ANULADO").AsDecimal, saldoPedidoEmpenho) Then
                                 modTrataErrosCompat.LancaMsgInterrupcao(
                                    "O saldo da(s) anulação(ões) do Pedido de Empenho " &
                                    .Field("NUMERO").AsInteger & "/" & .Field("ANO").AsInteger &
                                    " já foi utilizado, não sendo possível fazer a exclusão da(s) mesma(s).", Nothing)
                             End If

                         End Sub)

            End With
        End Using

    End Sub

    Private Shared Sub ValidaCampos(ByVal dados As SULibrary.clsContainer, ByVal retorno As SULibrary.clsContainer)
        ' Checks the three inputs Executa reads, each with the label shown to the user.
        clsASComponenteService.ValidaCampo(dados, retorno, "cdUnidadeGestora", "Unidade Gestora")
        clsASComponenteService.ValidaCampo(dados, retorno, "dtAnoEmissao", "Ano da Emissão do Empenho")
        clsASComponenteService.ValidaCampo(dados, retorno, "nrEmpenho", "Número do Empenho")
    End Sub

End Class
