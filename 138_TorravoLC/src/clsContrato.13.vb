' Validates and computes contract values for a procurement process: fixed-value item totals are
' checked against the adjudicated value, items with no remaining balance are dropped, and the
' contract value is built from proposals, contract items, amendments and suspensions. The value
' calculation reads the key properties (process year and number, contract year and number,
' supplier, management unit, PKID) that Inicializa assigns, so those must be filled before
' funValorContrato runs. The suspension and cancellation deduction comes from the SQL that
' funMontaSQLValorCancelamentoSuspensaoContrato builds. Each public routine catches its own
' exceptions, shows the translated error in a message box and returns its default value.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports [AS].Comum
Imports [AS].Comum.modXLIB
Imports VBLibrary.VB6Methods

Partial Public Class clsContrato
    Implements Global.[AS].Comum.clsIConsulta

    ' Contém as informações do banco de dados
    Private cDados As New SULibrary.clsContainer

    ' Objeto que relaciona outras classes
    Private glfRelacionamentos As New Global.[AS].Comum.clsListaObjeto

    ' String que contem os campos a serem utilizados na busca
    Private glfWhere As String = ""

    ''' <summary>
    ''' Two-decimal mask with thousands grouping; here it formats the zero that funValorContrato
    ''' returns when it exits early.
    ''' </summary>
    Private Const MASCARA_NUMERICA As String = "###,###,##0.00"


    ''' <summary>
    ''' Returns True only when, for each lot/item of fixed-value execution in parItensContrato, this
    ''' contract's total plus the already contracted total minus the suspended total does not exceed
    ''' the adjudicated value. parItensContrato must expose nr_lote, nr_item, vl_unitario and
    ''' TIPO_EXECUCAO_ITEM. The check stops at the first offending lot/item, shows a message and
    ''' returns False.
    ''' </summary>
    Public Function ValidaTotalAdjudicadoItemTipoExecucaoValorFixo(ByVal parclsProcesso As clsProcessoLicitatorio, _
                                                                   ByVal parAnoContrato As Integer, _
                                                                   ByVal parNumeroContrato As Integer, _
                                                                   ByVal parCodigoFornecedor As Integer, _
                                                                   ByVal parItensContrato As SULibrary.clsContainer) As Boolean
        Try

            Dim lcItens As New SULibrary.clsContainer
            Dim lclsadjudicacao As clsProposta
            Dim lclsItensContrato As SULibrary.clsContainer
            Dim lvlTotalAdjudicadoItem As Decimal
            Dim lvlTotalContratoItem As Decimal
            Dim lvlTotalContratoSuspensoItem As Decimal

            ' Set before any work so that an early Exit Function for a violation, or an exception,
            ' reports failure.
            ValidaTotalAdjudicadoItemTipoExecucaoValorFixo = False

            lclsadjudicacao = New clsProposta
            lclsItensContrato = New SULibrary.clsContainer
            ' The filter below is applied to this separate container, not to the caller's
            ' parItensContrato.
            lclsItensContrato.LoadFromContainer(parItensContrato, "", False)

            ' Accumulator with one row per lot/item pair, holding the summed value of that pair's
            ' rows.
            lcItens.AddField("Numero_Lote", SULibrary.enuContainerDataType.cdtINT)
            lcItens.AddField("Numero_Item", SULibrary.enuContainerDataType.cdtINT)
            lcItens.AddField("Valor_Total", SULibrary.enuContainerDataType.cdtCURRENCY)
            ' Only fixed-value items take part; rows of other execution types are ignored.
            lclsItensContrato.FilterApplyWhere("TIPO_EXECUCAO_ITEM" & " = " & SULibrary.TipoExecucaoItem.teiValorFixo)
            lclsItensContrato.MoveFirst()
            While Not lclsItensContrato.EOF
                ' A row for the pair is inserted only the first time it is seen. For example, two
                ' rows for lot 1, item 3 with vl_unitario 100 and 50 end up as a single row with
                ' Valor_Total 150.
                If Not lcItens.LocateWhere("Numero_Lote" & " = " & lclsItensContrato.FieldByName("nr_lote").AsInteger & " AND " & _
                                          "Numero_Item" & " = " & lclsItensContrato.FieldByName("nr_item").AsInteger, True) Then

                    lcItens.Insert()
                    lcItens.FieldByName("Numero_Lote").AsInteger = lclsItensContrato.FieldByName("nr_lote").AsInteger
                    lcItens.FieldByName("Numero_Item").AsInteger = lclsItensContrato.FieldByName("nr_item").AsInteger
                End If
                ' vl_unitario is summed by itself, with no quantity factor, onto the accumulator
                ' row found or inserted above.
                lcItens.FieldByName("Valor_Total").AsCurrency = lcItens.FieldByName("Valor_Total").AsCurrency + lclsItensContrato.FieldByName("vl_unitario").AsCurrency
                lclsItensContrato.MoveNext()
            End While

            lclsItensContrato = Nothing

            lcItens.MoveFirst()
            While Not lcItens.EOF

                ' Each lot/item triggers three lookups: the adjudicated value for the supplier,
                ' the value already contracted in other contracts, and the value already
                ' suspended, all for the same lot and item.
                lvlTotalAdjudicadoItem = lclsadjudicacao.RetornaValorAdjudicadoItem(parclsProcesso, parCodigoFornecedor, lcItens.FieldByName("Numero_Lote").AsInteger, lcItens.FieldByName("Numero_Item").AsInteger)
                lvlTotalContratoItem = Me.RetornaValorTotalJaContratadoItem(parclsProcesso, parAnoContrato, parNumeroContrato, parCodigoFornecedor, lcItens.FieldByName("Numero_Lote").AsInteger, lcItens.FieldByName("Numero_Item").AsInteger)
                lvlTotalContratoSuspensoItem = Me.RetornaValorTotalJaSuspensoItem(parclsProcesso, parAnoContrato, parNumeroContrato, parCodigoFornecedor, lcItens.FieldByName("Numero_Lote").AsInteger, lcItens.FieldByName("Numero_Item").AsInteger)

                ' Worked case: this contract 150, already contracted 400, suspended 100 gives 150
                ' + 400 - 100 = 450; against an adjudicated value of 400 the test is true and a
                ' message is shown.
                If lcItens.FieldByName("Valor_Total").AsCurrency + lvlTotalContratoItem - lvlTotalContratoSuspensoItem > lvlTotalAdjudicadoItem Then

                    ' The message wording depends on which totals are positive. When the suspended
                    ' total is positive but the contracted total is zero, the last branch is taken
                    ' and only this contract's value is quoted.
                    If lvlTotalContratoItem > 0 _
                        And lvlTotalContratoSuspensoItem > 0 Then

                        SULibrary.modSULIB.supSMsgBox("O Valor Total (R$ " & Format6(lcItens.FieldByName("Valor_Total").AsCurrency, "###,###,###,##0.0000", 0, 0) & ") informado " & _
                                                      "para o Lote " & CStr(lcItens.FieldByName("Numero_Lote").AsInteger) & ", Item " & CStr(lcItens.FieldByName("Numero_Item").AsInteger) & " " & _
                                                      "neste Contrato, mais o Valor Total de Contratos (R$ " & Format6(lvlTotalContratoItem, "###,###,###,##0.0000", 0, 0) & ") já emitidos, menos o Valor Total de Contratos Suspensos " & _
                                                      "(R$  " & Format6(lvlTotalContratoSuspensoItem, "###,###,###,##0.0000", 0, 0) & ") para o mesmo Lote e Item, ultrapassam o Valor Total Adjudicado " & _
                                                      "(R$ " & Format6(lvlTotalAdjudicadoItem, "###,###,###,##0.0000", 0, 0) & ").", MsgBoxStyle.Exclamation)

                    ElseIf lvlTotalContratoItem > 0 Then

                        SULibrary.modSULIB.supSMsgBox("O Valor Total (R$ " & Format6(lcItens.FieldByName("Valor_Total").AsCurrency, "###,###,###,##0.0000", 0, 0) & ") informado " & _
                                                      "para o Lote " & CStr(lcItens.FieldByName("Numero_Lote").AsInteger) & ", Item " & CStr(lcItens.FieldByName("Numero_Item").AsInteger) & " " & _
                                                      "neste Contrato, mais o Valor Total de Contratos (R$ " & Format6(lvlTotalContratoItem, "###,###,###,##0.0000", 0, 0) & ") já emitidos para o mesmo Lote e Item, ultrapassam o Valor Total Adjudicado " & _
                                                      "(R$ " & Format6(lvlTotalAdjudicadoItem, "###,###,###,##0.0000", 0, 0) & ").", MsgBoxStyle.Exclamation)

                    Else

                        SULibrary.modSULIB.supSMsgBox("O Valor Total (R$ " & Format6(lcItens.FieldByName("Valor_Total").AsCurrency, "###,###,###,##0.0000", 0, 0) & ") informado " & _
                                                      "para o Lote " & CStr(lcItens.FieldByName("Numero_Lote").AsInteger) & ", Item " & CStr(lcItens.FieldByName("Numero_Item").AsInteger) & " " & _
                                                      "neste Contrato ultrapassa o Valor Total Adjudicado " & _
                                                      "(R$ " & Format6(lvlTotalAdjudicadoItem, "###,###,###,##0.0000", 0, 0) & ").", MsgBoxStyle.Exclamation)

                    End If

                    ' Leaves with the False set at the start; lots/items after the first violation
                    ' are not checked.
                    Exit Function

                End If

                lcItens.MoveNext()
            End While

            lcItens = Nothing
            lclsadjudicacao = Nothing

            ' Reached only when the loop finished without any lot/item exceeding its adjudicated
            ' value.
            ValidaTotalAdjudicadoItemTipoExecucaoValorFixo = True

        Catch ex As Exception

            ' The exception is reported to the user and the function returns False.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Deletes from parItensContrato, in place, the rows with PKID 0 whose fixed-value lot/item has
    ''' no available contracting balance, then returns that same container. On an exception it
    ''' returns Nothing, so callers should not assume a container comes back.
    ''' </summary>
    Public Function RemoveItensSemSaldo(ByVal parProcesso As clsProcessoLicitatorio, _
                                        ByVal parAnoContrato As Integer, _
                                        ByVal parNumeroContrato As Integer, _
                                        ByVal parCodigoFornecedor As Integer, _
                                        ByVal parItensContrato As SULibrary.clsContainer) As SULibrary.clsContainer


        Try

            ' Remove os itens cuja o saldo do valor de contratação já tenha sido utilizado (Valores já contratados).

            Dim lclsItensContrato As New SULibrary.clsContainer
            Dim lvlSaldoDisponivel As Decimal

            lclsItensContrato.LoadFromContainer(parItensContrato, "", False)
            ' Grouping leaves one row per lot, item and execution type, so the balance is asked
            ' for only once per combination.
            lclsItensContrato.GroupBy("nr_lote, nr_item, TIPO_EXECUCAO_ITEM", False)

            lclsItensContrato.MoveFirst()
            While Not lclsItensContrato.EOF

                If lclsItensContrato.FieldByName("TIPO_EXECUCAO_ITEM").AsInteger = SULibrary.TipoExecucaoItem.teiValorFixo Then

                    ' The balance is computed for this contract and supplier for the grouped lot
                    ' and item.
                    lvlSaldoDisponivel = Me.RetornaSaldoDisponiselteDexContratacao(parProcesso, parAnoContrato, parNumeroContrato, parCodigoFornecedor, _
                                                                                               lclsItensContrato.FieldByName("nr_lote").AsInteger, _
                                                                                               lclsItensContrato.FieldByName("nr_item").AsInteger, 0, 0, 0)

                    ' A zero or negative balance removes every matching row, not just part of its
                    ' quantity.
                    If lvlSaldoDisponivel <= 0 Then
                        'Exclui todos os itens do Lote vinculado

                        parItensContrato.MoveFirst()
                        While Not parItensContrato.EOF

                            ' Rows whose PKID is not 0 are kept whatever the balance, and so are
                            ' rows of other lots/items.
                            If parItensContrato.FieldByName("PKID").AsInteger = 0 Then
                                If parItensContrato.FieldByName("nr_lote").AsInteger = lclsItensContrato.FieldByName("nr_lote").AsInteger _
                                    And parItensContrato.FieldByName("nr_item").AsInteger = lclsItensContrato.FieldByName("nr_item").AsInteger Then

                                    ' No MoveNext follows Delete; the next iteration reads
                                    ' whichever row the container is positioned on after the
                                    ' deletion.
                                    parItensContrato.Delete()

                                Else
                                    parItensContrato.MoveNext()
                                End If
                            Else
                                parItensContrato.MoveNext()
                            End If

                        End While

                    End If

                End If

                lclsItensContrato.MoveNext()
            End While

            ' The returned container is the caller's own object, now without the deleted rows.
            RemoveItensSemSaldo = parItensContrato

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Two paths. When the contract has no items yet, the value comes from credentialing quotations
    ''' or from the supplier's winning proposals. Otherwise it is the sum of contract items, plus
    ''' amendments when parSomaAditivo is True, minus suspensions and cancellations when that
    ''' applies. A failed query or an exception returns zero.
    ''' </summary>
    Public Function funValorContrato(ByVal parSomaAditivo As Boolean, Optional parConsideraSuspensaoCancelamento As Boolean = True) As Decimal
        Try

            Dim lrsRecordSet As VBLibrary.DAORecordset
            Dim lrsRecordSetAditivo As VBLibrary.DAORecordset
            Dim lrsVerificaItens As VBLibrary.DAORecordset
            Dim lrsSuspensaoCancelamento As VBLibrary.DAORecordset
            Dim lvlRetorno As Decimal
            Dim lvlValorAditivo As Decimal
            Dim lstrSQL As String = ""
            ' Formatting zero and converting back yields 0, which is what every Exit Function
            ' below returns.
            funValorContrato = CDec(Format6(0, MASCARA_NUMERICA, 0, 0))

            lvlRetorno = 0
            lvlValorAditivo = 0

            ' Existence probe only; the query selects a constant just to learn whether any
            ' CONTRATO_ITEM row exists for this contract.
            lstrSQL = "SELECT 0" & _
                      " FROM CONTRATO_ITEM" & _
                      " WHERE dt_ano_processo = " & DtAnoProcesso & _
                      " AND nr_processo = " & NrProcesso & _
                      " AND dt_ano_instrumento_contratual = " & dtAnoInstrumentoContratual & _
                      " AND nr_instrumento_contratual = " & nrInstrumentoContratual

            If Not supCreateRecordset(lstrSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsDAODynaset2, glbPlataforma, lrsVerificaItens) Then
                Exit Function
            End If

            ' EOF means no items are registered, so the value is estimated from the process rather
            ' than from the contract.
            If lrsVerificaItens.EOF Then
                ' Se ainda não cadastrou itens no contrato fazemos o calculo baseado na classificação
                If Processo.IsChamamentoPublicoCredenciamento Then
                    ' No caso de Chamamento Público usa os itens de credenciamento escolhidos pelo Credenciado
                    lstrSQL = String.Format("
                        select SUM({0}) as vlContrato
                        from VW_Credenciamento_Item_Prop
                        where ID_ProcessoLicitatorio = {1}
                          and cdFornecedor = {2}
                          and {3}
                        ",
                           clsSQL.CastAsDecMultiplyRound("vlCotacaoItem", "qtItemObjeto", 2),
                           Processo.PKID,
                           cdFornecedor,
                           clsCredenciamentoUtils.MontaCondicaoSQLItemOcorrenciaCredenciado("ID_Credenciamento_Item", CDate(dtInicioContrato)))
                Else
                    ' Sums quoted price times adjudicated quantity, each product rounded to two
                    ' decimals, over this supplier's winning proposals (inVencedor = 'S') joined
                    ' to first-place classification rows.
                    lstrSQL = "SELECT SUM(" & clsSQL.CastAsDecMultiplyRound("CP.vlcotacaoproposta", "p.qtItemAdjudicado", 2) & ") AS vlContrato FROM Proposta P"
                    lstrSQL = lstrSQL & " inner join CLASSIFICACAOPROPOSTA CP"
                    lstrSQL = lstrSQL & "            on CP.dtAnoProcesso = P.dtAnoProcesso"
                    lstrSQL = lstrSQL & "            AND CP.nrProcesso =  P.nrProcesso"
                    lstrSQL = lstrSQL & "            AND CP.cdTipoProcesso =  P.cdTipoProcesso"
                    lstrSQL = lstrSQL & "            AND CP.LOTE = p.LOTE"
                    lstrSQL = lstrSQL & "            AND CP.NRITEM = p.nrItemProposta"
                    lstrSQL = lstrSQL & "            AND CP.cdFornecedor = P.cdFornecedor"
                    ' Only the classification row with the highest ordem per process, supplier,
                    ' lot and item matches, so earlier classification rounds are not counted
                    ' twice.
                    lstrSQL = lstrSQL & "            AND CP.nrClassificacao = 1 and CP.ordem = (select max(ordem) FROM CLASSIFICACAOPROPOSTA AS A"
                    lstrSQL = lstrSQL & "                                                                         WHERE A.dtAnoProcesso = CP.dtAnoProcesso"
                    lstrSQL = lstrSQL & "                                                                         AND A.NRPROCESSO = CP.NRPROCESSO"
                    lstrSQL = lstrSQL & "                                                                         AND A.CDFORNECEDOR = CP.CDFORNECEDOR"
                    lstrSQL = lstrSQL & "                                                                         AND A.LOTE = CP.LOTE"
                    lstrSQL = lstrSQL & "                                                                         AND A.NRITEM = CP.NRITEM)"

                    lstrSQL = lstrSQL & " WHERE P.dtAnoProcesso = " & DtAnoProcesso
                    lstrSQL = lstrSQL & " AND P.nrProcesso = " & NrProcesso
                    lstrSQL = lstrSQL & " AND P.cdTipoProcesso = " & cdTipoProcesso
                    lstrSQL = lstrSQL & " AND P.cdFornecedor = " & cdFornecedor
                    lstrSQL = lstrSQL & " AND P.inVencedor = 'S'"
                End If
                Global.[AS].Comum.clsSQL.RawConsulta(lstrSQL, lrsRecordSet, Nothing)

                If Not lrsRecordSet.EOF Then
                    lvlRetorno = CDec(lrsRecordSet("VlContrato").Value)
                End If

                ' On this path no amendment or suspension adjustment is applied.
                funValorContrato = lvlRetorno

            Else

                ' Pode ir pela propria tabela de Item, ja que o contrato de Material sempre dará 1 contrato 1 item, e para obra sempre vai ter virtual.
                ' Já para servico vai pelo que vem do processo.

                lstrSQL = String.Format("SELECT CASE WHEN sum(round(C.qt_item * C.vl_unitario,2)) IS NULL THEN 0 ELSE sum({0}) END AS vlContrato from CONTRATO_ITEM C ",
                          clsSQL.CastAsDecMultiplyRound("C.qt_item", "C.vl_unitario", 2)) &
                          " WHERE C.dt_ano_processo = " & DtAnoProcesso &
                          " AND C.nr_processo = " & NrProcesso &
                          " AND C.dt_ano_instrumento_contratual = " & dtAnoInstrumentoContratual &
                          " AND C.nr_instrumento_contratual = " & nrInstrumentoContratual

                ' Outside PB and RJ, when amendments are summed, items that have amendment items
                ' are left out of the base sum. The amendment query below then supplies their
                ' latest amended value instead, so each item is counted once.
                If (glbPrefeitura.UF <> enuUF.PB) And (glbPrefeitura.UF <> enuUF.RJ) Then
                    If parSomaAditivo = True Then
                        lstrSQL = lstrSQL & " AND not exists (SELECT 0 FROM TERMO_ADITIVO_ITEM WHERE FK_CONTRATO_ITEM = C.PKID) "
                    End If
                End If

                If Not supCreateRecordset(lstrSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsDAODynaset2, glbPlataforma, lrsRecordSet) Then
                    Exit Function
                End If

                If Not lrsRecordSet.EOF Then
                    lvlRetorno = CDec(lrsRecordSet("VlContrato").Value)
                End If

                lrsRecordSet.Close()

                ' The amendment value is added only on request; otherwise it stays 0.
                If parSomaAditivo Then

                    lstrSQL = Nothing

                    Select Case glbPrefeitura.UF
                        Case enuUF.PB, enuUF.RJ

                            ' X and Y are single-row derived tables, cross-joined, giving
                            ' additions minus reductions. For example, additions of 10,000 and
                            ' reduction terms of -2,000 (taken as absolute) give 8,000.
                            lstrSQL += " SELECT X.vlAditivoAcrescimo - Y.vlAditivoReducao  as vlAditivo"
                            lstrSQL += " FROM ( "
                            lstrSQL += " 	SELECT COALESCE(SUM(TAA.vlTermo), 0) AS vlAditivoAcrescimo "
                            lstrSQL += " 	FROM CONTRATO C "
                            lstrSQL += " 	LEFT JOIN TERMOADITIVO TAA ON TAA.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual "
                            lstrSQL += " 		AND TAA.nrInstrumentoContratual = C.nrInstrumentoContratual "
                            lstrSQL += " 		AND TAA.cdUnidadeGestora = C.cdUnidadeGestora "
                            lstrSQL += " 		AND TAA.cdTermoAditivoTCE  "

                            If glbPrefeitura.UF = enuUF.PB Then
                                ' Somam-se os valores dos termos aditivos (Tipos 1, 5, 12, 13 e 14) e reequilíbrios (Tipo 15 e 16).
                                lstrSQL += "IN (1, 5, 12, 13, 14)"
                            Else
                                ' RJ uses its own set of amendment codes for additions.
                                lstrSQL += "IN (2, 4, 9, 10)"
                            End If

                            lstrSQL += " 	WHERE C.dtAnoInstrumentoContratual = " & CStr(dtAnoInstrumentoContratual)
                            lstrSQL += " 		AND C.nrInstrumentoContratual = " & CStr(nrInstrumentoContratual)
                            lstrSQL += " 		AND C.cdUnidadeGestora = " & CStr(cdUnidadeGestora)
                            lstrSQL += " 	GROUP BY C.dtAnoInstrumentoContratual "
                            lstrSQL += " 		,C.nrInstrumentoContratual "
                            lstrSQL += " 		,C.cdUnidadeGestora "
                            lstrSQL += " 	) AS X "
                            lstrSQL += " 	,( "
                            ' ABS makes the reduction subtract correctly whether it is stored as a
                            ' positive or a negative amount.
                            lstrSQL += " 		SELECT COALESCE(SUM(ABS(TAR.vlTermo)), 0) AS vlAditivoReducao "
                            lstrSQL += " 		FROM CONTRATO C "
                            lstrSQL += " 		LEFT JOIN TERMOADITIVO TAR ON TAR.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual "
                            lstrSQL += " 			AND TAR.nrInstrumentoContratual = C.nrInstrumentoContratual "
                            lstrSQL += " 			AND TAR.cdUnidadeGestora = C.cdUnidadeGestora "
                            lstrSQL += " 			AND TAR.cdTermoAditivoTCE  "

                            If glbPrefeitura.UF = enuUF.PB Then
                                lstrSQL += " IN (15, 16)"
                            Else
                                lstrSQL += "IN (3, 5)"
                            End If

                            lstrSQL += " 		WHERE C.dtAnoInstrumentoContratual = " & CStr(dtAnoInstrumentoContratual)
                            lstrSQL += " 			AND C.nrInstrumentoContratual = " & CStr(nrInstrumentoContratual)
                            lstrSQL += " 			AND C.cdUnidadeGestora = " & CStr(cdUnidadeGestora)
                            lstrSQL += " 		GROUP BY C.dtAnoInstrumentoContratual "
                            lstrSQL += " 			,C.nrInstrumentoContratual "
                            lstrSQL += " 			,C.cdUnidadeGestora "
                            lstrSQL += " 		) AS Y "

                        Case Else
                            ' For each contract item with amendments, only the amendment item with
                            ' the highest PKID counts, valued as quantity times unit price rounded
                            ' to two decimals.
                            lstrSQL = String.Format("SELECT SUM({0}) AS vlAditivo", clsSQL.CastAsDecMultiplyRound("TA1.qt_item", "TA1.vl_unitario", 2))
                            lstrSQL = lstrSQL & "  FROM TERMO_ADITIVO_ITEM TA1"
                            lstrSQL = lstrSQL & " INNER JOIN CONTRATO_ITEM C"
                            lstrSQL = lstrSQL & "    ON TA1.FK_CONTRATO_ITEM = C.PKID"
                            lstrSQL = lstrSQL & " WHERE TA1.PKID = (SELECT MAX(PKID)"
                            lstrSQL = lstrSQL & "                     FROM TERMO_ADITIVO_ITEM TA2"
                            lstrSQL = lstrSQL & "                    WHERE TA1.FK_CONTRATO_ITEM = TA2.FK_CONTRATO_ITEM)"
                            lstrSQL = lstrSQL & "   AND dt_ano_processo = " & CStr(DtAnoProcesso)
                            lstrSQL = lstrSQL & "   AND nr_processo = " & CStr(NrProcesso)
                            lstrSQL = lstrSQL & "   AND dt_ano_instrumento_contratual = " & CStr(dtAnoInstrumentoContratual)
                            lstrSQL = lstrSQL & "   AND nr_instrumento_contratual = " & CStr(nrInstrumentoContratual)
                    End Select


                    ' Se houver aditivo, traz o valor que teve no ultimo aditivo e desconsidera valor
                    ' do aditivado.
                    If Not supCreateRecordset(lstrSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsDAODynaset2, glbPlataforma, lrsRecordSetAditivo) Then Exit Function

                    ' A NULL sum, which occurs when there are no amendments, becomes 0.
                    If Not lrsRecordSetAditivo.EOF Then
                        lvlValorAditivo = CDec(If(modRotinas.IsNull(lrsRecordSetAditivo("vladitivo").Value), 0, lrsRecordSetAditivo("vladitivo").Value))
                    End If

                    lrsRecordSetAditivo.Close()
                End If

                Dim lvlValorSuspensaoCancelamento_Correto As Decimal = 0

                ' Alterado para que não desconte mais a "(Correção) Suspensão de Contrato - Tipo de Execução Valor Fixo - Quantidade zerada"
                ' Contratos de Servico no Parana
                '
                If glbPrefeitura.sgUF = "PR" Then
                    ' In PR, any positive amendment value turns off the suspension and
                    ' cancellation deduction even if the caller asked for it. This changes only
                    ' the local copy of the ByVal parameter.
                    If lvlValorAditivo > 0 Then
                        ' Reforçado que não deve mais ser descontado no Parana para contratos de Serviços com Aditivos
                        parConsideraSuspensaoCancelamento = False
                    End If
                End If

                If parConsideraSuspensaoCancelamento = True Then
                    ' Uses this object's PKID as the contract id, so PKID must be loaded along
                    ' with the other keys.
                    lstrSQL = funMontaSQLValorCancelamentoSuspensaoContrato(Me.PKID)
                    If Not supCreateRecordset(lstrSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trsDAODynaset2, glbPlataforma, lrsSuspensaoCancelamento) Then Exit Function

                    If Not lrsSuspensaoCancelamento.EOF Then
                        lvlValorSuspensaoCancelamento_Correto = CDec(If(modRotinas.IsNull(lrsSuspensaoCancelamento("valor").Value), 0, lrsSuspensaoCancelamento("valor").Value))
                    End If

                    lrsSuspensaoCancelamento.Close()

                End If

                ' Worked case: items 50,000 plus amendments 8,000 minus suspensions 3,000 gives
                ' 55,000.
                funValorContrato = lvlRetorno + lvlValorAditivo - lvlValorSuspensaoCancelamento_Correto

            End If

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Builds, without running it, a query that sums a value for every suspension item of the given
    ''' contract. TP_REGISTRO 1 uses the suspended quantity and any other value uses the cancelled
    ''' quantity. When TE.CODIGO is 2, the factor is 0 or 1 times the quantity, so the result equals
    ''' the quantity. Otherwise it is quantity times VL_UNITARIO. For example, 5 units at 12.50 give
    ''' 62.50. With no matching TIPO_EXECUCAO row, TE.CODIGO is NULL and the ELSE (quantity times
    ''' unit price) applies. The outer query sums only VALOR; the other columns of X do not affect
    ''' the result.
    ''' </summary>
    Public Function funMontaSQLValorCancelamentoSuspensaoContrato(ByVal parIDContrato As Long)
        funMontaSQLValorCancelamentoSuspensaoContrato = ""

        funMontaSQLValorCancelamentoSuspensaoContrato = _
            funMontaSQLValorCancelamentoSuspensaoContrato & "SELECT SUM(X.VALOR) VALOR FROM (" & _
            "    SELECT round(( " & _
            " 			CASE  " & _
            " 				WHEN CONTRATO_SUSPENSAO.TP_REGISTRO = 1 " & _
            " 					THEN CASE TE.CODIGO " & _
            " 							WHEN 2 " & _
            " 								THEN CASE COALESCE(CONTRATO_SUSPENSAO_ITEM.QT_ITEM_SUSPENSO, 0) " & _
            " 										WHEN 0 " & _
            " 											THEN 0 " & _
            " 										ELSE 1 " & _
            " 										END " & _
            " 							ELSE CONTRATO_SUSPENSAO_ITEM.QT_ITEM_SUSPENSO " & _
            " 							END " & _
            " 				ELSE CASE TE.CODIGO " & _
            " 						WHEN 2 " & _
            " 							THEN CASE COALESCE(CONTRATO_SUSPENSAO_ITEM.QT_ITEM_CANCELADO, 0) " & _
            " 									WHEN 0 " & _
            " 										THEN 0 " & _
            " 									ELSE 1 " & _
            " 									END " & _
            " 						ELSE CONTRATO_SUSPENSAO_ITEM.QT_ITEM_CANCELADO " & _
            " 						END " & _
            " 				END " & _
            " 			) * ( " & _
            " 			CASE TE.CODIGO " & _
            " 				WHEN 2 " & _
            " 					THEN CASE  " & _
            " 							WHEN CONTRATO_SUSPENSAO.TP_REGISTRO = 1 " & _
            " 								THEN CONTRATO_SUSPENSAO_ITEM.QT_ITEM_SUSPENSO " & _
            " 							ELSE CONTRATO_SUSPENSAO_ITEM.QT_ITEM_CANCELADO " & _
            " 							END " & _
            " 				ELSE CONTRATO_ITEM.VL_UNITARIO " & _
            " 				END " & _
            " 			), 2) AS valor " & _
            " 	,COALESCE(PROCESSOLICITATORIO.inMaiorDescontoTabela, 0) inMaiorDescontoTabela " & _
            " 	,TP.CD_TABELA " & _
            " 	,TP.DS_TABELA " & _
            " FROM CONTRATO_SUSPENSAO_ITEM " & _
            " INNER JOIN CONTRATO_SUSPENSAO ON CONTRATO_SUSPENSAO.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_SUSPENSAO " & _
            " INNER JOIN CONTRATO_ITEM ON CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM = CONTRATO_ITEM.PKID " & _
            " INNER JOIN PROCESSOLICITATORIO ON PROCESSOLICITATORIO.dtAnoProcesso = CONTRATO_ITEM.DT_ANO_PROCESSO " & _
            " 	AND PROCESSOLICITATORIO.nrProcesso = CONTRATO_ITEM.NR_PROCESSO " & _
            "  LEFT JOIN INSCON_ITEM IO ON IO.ID_PROCESSOLICITATORIO = PROCESSOLICITATORIO.PKID" & _
            " 						 AND IO.NUMERO_LOTE = CONTRATO_ITEM.NR_LOTE" & _
            " 						 AND IO.NUMERO_ITEM = CONTRATO_ITEM.NR_ITEM" & _
            " LEFT JOIN TIPO_EXECUCAO TE ON (TE.ID = IO.ID_TIPO_EXECUCAO) " & _
            " LEFT JOIN PRODUTO ON CONTRATO_ITEM.CD_MATERIAL = PRODUTO.cdMaterial " & _
            " LEFT JOIN TABELA_PRECO TP ON CONTRATO_ITEM.FK_TABELA_PRECO = TP.PKID " & _
            "  WHERE CONTRATO_ITEM.ID_CONTRATO = " & CStr(parIDContrato) & _
            "	) AS X"

    End Function

    'Construtor e Destrutor
    Public Sub New()
        MyBase.New()
        ' Runs the class initialization routine right after the base constructor, before any
        ' caller code can use the instance.
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Copies the process, contract and supplier keys, dates and values into the object's
    ''' properties. funValorContrato builds its queries from these properties. Nothing is read from
    ''' or written to the database here.
    ''' </summary>
    Public Function Inicializa(ByVal anoProcesso As Short, _
                               ByVal numeroProcesso As Integer, _
                               ByVal codigoFinalidadeProcesso As Short, _
                               ByVal codigoTipoProcesso As Short, _
                               ByVal tipoCredenciamentoProcesso As Global.[AS].Comum.modEnuProcessoLC.enuTipoCredenciamento, _
                               ByVal codigoTipoModalidade As Short, _
                               ByVal AnoContrato As Short, _
                               ByVal codigoUnidadeGestora As Short, _
                               ByVal numeroContrato As Integer, _
                               ByVal codigoFornecedor As Integer, _
                               ByVal descricaoObjeto As String, _
                               ByVal valorGarantia As Decimal, _
                               ByVal dataAssinatura As Date, _
                               ByVal dataExpiracao As Date, _
                               ByVal dataInicioVigencia As Date, _
                               valorTotal As Decimal)

        ' Atribuição dos valores recebidos aos atributos da classe
        Me.DtAnoProcesso = anoProcesso
        Me.NrProcesso = numeroProcesso
        Me.tpCompra = codigoFinalidadeProcesso
        Me.dtAnoInstrumentoContratual = AnoContrato
        Me.cdUnidadeGestora = codigoUnidadeGestora
        Me.nrInstrumentoContratual = numeroContrato
        Me.cdFornecedor = codigoFornecedor
        Me.DS_OBJETO_CONTRATO = descricaoObjeto
        Me.VL_GARANTIA = valorGarantia
        Me.dtAssinaturaContratada = dataAssinatura
        Me.dtExpiracao = dataExpiracao
        Me.dtInicioContrato = dataInicioVigencia
        Me.cdTipoProcesso = codigoTipoProcesso
        Me.TipoCredenciamento = tipoCredenciamentoProcesso
        Me.cdTipoModalidade = codigoTipoModalidade
        Me.ValorTotalContrato = valorTotal

    End Function


    ''' <summary>
    ''' Valid means the trimmed text contains only the digits 0-9 and is at most five characters
    ''' long, so 0 to 99999 passes. "12a" and "123456" fail, " 42 " passes, and an empty or blank
    ''' string also passes, because the loop does not run and its length is 0.
    ''' </summary>
    Public Function PrazoExecucaoValido(ByVal pPrazoExecucao As String, ByRef pMensagem As String) As Boolean
        'PrazoExecucaoValido é uma função que valida os caracteres e a quantidade de caracteres do campo NrPrazoexecucao.
        Dim lstrCab As String
        Dim lintCont As Integer
        Const lintLenValido As Integer = 5

        ' The message is assigned before validating, so the caller receives it even when the
        ' result is True.
        pMensagem = "Prazo de execução inválido. Informe um número inteiro, até o valor de 99999."

        lstrCab = "0123456789"

        ' Trimming changes only the local copy because the parameter is ByVal.
        pPrazoExecucao = Trim(pPrazoExecucao)

        ' Mid is 1-based; any character not found in lstrCab rejects the input at once, before the
        ' length test.
        For lintCont = 1 To Len(pPrazoExecucao)
            If InStr(lstrCab, Mid(pPrazoExecucao, lintCont, 1)) = 0 Then
                PrazoExecucaoValido = False
                Exit Function
            End If
        Next lintCont

        ' Checked after the character test, so a long non-numeric value also ends up False.
        If Len(pPrazoExecucao) > lintLenValido Then
            PrazoExecucaoValido = False
        Else
            PrazoExecucaoValido = True
        End If

    End Function


End Class
