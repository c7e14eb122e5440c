' Handles the contract side of procurement data, keyed by the contract's PKID. It checks whether a
' process-complement row points at this contract, and deletes the contract's
' measurement/maintenance links and its AUDESP submission rows. It also reconciles contract item
' values against the supplier's winning proposal. The two Ajusta functions take the container of
' contract items being built, compare it with balances computed in SQL, change matching rows in
' place and return the same container. RetornaSaldoDisponiselteDexContratacao returns a Decimal
' balance for one lot/item. Errors are shown to the user through supSMsgBox with the translated
' error, and the function then returns its default value.
Option Strict Off
Option Explicit On

Imports Torravo.LC.clsLotesLicitacao
Imports [AS].Comum
Imports Torravo.LC.ExtensoesOracle
Imports System.Text
Imports Torravo.LC.clsInstrumentoContratual
Imports System.Numerics
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods


Partial Public Class clsContrato
    Implements clsIConsulta

#Region " Métodos Públicos "

    ''' <summary>
    ''' Returns True when at least one PROCESSOLICITATORIO_COMPLEMENTO row has ID_CONTRATO equal to
    ''' this contract's PKID, and False otherwise.
    ''' </summary>
    Public Function OrigemDeProcesso() As Boolean
        On Error GoTo TrataErro

        Dim rs As DAORecordset

        ' Set before the query so that both the error path and an empty result end with False.
        OrigemDeProcesso = False

        ' TOP 1 is enough because only the existence of a row matters, not its contents.
        If Not supCreateRecordset("" _
                & vbCr & "Select TOP 1 PKID" _
                & vbCr & "FROM PROCESSOLICITATORIO_COMPLEMENTO" _
                & vbCr & "WHERE ID_CONTRATO = " & Me.PKID _
                , 512, glbDatabase, glbDataBaseODBC, tpQuery, glbPlataforma, rs) Then
            ' A failed query goes to the same handler as a runtime error, so the user sees a
            ' message and the function returns False.
            GoTo TrataErro
        Else
            If Not rs.EOF Then OrigemDeProcesso = True
            rs.Close()
        End If

        Exit Function
TrataErro:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' exclui as vinculações com as situações de medição/manutenção associadas aos serviços, bens e fiscais
    ''' </summary>
    Public Function ExcluiSituacaoMedicao() As Boolean
        On Error GoTo TrataErro

        ExcluiSituacaoMedicao = False

        ' MEDICAO_MANUTENCAO_CONTRATO rows are deleted first, and SITUACAO_MANUTENCAO_CONTRATO is
        ' touched only if that delete succeeded. If the first delete fails, the second never runs.
        If Not supCreateRecordset("" _
            & " DELETE FROM MEDICAO_MANUTENCAO_CONTRATO" _
            & " WHERE ID_CONTRATO = " & Me.PKID _
                               , 0, glbDatabase, glbDataBaseODBC, tpExec, glbPlataforma) Then
            GoTo TrataErro
        Else
            If Not supCreateRecordset("" _
                & " DELETE FROM SITUACAO_MANUTENCAO_CONTRATO" _
                & " WHERE ID_CONTRATO = " & Me.PKID _
                                   , 0, glbDatabase, glbDataBaseODBC, tpExec, glbPlataforma) Then
                GoTo TrataErro
            Else
                ' True only after both deletes have succeeded. Every other path leaves the False
                ' set above.
                ExcluiSituacaoMedicao = True
            End If
        End If

        Exit Function

TrataErro:

        ' The handler calls supRollBack before showing the message, whichever delete failed. The
        ' delete routines below do not do this.
        supRollBack()
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Deletes every AUDESP_REMESSAS_DOCUMENTOS row whose FK_CONTRATO is this contract's PKID. A
    ''' failed delete returns False without a message, while an exception shows a message and also
    ''' returns False. No rollback is done here.
    ''' </summary>
    Public Function funExcluiAudespRemessasDocumentos() As Boolean
        Try

            ' Rotina que exclui as informações enviadas 
            ' para o arquivo xml do correspondente ao INSTRUMENTO 
            ' CONTRATUAL

            ' retorno False-> falha ao Excluir
            '         True-> Excluiu Corretamente

            If Not supCreateRecordset("" _
                & " DELETE FROM AUDESP_REMESSAS_DOCUMENTOS" _
                & "  WHERE FK_CONTRATO = " & Me.PKID _
                                 , 0, glbDatabase, glbDataBaseODBC, tpExec, glbPlataforma) Then
                funExcluiAudespRemessasDocumentos = False
                Exit Function
            End If

            funExcluiAudespRemessasDocumentos = True

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            funExcluiAudespRemessasDocumentos = False
        End Try
    End Function

    ''' <summary>
    ''' Works like funExcluiAudespRemessasDocumentos, but removes this contract's rows from
    ''' AUDESP_ENVIADAS_DOCTOS instead. Failure returns False, and an exception also shows a
    ''' message.
    ''' </summary>
    Public Function funExcluiAudespRemessasDoctos() As Boolean
        Try

            ' Rotina que exclui as informações enviadas 
            ' para o arquivo xml do correspondente ao INSTRUMENTO 
            ' CONTRATUAL

            ' retorno False-> falha ao Excluir
            '         True-> Excluiu Corretamente

            If Not supCreateRecordset("" _
                & " DELETE FROM AUDESP_ENVIADAS_DOCTOS" _
                & "  WHERE FK_CONTRATO = " & Me.PKID _
                                 , 0, glbDatabase, glbDataBaseODBC, tpExec, glbPlataforma) Then
                funExcluiAudespRemessasDoctos = False
                Exit Function
            End If

            funExcluiAudespRemessasDoctos = True

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            funExcluiAudespRemessasDoctos = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the winning proposal items of this supplier and process whose remaining balance for
    ''' some expense/fund/application split is already below zero. For each such lot/item, it zeroes
    ''' the unit, total and to-contract values of the container rows that are not yet saved. The
    ''' container is changed in place and returned.
    ''' </summary>
    Public Function AjustaValorUnitarioItensValorUnitarioNegativo(
        ByVal parclsProcesso As clsProcessoLicitatorio,
        ByVal parCodigoFornecedor As Integer,
        ByVal parItensContrato As clsContainer) As clsContainer

        Try

            Dim strSql As StringBuilder
            Dim rs As DAORecordset

            'Para os processos credenciais, não se aplica ajuste
            If parclsProcesso.IsChamamentoPublicoCredenciamento Then
                ' Credenciamento processes are returned untouched, without running any query.
                Return parItensContrato
            End If

            strSql = New StringBuilder

            strSql.Clear()

            ' Saldo is the proposal price spread over this expense row in proportion to its
            ' homologated value, rounded to 4 places. From it the query subtracts the VL_UNITARIO
            ' already contracted for the same process, supplier, split, lot and item. Example:
            ' IDO.VALOR 30, IO.VALOR_UNITARIO 100, vlCotacaoProposta 90 gives 30 * 0.9 = 27. With
            ' 28 contracted, Saldo is -1.
            strSql.AppendLine(" Select IID.NUMERO_LOTE, IID.NUMERO_ITEM, D.cdDespesa, FR.cdFonteRecurso, CA.cdAplicacao,")
            strSql.AppendLine(" (COALESCE(ROUND((CAST(IDO.VALOR As Decimal(18, 8)) * (CAST(P.vlCotacaoProposta As Decimal(18, 8)) / CAST(IO.VALOR_UNITARIO As Decimal(18, 8)))), 4), 0)")
            strSql.AppendLine(" - ")
            strSql.AppendLine("       (Select COALESCE(SUM(CONTRATO_ITEM.VL_UNITARIO),0) As VL_UNITARIO ")
            strSql.AppendLine("        FROM CONTRATO_ITEM ")
            strSql.AppendLine("        WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = P.dtAnoProcesso ")
            strSql.AppendLine("          And CONTRATO_ITEM.NR_PROCESSO = P.nrProcesso ")
            strSql.AppendLine("          And CONTRATO_ITEM.CD_FORNECEDOR = P.cdFornecedor ")
            strSql.AppendLine("          And CONTRATO_ITEM.CD_DESPESA = D.cdDespesa ")
            strSql.AppendLine("          And CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso ")
            strSql.AppendLine("          And CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao ")
            strSql.AppendLine("          And CONTRATO_ITEM.NR_LOTE = IID.NUMERO_LOTE ")
            strSql.AppendLine("          And CONTRATO_ITEM.NR_ITEM = IID.NUMERO_ITEM) ")
            strSql.AppendLine(" + ")
            ' Suspended quantities are added back to the balance. This subquery matches by
            ' process, lot, item and split, but it does not filter by supplier.
            strSql.AppendLine("       (Select COALESCE(SUM(QT_ITEM_SUSPENSO),0) As VL_ITEM_SUSPENSO ")
            strSql.AppendLine("        FROM CONTRATO_SUSPENSAO_ITEM   ")
            strSql.AppendLine("        INNER JOIN CONTRATO_ITEM On CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM ")
            strSql.AppendLine("        WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = P.dtAnoProcesso ")
            strSql.AppendLine("          And CONTRATO_ITEM.NR_PROCESSO = P.nrProcesso ")
            strSql.AppendLine("          And CONTRATO_ITEM.NR_LOTE = P.Lote ")
            strSql.AppendLine("          And CONTRATO_ITEM.NR_ITEM = P.nrItemProposta ")
            strSql.AppendLine("          And CONTRATO_ITEM.CD_DESPESA = D.cdDespesa ")
            strSql.AppendLine("          And CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso ")
            strSql.AppendLine("          And CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao) ")
            strSql.AppendLine("   ) As Saldo")
            strSql.AppendLine(" FROM PROPOSTA P ")
            strSql.AppendLine(" INNER JOIN VW_INSCON_ITEM_DESPESA IID ")
            strSql.AppendLine("    On IID.ID_PROCESSOLICITATORIO = P.FK_PROCESSO_LICITATORIO")
            strSql.AppendLine("   And IID.NUMERO_LOTE = P.Lote")
            strSql.AppendLine("   And IID.NUMERO_ITEM = P.nrItemProposta")
            strSql.AppendLine(" INNER JOIN DESPESA D On D.ID = IID.ID_DESPESA")
            strSql.AppendLine(" INNER JOIN FONTERECURSO FR On FR.ID = IID.ID_FONTERECURSO")
            strSql.AppendLine(" INNER JOIN CODIGOAPLICACAO CA On CA.ID = IID.ID_CODIGOAPLICACAO")
            strSql.AppendLine(" INNER JOIN VW_INSCON_ITEMDESP_OCORREHOMOL IDO On IDO.ID = IID.ID ")
            strSql.AppendLine(" INNER JOIN VW_INSCON_ITEM_OCORREHOMOLOGA IO On IO.ID = IID.ID_INSCON_ITEM")
            strSql.AppendLine(" INNER JOIN TIPO_EXECUCAO TE On(TE.ID = IID.ID_TIPO_EXECUCAO) ")
            ' Only rows for this process and supplier where inVencedor = 'S' are considered.
            strSql.AppendLine(String.Format(" WHERE P.FK_PROCESSO_LICITATORIO = {0} ", parclsProcesso.PKID))
            strSql.AppendLine(String.Format("   And P.cdFornecedor = {0} ", parCodigoFornecedor))
            strSql.AppendLine("    And P.inVencedor = 'S' ")
            ' Only items whose execution type has CODIGO 2 are included. The other two queries in
            ' this file use the same filter.
            strSql.AppendLine(String.Format("   AND TE.CODIGO = {0} ", 2))
            ' The whole Saldo expression is repeated here because SQL cannot refer to a
            ' select-list alias in WHERE. Only rows with a negative Saldo come back.
            strSql.AppendLine("    AND (COALESCE(ROUND((CAST(IDO.VALOR AS DECIMAL(18, 8)) * (CAST(P.vlCotacaoProposta AS DECIMAL(18, 8)) / CAST(IO.VALOR_UNITARIO AS DECIMAL(18, 8)))), 4), 0)")
            strSql.AppendLine(" - ")
            strSql.AppendLine("       (SELECT COALESCE(SUM(CONTRATO_ITEM.VL_UNITARIO),0) AS VL_UNITARIO ")
            strSql.AppendLine("        FROM CONTRATO_ITEM ")
            strSql.AppendLine("        WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = P.dtAnoProcesso ")
            strSql.AppendLine("          AND CONTRATO_ITEM.NR_PROCESSO = P.nrProcesso ")
            strSql.AppendLine("          AND CONTRATO_ITEM.CD_FORNECEDOR = P.cdFornecedor ")
            strSql.AppendLine("          AND CONTRATO_ITEM.CD_DESPESA = D.cdDespesa ")
            strSql.AppendLine("          AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso ")
            strSql.AppendLine("          AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao ")
            strSql.AppendLine("          AND CONTRATO_ITEM.NR_LOTE = IID.NUMERO_LOTE ")
            strSql.AppendLine("          AND CONTRATO_ITEM.NR_ITEM = IID.NUMERO_ITEM) ")
            strSql.AppendLine(" + ")
            strSql.AppendLine("       (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO),0) AS VL_ITEM_SUSPENSO ")
            strSql.AppendLine("        FROM CONTRATO_SUSPENSAO_ITEM   ")
            strSql.AppendLine("        INNER JOIN CONTRATO_ITEM ON CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM ")
            strSql.AppendLine("        WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = P.dtAnoProcesso ")
            strSql.AppendLine("          AND CONTRATO_ITEM.NR_PROCESSO = P.nrProcesso ")
            strSql.AppendLine("          AND CONTRATO_ITEM.NR_LOTE = P.Lote ")
            strSql.AppendLine("          AND CONTRATO_ITEM.NR_ITEM = P.nrItemProposta ")
            strSql.AppendLine("          AND CONTRATO_ITEM.CD_DESPESA = D.cdDespesa ")
            strSql.AppendLine("          AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso ")
            strSql.AppendLine("          AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao) ")
            strSql.AppendLine("   ) < 0 ")
            strSql.AppendLine(" ORDER BY IID.NUMERO_LOTE, IID.NUMERO_ITEM, D.cdDespesa, FR.cdFonteRecurso, CA.cdAplicacao ")

            If Not supCreateRecordset(strSql.ToString, 512, glbDatabase, glbDataBaseODBC, tpQuery, glbPlataforma, rs) Then
                ' If the query fails, the function exits without a Return, so the caller receives
                ' Nothing rather than the container.
                Exit Function
            End If

            If Not rs.EOF Then
                rs.MoveFirst()

                While Not rs.EOF

                    ' The container is rewound for every result row and scanned in full, so its
                    ' cursor ends at EOF when the function returns.
                    parItensContrato.MoveFirst()

                    While Not parItensContrato.EOF
                        ' Rows match on lot and item only, not on expense/fund/application. Every
                        ' split of a flagged item is therefore zeroed, as long as its PKID is 0.
                        ' Rows whose PKID is non-zero keep their values.
                        If parItensContrato.FieldByName("PKID").AsInteger = 0 AndAlso _
                            (parItensContrato.FieldByName("nr_lote").AsInteger = rs("NUMERO_LOTE").Value And _
                            parItensContrato.FieldByName("nr_item").AsInteger = rs("NUMERO_ITEM").Value) Then

                            parItensContrato.FieldByName("VL_UNITARIO").AsDouble = 0
                            parItensContrato.FieldByName("VL_TOTAL_ITEM").AsDouble = 0
                            parItensContrato.FieldByName("VL_SALDO_ACONTRATAR").AsDouble = 0

                        End If

                        parItensContrato.MoveNext()
                    End While

                    rs.MoveNext()

                End While

            End If

            rs.Close()

            ' This is the same container instance that was passed in, now carrying the zeroed
            ' rows.
            Return parItensContrato

        Catch ex As Exception
            ' After an exception the message is shown and the function returns Nothing.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Makes the container's unit values for each lot/item add up exactly to the remaining proposal
    ''' value. Any difference left by splitting the price across expense rows is pushed onto the
    ''' split with the largest unit value. Credenciamento processes are skipped, and the container
    ''' is changed in place and returned.
    ''' </summary>
    Public Function AjustaValorUnitarioItensDizimaPeriodica(
    ByVal parclsProcesso As clsProcessoLicitatorio,
    ByVal parCodigoFornecedor As Integer,
    ByVal parItensContrato As clsContainer) As clsContainer

        Try

            Dim strSql As StringBuilder
            Dim rs As DAORecordset
            Dim VlUnitSaldoDizimaPeriodica As Decimal

            'Para os processos credenciais, não se aplica ajuste

            If parclsProcesso.IsChamamentoPublicoCredenciamento Then
                Return parItensContrato
            End If

            strSql = New StringBuilder

            strSql.Clear()

            ' ValorTotalItem is the proposal price minus everything already contracted for this
            ' lot/item across all splits, plus suspended quantities, rounded to 4 places. The
            ' query has no expense filter, so each result row is one lot/item.
            strSql.AppendLine(" SELECT P.Lote, P.nrItemProposta, ")
            strSql.AppendLine("        ROUND((P.vlCotacaoProposta ")
            strSql.AppendLine(" - ")
            strSql.AppendLine("       (SELECT COALESCE(SUM(CI.VL_UNITARIO),0) As VL_UNITARIO ")
            strSql.AppendLine("        FROM CONTRATO_ITEM CI ")
            strSql.AppendLine("        WHERE CI.DT_ANO_PROCESSO = P.dtAnoProcesso ")
            strSql.AppendLine("          AND CI.NR_PROCESSO = P.nrProcesso ")
            strSql.AppendLine("          AND CI.CD_FORNECEDOR = P.cdFornecedor ")
            strSql.AppendLine("          AND CI.NR_LOTE = P.Lote ")
            strSql.AppendLine("          AND CI.NR_ITEM = P.nrItemProposta) ")
            strSql.AppendLine(" + ")
            strSql.AppendLine("       (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO),0) AS VL_ITEM_SUSPENSO ")
            strSql.AppendLine("        FROM CONTRATO_SUSPENSAO_ITEM   ")
            strSql.AppendLine("        INNER JOIN CONTRATO_ITEM ON CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM ")
            strSql.AppendLine("        WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = P.dtAnoProcesso ")
            strSql.AppendLine("          AND CONTRATO_ITEM.NR_PROCESSO = P.nrProcesso ")
            strSql.AppendLine("          AND CONTRATO_ITEM.NR_LOTE = P.Lote ")
            strSql.AppendLine("          AND CONTRATO_ITEM.NR_ITEM = P.nrItemProposta ")
            strSql.AppendLine("   ) ")
            strSql.AppendLine("   ), 4) As ValorTotalItem ")
            strSql.AppendLine(" FROM PROPOSTA P ")
            strSql.AppendLine("  INNER JOIN INSCON_ITEM IO ON IO.ID_PROCESSOLICITATORIO = P.FK_PROCESSO_LICITATORIO")
            strSql.AppendLine("                           AND IO.NUMERO_LOTE = P.Lote")
            strSql.AppendLine("  " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  AND IO.NUMERO_ITEM = P.nrItemProposta")
            strSql.AppendLine(" INNER JOIN TIPO_EXECUCAO TE ON(TE.ID = IO.ID_TIPO_EXECUCAO) ")
            strSql.AppendLine(String.Format(" WHERE P.FK_PROCESSO_LICITATORIO = {0} ", parclsProcesso.PKID))
            strSql.AppendLine(String.Format("   AND P.cdFornecedor = {0} ", parCodigoFornecedor))
            strSql.AppendLine("    AND P.inVencedor = 'S' ")
            strSql.AppendLine(String.Format("   AND TE.CODIGO = {0} ", 2))
            strSql.AppendLine(" ORDER BY P.Lote, P.nrItemProposta ")

            ' A failed query exits without a Return, so the caller receives Nothing.
            If Not clsSQL.ConsultaSqlPadrao(strSql.ToString, rs, 0) Then
                Exit Function
            End If

            If Not rs.EOF Then
                rs.MoveFirst()
            End If

            Do While Not rs.EOF

                ' The container's VL_UNITARIO values for the lot/item are summed, then formatted
                ' to four decimals to match the SQL rounding. Example: a price of 100 split three
                ' ways as 33.3333 each sums to 99.9999, so the difference is 100 - 99.9999 =
                ' 0.0001.
                VlUnitSaldoDizimaPeriodica = CDec(rs("ValorTotalItem").Value) - CDec(Format6(parItensContrato.SumWhere("VL_UNITARIO", "NR_LOTE = " & rs("Lote").Value & " AND NR_ITEM = " & rs("nrItemProposta").Value), "0.0000", 0, 0))
                ' When the container already matches the remaining value, the item is left alone.
                If VlUnitSaldoDizimaPeriodica <> 0 Then

                    ' This PKID test reads the container's current record, whichever one the
                    ' cursor is on at this point. The row updated below is the one LocateWhere
                    ' finds.
                    If parItensContrato.FieldByName("PKID").AsInteger = 0 Then
                        Dim oItensContrato As New clsContainer

                        Dim VlUnitarioMaior As Decimal
                        Dim DespesaMaiorValorUnit As Integer
                        Dim FonteRecMaiorValorUnit As Integer
                        Dim AplicacaoMaiorValorUnit As Integer


                        ' The search runs on a separate container loaded from the items. The
                        ' filter applied to find the largest split is set there, not on
                        ' parItensContrato.
                        oItensContrato.LoadFromContainer(parItensContrato, "", False)

                        VlUnitarioMaior = 0
                        DespesaMaiorValorUnit = 0
                        FonteRecMaiorValorUnit = 0
                        AplicacaoMaiorValorUnit = 0

                        'Buscar a Despesa que tem o maior Valor Unitário para jogar a Dizima Periódica neste item
                        oItensContrato.FilterApplyWhere("nr_Lote = " & rs("Lote").Value & " AND nr_Item = " & rs("nrItemProposta").Value)
                        oItensContrato.MoveFirst()
                        Do While Not oItensContrato.EOF

                            ' The comparison is strict and starts from 0. On a tie the first split
                            ' found wins, and splits with zero or negative values are never
                            ' chosen. If no split is chosen, the codes stay 0 and the locate below
                            ' uses zeros.
                            If oItensContrato.FieldByName("VL_UNITARIO").AsDouble > VlUnitarioMaior Then
                                VlUnitarioMaior = oItensContrato.FieldByName("VL_UNITARIO").AsDouble
                                DespesaMaiorValorUnit = oItensContrato.FieldByName("cd_despesa").AsInteger
                                FonteRecMaiorValorUnit = oItensContrato.FieldByName("cd_fonte_recurso").AsInteger
                                AplicacaoMaiorValorUnit = oItensContrato.FieldByName("cd_aplicacao").AsInteger
                            End If
                            oItensContrato.MoveNext()
                        Loop

                        ' The split is located by lot, item and its expense, fund and application
                        ' codes. If no row matches, the difference is simply not applied.
                        If parItensContrato.LocateWhere("nr_Lote = " & rs("Lote").Value & " AND nr_Item = " & rs("nrItemProposta").Value & " AND cd_Despesa = " & DespesaMaiorValorUnit & " AND cd_Fonte_Recurso = " & FonteRecMaiorValorUnit & " AND cd_Aplicacao = " & AplicacaoMaiorValorUnit, True) Then
                            ' Following the example above, the chosen split goes from 33.3333 to
                            ' 33.3334, and the item total becomes exactly 100.
                            parItensContrato.FieldByName("VL_UNITARIO").AsDouble = parItensContrato.FieldByName("VL_UNITARIO").AsDouble + VlUnitSaldoDizimaPeriodica
                            ' The total and the to-contract balance are both set equal to the new
                            ' unit value, just as they were assigned here.
                            parItensContrato.FieldByName("VL_TOTAL_ITEM").AsDouble = parItensContrato.FieldByName("VL_UNITARIO").AsDouble
                            parItensContrato.FieldByName("VL_SALDO_ACONTRATAR").AsDouble = parItensContrato.FieldByName("VL_UNITARIO").AsDouble

                        End If

                        oItensContrato = Nothing
                    End If

                End If

                rs.MoveNext()
            Loop
            rs.Close()


            Return parItensContrato

        Catch ex As Exception
            ' After an exception the message is shown and the function returns Nothing.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function


    ''' <summary>
    ''' Returns the balance still available for one lot/item of the supplier's winning proposal. It
    ''' is the sum of Saldo over the expense/fund/application splits, or over a single split when
    ''' parCodigoDespesa is positive. A failed query or an exception yields 0.
    ''' </summary>
    Public Function RetornaSaldoDisponiselteDexContratacao(
        ByVal parProcesso As clsProcessoLicitatorio,
        ByVal parAnoContrato As Integer,
        ByVal parNumeroContrato As Integer,
        ByVal parCodigoFornecedor As Integer,
        ByVal parNumeroLote As Integer,
        ByVal parNumeroItem As Integer,
        ByVal parCodigoDespesa As Integer,
        ByVal parCodigoFonteRecurso As Integer,
        ByVal parCodigoAplicacao As Integer) As Decimal

        Try

            Dim strSQL As StringBuilder
            Dim rs As DAORecordset
            Dim vlSaldo As Decimal

            strSQL = New StringBuilder

            strSQL.Clear()

            ' This uses the same proportional share as in
            ' AjustaValorUnitarioItensValorUnitarioNegativo: the homologated split value times the
            ' ratio of proposal price to unit value, rounded to 4 places. Contracted amounts are
            ' subtracted from that share.
            strSQL.AppendLine(" SELECT (COALESCE(ROUND((CAST(ID.VALOR AS DECIMAL(18, 8)) * (CAST(P.vlCotacaoProposta AS DECIMAL(18, 8)) / CAST(IO.VALOR_UNITARIO AS DECIMAL(18, 8)))), 4), 0)")
            strSQL.AppendLine(" - ")
            strSQL.AppendLine("       (SELECT COALESCE(SUM(CONTRATO_ITEM.VL_UNITARIO),0) As VL_UNITARIO ")
            strSQL.AppendLine("        FROM CONTRATO_ITEM ")
            strSQL.AppendLine("        WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = P.dtAnoProcesso ")
            strSQL.AppendLine("          AND CONTRATO_ITEM.NR_PROCESSO = P.nrProcesso ")
            strSQL.AppendLine("          AND CONTRATO_ITEM.CD_FORNECEDOR = P.cdFornecedor ")
            strSQL.AppendLine("          AND CONTRATO_ITEM.CD_DESPESA = D.cdDespesa ")
            strSQL.AppendLine("          AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso ")
            strSQL.AppendLine("          AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao ")
            strSQL.AppendLine("          AND CONTRATO_ITEM.NR_LOTE = IO.NUMERO_LOTE ")
            strSQL.AppendLine("          AND CONTRATO_ITEM.NR_ITEM = IO.NUMERO_ITEM")
            ' When both contract year and number are positive, items from the contract with that
            ' same year and number are left out of the contracted sum. A contract being edited is
            ' therefore not charged against its own balance. With year A and number N, rows from
            ' any other year, or from year A with a different number, are still counted.
            If parAnoContrato > 0 And parNumeroContrato > 0 Then
                strSQL.AppendLine(String.Format("      AND ((CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL <> {0}) OR (CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = {1} AND CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL <> {2})) ", parAnoContrato, parAnoContrato, parNumeroContrato))
            End If

            strSQL.AppendLine("   )")
            strSQL.AppendLine(" + ")
            ' Suspended quantities are added back regardless of contract, because this subquery
            ' has no year/number exclusion.
            strSQL.AppendLine("       (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO),0) AS VL_ITEM_SUSPENSO ")
            strSQL.AppendLine("        FROM CONTRATO_SUSPENSAO_ITEM   ")
            strSQL.AppendLine("        INNER JOIN CONTRATO_ITEM ON CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM ")
            strSQL.AppendLine("        WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = P.dtAnoProcesso ")
            strSQL.AppendLine("          AND CONTRATO_ITEM.NR_PROCESSO = P.nrProcesso ")
            strSQL.AppendLine("          AND CONTRATO_ITEM.NR_LOTE = IO.NUMERO_LOTE ")
            strSQL.AppendLine("          AND CONTRATO_ITEM.NR_ITEM = IO.NUMERO_ITEM ")
            strSQL.AppendLine("          AND CONTRATO_ITEM.CD_DESPESA = D.cdDespesa ")
            strSQL.AppendLine("          AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso ")
            strSQL.AppendLine("          AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao) ")
            strSQL.AppendLine("   ) As Saldo")
            strSQL.AppendLine("   FROM PROPOSTA P ")
            strSQL.AppendLine("  INNER JOIN VW_INSCON_ITEM_OCORREHOMOLOGA IO ON IO.ID_PROCESSOLICITATORIO = P.FK_PROCESSO_LICITATORIO")
            strSQL.AppendLine(" " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "   AND IO.NUMERO_LOTE = P.Lote")
            strSQL.AppendLine(" " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "   AND IO.NUMERO_ITEM = P.nrItemProposta")
            strSQL.AppendLine("  INNER JOIN VW_INSCON_ITEMDESP_OCORREHOMOL ID ON ID.ID_INSCON_ITEM = IO.Id")
            strSQL.AppendLine("  INNER JOIN DESPESA D ON D.ID = ID.ID_DESPESA")
            strSQL.AppendLine("  INNER JOIN FONTERECURSO FR ON FR.ID = ID.ID_FONTERECURSO")
            strSQL.AppendLine("  INNER JOIN CODIGOAPLICACAO CA ON CA.ID = ID.ID_CODIGOAPLICACAO")
            strSQL.AppendLine(" INNER JOIN TIPO_EXECUCAO TE On(TE.ID = IO.ID_TIPO_EXECUCAO) ")
            strSQL.AppendLine(String.Format(" WHERE P.FK_PROCESSO_LICITATORIO = {0} ", parProcesso.PKID))
            strSQL.AppendLine(String.Format("   And P.cdFornecedor = {0} ", parCodigoFornecedor))
            strSQL.AppendLine("    And P.inVencedor = 'S' ")
            strSQL.AppendLine(String.Format("   AND TE.CODIGO = {0} ", 2))
            strSQL.AppendLine(String.Format("   AND P.cdFornecedor = {0} ", parCodigoFornecedor))
            strSQL.AppendLine(String.Format("   AND IO.NUMERO_LOTE = {0} ", parNumeroLote))
            strSQL.AppendLine(String.Format("   AND IO.NUMERO_ITEM = {0} ", parNumeroItem))

            ' When the expense code is 0 or negative, the fund and application parameters are
            ' ignored and every split of the lot/item is included.
            If parCodigoDespesa > 0 Then
                strSQL.AppendLine(String.Format("   AND D.cdDespesa = {0} ", parCodigoDespesa))
                strSQL.AppendLine(String.Format("   AND FR.cdFonteRecurso = {0} ", parCodigoFonteRecurso))
                strSQL.AppendLine(String.Format("   AND CA.cdAplicacao = {0} ", parCodigoAplicacao))
            End If

            If clsSQL.ConsultaSqlPadrao(strSQL.ToString(), rs, 0) Then
                vlSaldo = 0
                If Not rs.EOF Then
                    rs.MoveFirst()
                    Do While Not rs.EOF
                        ' Each split's Saldo is added up. Example: splits of 12.5 and -2.5 give
                        ' 10.
                        vlSaldo = vlSaldo + CDec(rs("Saldo").Value)
                        rs.MoveNext()
                    Loop
                End If
                rs.Close()
                ' The balance is returned only when the query succeeds. Otherwise control falls
                ' out of the If and the function ends with the Decimal default of 0.
                Return vlSaldo
            End If

        Catch ex As Exception
            ' After an exception the message is shown and the function returns 0, the same value
            ' as an exhausted balance.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

#End Region

End Class
