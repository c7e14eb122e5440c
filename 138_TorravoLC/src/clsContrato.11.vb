' Looks up the contracts and additive terms of a bidding process and works out, for each selected
' item or for the process as a whole, which contract or additive term is the most recent one
' relative to a reference date. It also totals a contract's value and lists its items with unit
' prices. Each method builds SQL by concatenating numeric arguments and opens forward-only
' recordsets through modSUSQL.supCreateRecordset, using the global database handles. Results go
' back through ByRef arguments or through fields of an SULibrary.clsContainer. Both validity
' checks append state-specific filters from funMontaWhereTermoAditivoPrazo.
' funLocalizaItemContrato calls _retornaValorUnitarioItemContrato once for each item row it loads.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class clsContrato
    Implements Global.[AS].Comum.clsIConsulta

    ''' <summary>
    ''' Se é possível pesquisar Dotações Orçamentárias de acordo com ano do Contrato
    ''' </summary>
    ''' <param name="pdtAnoProcesso">Ano do processo</param>
    ''' <param name="pNrProcesso">Número do processo Licitatório </param>
    ''' <param name="pcdTpProcesso">Tipo do processo</param>
    ''' <param name="pnrModalidade">Número da modalidade associada</param>
    ''' <param name="pcdFornecedor">Fornecedor do contrato</param>
    ''' <param name="pDtInstCont">Ano de referencia de contrato</param>
    ''' <param name="pItensSelecionados">Itens que serão levados a análise</param>
    ''' <param name="pPossuiTermoAditivo">Informa se possui Termos Aditivos</param>
    Sub funVerificaVigenciaTermoAditivoItem(pdtAnoProcesso As Short, pNrProcesso As Integer, pcdTpProcesso As Short, pnrModalidade As Integer,
                                        pcdFornecedor As Integer, ByRef pDtInstCont As Date, pItensSelecionados As SULibrary.clsContainer,
                                        ByRef pPossuiTermoAditivo As Boolean)
        ' rs holds the contract rows that match the current selected item, and rsTermoAditivo
        ' holds at most one additive term for each of those contracts, because its query uses TOP
        ' 1.
        Dim rs As VBLibrary.DAORecordset
        Dim rsTermoAditivo As VBLibrary.DAORecordset
        Dim SQL As String
        Try
            ' The cursor is rewound so every row of the container is processed, wherever the
            ' caller left it. Values found for a row are written straight into that row.
            pItensSelecionados.MoveFirst()
            While Not pItensSelecionados.EOF
                SQL = ""
                SQL = SQL & "SELECT I.DtAnoInstrumentoContratual, "
                SQL = SQL & "       I.NrInstrumentoContratual, "
                SQL = SQL & "       C.DtExpiracao, "
                SQL = SQL & "       C.DtInicioContrato, "
                SQL = SQL & "       I.DtProrrogacao, "
                SQL = SQL & "      CI.Nr_Lote, "
                SQL = SQL & "      CI.Nr_Item, "
                SQL = SQL & "      CI.PkId as PkId_Contrato_Item "
                SQL = SQL & " FROM InstrumentoContratual I "
                SQL = SQL & "   INNER JOIN Contrato C ON C.DtAnoInstrumentoContratual = I.DtAnoInstrumentoContratual "
                SQL = SQL & "     AND C.NrInstrumentoContratual = I.NrInstrumentoContratual "
                SQL = SQL & "     AND C.CdUnidadeGestora = I.CdUnidadeGestora "
                SQL = SQL & "   INNER JOIN Contrato_Item CI ON CI.Dt_Ano_Instrumento_Contratual = I.DtAnoInstrumentoContratual "
                SQL = SQL & "     AND CI.Nr_Instrumento_Contratual = I.NrInstrumentoContratual "
                SQL = SQL & "     AND CI.Cd_UG = I.CdUnidadeGestora "
                ' Process, supplier, lot and item are concatenated as plain numbers.
                ' TpInstrumentoContratual = 1 limits the search to that single instrument type.
                SQL = SQL & "   WHERE I.DtAnoProcesso = " & pdtAnoProcesso
                SQL = SQL & "     AND I.NrProcesso = " & pNrProcesso
                SQL = SQL & "     AND I.CdFornecedor = " & pcdFornecedor
                SQL = SQL & "     AND I.TpInstrumentoContratual = 1 "
                SQL = SQL & "     AND CI.Nr_Lote = " & pItensSelecionados.Fields("Nr. Lote").AsInteger
                SQL = SQL & "     AND CI.Nr_Item = " & pItensSelecionados.Fields("Nr. Item").AsInteger

                ' The expense filter is added only when the container has a "Cód. Despesa" column.
                ' Contract items whose CD_DESPESA is 0 match any expense code.
                If pItensSelecionados.FieldExists("Cód. Despesa") Then
                    SQL = SQL & "     AND (CI.CD_DESPESA = " & pItensSelecionados.Fields("Cód. Despesa").AsInteger & " OR CI.CD_DESPESA = 0)"
                End If

                ' If the recordset cannot be opened, the sub returns at once. Rows already
                ' processed keep their new values and later rows are left untouched.
                If Not modSUSQL.supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rs) Then Exit Sub

                If Not rs.EOF Then
                    Do While Not rs.EOF
                        ' A contract row replaces the item's data in three cases: the item has no
                        ' contract expiry yet; it expires later than the stored contract expiry
                        ' and no additive term expiry is stored; or it expires later than the
                        ' stored additive term expiry. For example, a stored contract expiry of
                        ' 31/12/2023 with no term is replaced by 30/06/2024, but a stored term
                        ' expiry of 31/12/2024 blocks it.
                        If pItensSelecionados.FieldByName("Data de Expiração do Contrato").AsDate = VB6VariantMethods.Empty6 _
                        Or (rs("dtExpiracao").Value > pItensSelecionados.FieldByName("Data de Expiração do Contrato").AsDate _
                         And pItensSelecionados.FieldByName("Data de Expiração do Termo Aditivo").AsDate = VB6VariantMethods.Empty6) _
                        Or (rs("dtExpiracao").Value > pItensSelecionados.FieldByName("Data de Expiração do Termo Aditivo").AsDate _
                         And pItensSelecionados.FieldByName("Data de Expiração do Termo Aditivo").AsDate <> VB6VariantMethods.Empty6) Then
                            ' -1 is the Boolean True value. The flag is written only when it is 0,
                            ' so any other nonzero value is kept.
                            If pItensSelecionados.FieldByName("InPossuiContrato").AsInteger = 0 Then
                                pItensSelecionados.FieldByName("InPossuiContrato").AsInteger = -1
                            End If
                            ' The contract is shown as number/year, with the year formatted to
                            ' four digits. For example, contract 15 of 2023 becomes "15/2023".
                            pItensSelecionados.FieldByName("Nr. Contrato").AsString = rs("nrInstrumentoContratual").Value & "/" & VB6Methods.Format6(rs("dtAnoInstrumentoContratual").Value, "0000")
                            pItensSelecionados.FieldByName("Data de Expiração do Contrato").AsDate = rs("dtExpiracao").Value
                            ' Choosing a later base contract clears any additive term data, so the
                            ' term loop below compares only against this contract.
                            pItensSelecionados.FieldByName("InPossuiTermoAditivo").AsInteger = 0
                            pItensSelecionados.FieldByName("Nr. Termo Aditivo").AsString = Nothing
                            pItensSelecionados.FieldByName("Data de Expiração do Termo Aditivo").AsDate = VB6VariantMethods.Empty6
                        End If

                        SQL = ""
                        ' TOP 1 with ORDER BY date and then number, both descending, picks the
                        ' newest additive term for this contract that is dated on or before
                        ' pDtInstCont.
                        SQL = SQL & " SELECT TOP 1 TA.NrInstrumentoContratual "
                        SQL = SQL & "  ,TA.DtAnoInstrumentoContratual "
                        SQL = SQL & "  ,TA.DtExpiracao "
                        SQL = SQL & "  ,TA.NrTermoAditivo "
                        SQL = SQL & " FROM TermoAditivo TA "

                        ' For PR and MG the type table is joined under the alias TATP. The PR
                        ' filter from funMontaWhereTermoAditivoPrazo names TATP columns, so it
                        ' relies on this join.
                        If glbUF.Value = "PR" Or glbUF.Value = "MG" Then
                            SQL = SQL & "  Left Join TermoAditivoXTipoAditivo TATP ON "
                            SQL = SQL & "    TA.DtAnoInstrumentoContratual = TATP.DtAnoInstrumentoContratual AND "
                            SQL = SQL & "    TA.NrInstrumentoContratual = TATP.NrInstrumentoContratual AND "
                            SQL = SQL & "    TA.NrTermoAditivo = TATP.NrTermoAditivo "
                        End If
                        SQL = SQL & " WHERE "
                        SQL = SQL & "  TA.dtAnoInstrumentoContratual = " & rs("dtAnoInstrumentoContratual").Value & " AND "
                        SQL = SQL & "  TA.NrInstrumentoContratual = " & rs("nrInstrumentoContratual").Value
                        ' The filter depends on glbPrefeitura.UF, while the join above depends on
                        ' glbUF.Value. Both must point to the same state for the TATP alias to be
                        ' available.
                        SQL = SQL & funMontaWhereTermoAditivoPrazo("TATP", "TA")
                        'Caso não haja Termo Aditivo que satisfaça a premissa de execução , os resultados são apresentados com data de meus data que de Referência 
                        SQL = SQL & "  AND TA.dtTermoAditivo <= " & fugAjustaCampoSQL(pDtInstCont, enuContainerDataType.cdtDate, False)
                        SQL = SQL & " ORDER BY TA.DTTERMOADITIVO DESC ,TA.NRTERMOADITIVO DESC"

                        If Not modSUSQL.supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rsTermoAditivo) Then Exit Sub

                        ' The flag is only ever set to True here, never reset. It therefore
                        ' reports whether any item in the container had a term, and the caller has
                        ' to initialise it.
                        If Not rsTermoAditivo.EOF Then pPossuiTermoAditivo = True

                        Do While Not rsTermoAditivo.EOF

                            ' The term replaces the item's stored term when none is stored yet or
                            ' when it expires later. This keeps the latest expiry across all
                            ' contracts that match the item.
                            If pItensSelecionados.FieldByName("Data de Expiração do Termo Aditivo").AsDate = VB6VariantMethods.Empty6 _
                                   Or rsTermoAditivo("dtExpiracao").Value > pItensSelecionados.FieldByName("Data de Expiração do Termo Aditivo").AsDate Then
                                If pItensSelecionados.FieldByName("InPossuiContrato").AsInteger = 0 Then
                                    pItensSelecionados.FieldByName("InPossuiContrato").AsInteger = -1
                                End If
                                pItensSelecionados.FieldByName("Nr. Contrato").AsString = rsTermoAditivo("nrInstrumentoContratual").Value & "/" & VB6Methods.Format6(rsTermoAditivo("dtAnoInstrumentoContratual").Value, "0000")
                                ' The contract expiry keeps the base contract's date, and the
                                ' term's expiry goes into its own field. The next contract row is
                                ' then compared against both at the check above.
                                pItensSelecionados.FieldByName("Data de Expiração do Contrato").AsDate = rs("dtExpiracao").Value
                                If pItensSelecionados.FieldByName("InPossuiTermoAditivo").AsInteger = 0 Then
                                    pItensSelecionados.FieldByName("InPossuiTermoAditivo").AsInteger = -1
                                End If
                                pItensSelecionados.FieldByName("Nr. Termo Aditivo").AsString = rsTermoAditivo("NrTermoAditivo").Value
                                pItensSelecionados.FieldByName("Data de Expiração do Termo Aditivo").AsDate = rsTermoAditivo("dtExpiracao").Value
                            End If
                            rsTermoAditivo.MoveNext()
                        Loop
                        ' Each term recordset is closed before moving to the next contract row,
                        ' because a new one is opened on every pass.
                        rsTermoAditivo.Close()

                        rs.MoveNext()
                    Loop
                End If
                rs.Close()
                pItensSelecionados.MoveNext()
            End While
        Catch ex As Exception
            ' On any exception an error message is shown with style 16 (the critical icon), and
            ' processing stops. Values already written into the container remain.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Retorna as restrições do where para termo aditivo
    ''' Valido apenas para as prefeituras que necessitam dos filtros
    ''' </summary>
    ''' <param name="parAliasTermoAditivoXTipoAditivo"></param>
    ''' <param name="parAliasTermoAditivo"></param>
    Function funMontaWhereTermoAditivoPrazo(parAliasTermoAditivoXTipoAditivo As String, parAliasTermoAditivo As String) As String
        ' The function's return variable starts as Nothing. Each case appends one or more " AND
        ' ..." clauses, so the result can be added directly after an existing WHERE condition.
        ' States not listed add no filter.
        Select Case glbPrefeitura.UF
            Case enuUF.PR
                ' PR filters on the type table alias (TATP) and needs two conditions. MG, RS and
                ' SP filter on the additive term alias using code lists.
                funMontaWhereTermoAditivoPrazo = funMontaWhereTermoAditivoPrazo & "   AND " & parAliasTermoAditivoXTipoAditivo & ".CdTermoAditivoTCE = 1 "
                funMontaWhereTermoAditivoPrazo = funMontaWhereTermoAditivoPrazo & "   AND " & parAliasTermoAditivoXTipoAditivo & ".IdTipoOperacaoAditivoContrato IN (5,6) "
            Case enuUF.MG ' Minas Geras
                funMontaWhereTermoAditivoPrazo = funMontaWhereTermoAditivoPrazo & " AND " & parAliasTermoAditivo & ".CdTermoAditivoTCE IN (1,7,8,13,14) "
            Case enuUF.RS ' Rio Grande do Sul
                funMontaWhereTermoAditivoPrazo = funMontaWhereTermoAditivoPrazo & " AND " & parAliasTermoAditivo & ".CdTermoAditivoTCE IN (11, 14)"
            Case enuUF.SP ' São Paulo
                funMontaWhereTermoAditivoPrazo = funMontaWhereTermoAditivoPrazo & " AND " & parAliasTermoAditivo & ".CdTermoAditivoTCE IN (12, 14)"
        End Select
    End Function

    ''' <summary>
    ''' Se é possível pesquisar Dotações Orçamentárias de acordo com ano do Contrato
    ''' </summary>
    ''' <param name="pdtAnoProcesso">Ano do processo</param>
    ''' <param name="pNrProcesso">Número do processo Licitatório </param>
    ''' <param name="pcdTpProcesso">Tipo do processo</param>
    ''' <param name="pnrModalidade">Número da modalidade associada</param>
    ''' <param name="pcdFornecedor">Fornecedor do contrato</param>
    ''' <param name="pDtInstCont">Ano de referencia de contrato</param>
    ''' <param name="parPossuiTermoAditivo">Informa se possui Termos Aditivos</param>
    ''' <param name="pTermoAditivoPrazoVigencia"></param>
    ''' <param name="pTermoAditivoForaPrazoVigencia"></param>
    ''' <remarks>
    ''' <para>Mudança ao comparar os termos aditivitos (Ref. BugTrack 4369)</para>
    ''' </remarks>
    Sub funVerificaVigenciaTermoAditivo(pdtAnoProcesso As Short, pNrProcesso As Integer, pcdTpProcesso As Short, pnrModalidade As Integer,
                                        pcdFornecedor As Integer, ByRef pDtInstCont As Date, ByRef parPossuiTermoAditivo As Boolean,
                                        ByRef pTermoAditivoPrazoVigencia As String, ByRef pTermoAditivoForaPrazoVigencia As String)
        Dim rs As VBLibrary.DAORecordset
        Dim rsTermoAditivo As VBLibrary.DAORecordset
        Dim SQL As String
        'SQL
        SQL = "SELECT I.dtAnoInstrumentoContratual, "
        'Problema: Processo sendo retornado mesmo quando há outros contratos em vigor
        'Solução: Ajustado o pTermoAditivoPrazoVigencia e pTermoAditivoForaPrazoVigencia zerando antes da função
        pTermoAditivoPrazoVigencia = ""
        ' Output values are cleared before the first possible Exit Sub. Even when no contract or
        ' recordset is found, the caller gets empty strings and False.
        pTermoAditivoForaPrazoVigencia = ""
        parPossuiTermoAditivo = False
        SQL = SQL & " I.nrInstrumentoContratual, "
        SQL = SQL & " C.dtExpiracao, "
        SQL = SQL & " C.dtInicioContrato, "
        SQL = SQL & " I.dtProrrogacao "
        SQL = SQL & " FROM "
        SQL = SQL & " InstrumentoContratual I "
        SQL = SQL & " INNER JOIN Contrato C ON C.dtAnoInstrumentoContratual = I.dtAnoInstrumentoContratual"
        SQL = SQL & "                      AND C.nrInstrumentoContratual = I.nrInstrumentoContratual"
        SQL = SQL & "                      AND C.cdUnidadeGestora = I.cdUnidadeGestora"
        SQL = SQL & " WHERE I.dtAnoProcesso = " & pdtAnoProcesso
        SQL = SQL & " AND I.nrProcesso = " & pNrProcesso
        ' The supplier filter is optional. Passing 0 or a negative value searches the contracts of
        ' every supplier in the process.
        If pcdFornecedor > 0 Then SQL = SQL & " AND I.cdFornecedor = " & pcdFornecedor
        SQL = SQL & " AND I.tpInstrumentoContratual = 1"

        If Not modSUSQL.supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rs) Then Exit Sub

        ' When the process has no contract of this type, the sub returns with the cleared outputs.
        If rs.EOF Then
            rs.Close()
            Exit Sub
        End If

        Do While Not rs.EOF
            'Em 16.04.2014 (Ref. Bugtrack #3106)
            'Alterado de Nr. Termo para Prazo de Execução
            'Atualmente existem duplos contratos ativos caindo nessa condição
            SQL = "SELECT TOP 1 TA.NrInstrumentoContratual, "
            SQL = SQL & "TA.DtAnoInstrumentoContratual,"
            SQL = SQL & "TA.DtExpiracao, "
            SQL = SQL & "TA.NrTermoAditivo "
            SQL = SQL & " FROM "
            SQL = SQL & "TermoAditivo TA "
            'BugTrack 4827
            'Tratamento específico para o PR.
            If glbUF.Value = "PR" Then
                SQL = SQL & " Inner Join TermoAditivoXTipoAditivo TATP on "
                SQL = SQL & "   TA.DtAnoInstrumentoContratual = TATP.DtAnoInstrumentoContratual and "
                SQL = SQL & "   TA.NrInstrumentoContratual = TATP.NrInstrumentoContratual and "
                SQL = SQL & "   TA.NrTermoAditivo = TATP.NrTermoAditivo "
            End If
            SQL = SQL & " Where "
            SQL = SQL & "TA.DtAnoInstrumentoContratual = " & rs("dtAnoInstrumentoContratual").Value & " and "
            SQL = SQL & "TA.NrInstrumentoContratual = " & rs("nrInstrumentoContratual").Value
            SQL = SQL & funMontaWhereTermoAditivoPrazo("TATP", "TA")
            SQL = SQL & "   AND TA.dtTermoAditivo <= " & fugAjustaCampoSQL(pDtInstCont, enuContainerDataType.cdtDate, False)

            ' Ordering only by term number, together with TOP 1, keeps the highest-numbered term
            ' dated on or before pDtInstCont for each contract.
            SQL = SQL & " ORDER BY TA.NrTermoAditivo DESC"

            If Not modSUSQL.supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rsTermoAditivo) Then Exit Sub

            ' Because of TOP 1, this loop runs at most once for each contract.
            Do While Not rsTermoAditivo.EOF
                'Prazo de execuçao 
                If parPossuiTermoAditivo = False Then parPossuiTermoAditivo = True
                Dim adc = CDate(rsTermoAditivo("dtExpiracao").Value)
                ' A term that expires before the reference date counts as out of its validity
                ' period. An expiry on the same day or later counts as in period. With pDtInstCont
                ' 01/03/2024, an expiry of 28/02/2024 goes to the out-of-period list and
                ' 01/03/2024 goes to the in-period list.
                If pDtInstCont > rsTermoAditivo("dtExpiracao").Value Then
                    ' The out-of-period text keeps only the first term found. The in-period text
                    ' collects every contract's term, each entry starting with vbCr.
                    If pTermoAditivoForaPrazoVigencia = "" Then
                        pTermoAditivoForaPrazoVigencia = pTermoAditivoForaPrazoVigencia & (vbCr & "Contrato: " & rsTermoAditivo("nrInstrumentoContratual").Value & "/" & rsTermoAditivo("dtAnoInstrumentoContratual").Value & " Termo Aditivo: " & rsTermoAditivo("NrTermoAditivo").Value)
                    End If
                Else
                    pTermoAditivoPrazoVigencia = pTermoAditivoPrazoVigencia & (vbCr & "Contrato: " & rsTermoAditivo("nrInstrumentoContratual").Value & "/" & rsTermoAditivo("dtAnoInstrumentoContratual").Value & " Termo Aditivo: " & rsTermoAditivo("NrTermoAditivo").Value)
                End If
                rsTermoAditivo.MoveNext()
            Loop
            rsTermoAditivo.Close()
            rs.MoveNext()
        Loop
        rs.Close()

        ' Removes the leading vbCr left by the first entry, so vbCr separates entries only. For
        ' example, vbCr & "Contrato: 10/2023 Termo Aditivo: 2" becomes "Contrato: 10/2023 Termo
        ' Aditivo: 2".
        If pTermoAditivoPrazoVigencia <> "" And Left(pTermoAditivoPrazoVigencia, 1) = vbCr Then pTermoAditivoPrazoVigencia = Right(pTermoAditivoPrazoVigencia, VB6Methods.Len6(pTermoAditivoPrazoVigencia) - 1)
        If pTermoAditivoForaPrazoVigencia <> "" And Left(pTermoAditivoForaPrazoVigencia, 1) = vbCr Then pTermoAditivoForaPrazoVigencia = Right(pTermoAditivoForaPrazoVigencia, VB6Methods.Len6(pTermoAditivoForaPrazoVigencia) - 1)
    End Sub

    ''' <summary>
    ''' Retorna o valor O total do contrato
    ''' </summary>
    ''' <param name="pUG"></param>
    ''' <param name="pDtAnoContrato"></param>
    ''' <param name="pNrContrato"></param>
    ''' <param name="pdtAnoProcesso"></param>
    ''' <param name="pNrProcesso"></param>
    ''' <remarks>
    ''' (Ref. Bugtracker #4333)
    ''' </remarks>
    Function funTotalContrato(pUG As Short, pDtAnoContrato As Short, pNrContrato As Integer, pdtAnoProcesso As Short, pNrProcesso As Integer) As Decimal
        ' The total is the sum of quantity times unit price over the items that match contract
        ' year and number, process year and number, and UG. A null quantity counts as 0. For
        ' example, items of 3 × 10 and 2 × 5.5 give 41.
        Dim rs As VBLibrary.DAORecordset
        'É usado SUM ao invés de DISTINCT, validando a contratação tipo Valor (TE=2) sem repetição, 
        'assim Vlr Total se iguala com o valor Vlr Usado do SICONVEN. Verificando outros switches em que os valores se mostram incorretos
        If Not modSUSQL.supCreateRecordset(" SELECT SUM(COALESCE(QT_ITEM,0) * VL_UNITARIO) AS TOTAL_CONTRATO FROM CONTRATO_ITEM " &
                                    " WHERE DT_ANO_INSTRUMENTO_CONTRATUAL = " & pDtAnoContrato &
                                    " AND NR_INSTRUMENTO_CONTRATUAL = " & pNrContrato &
                                    " AND DT_ANO_PROCESSO = " & pdtAnoProcesso &
                                    " AND NR_PROCESSO = " & pNrProcesso &
                                    " AND CD_UG = " & pUG, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rs) Then
            ' Failing to open the query returns 0, the same result as having no row.
            Return 0
        ElseIf Not rs.EOF Then
            ' An aggregate query without GROUP BY produces a single row, so this reads the
            ' computed sum.
            Return CDec(rs("TOTAL_CONTRATO").Value)
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Retorna os itens do Contrato
    ''' </summary>
    ''' <param name="parUG">Unidade Gestora</param>
    ''' <param name="parAnoContrato">Ano do contrato</param>
    ''' <param name="parContrato">Número do Contrato</param>
    Public Function funLocalizaItemContrato(parUG As Short, parAnoContrato As Short, parContrato As Integer, pIdProcesso As Integer) As SULibrary.clsContainer

        ' The SQL text is built line by line. The container is filled from that query and then
        ' updated row by row with unit prices.
        Dim SQL As New System.Text.StringBuilder
        Dim clsCont As New SULibrary.clsContainer

        SQL.AppendLine("SELECT C.NR_LOTE,")
        SQL.AppendLine("       C.NR_ITEM,")
        SQL.AppendLine("       C.CD_MATERIAL,")
        SQL.AppendLine("       C.QT_ITEM AS QT_ITEM,       ")
        SQL.AppendLine("       C.DESCRICAO_LOTE AS NMLOTE,")
        SQL.AppendLine("       CAST(C.DESCRICAO_ITEM AS VARCHAR) DSITEMOBJETO,")
        SQL.AppendLine("       I.DAITEMOBJETO,")
        SQL.AppendLine("       CAST(P.DSMATERIAL AS VARCHAR) DAMATERIAL,")
        SQL.AppendLine("       U.SGUNIDADEMEDIDA,")
        SQL.AppendLine("       I.QTMINIMA,")
        SQL.AppendLine("       I.VLLIMITELOTE,")
        SQL.AppendLine("       I.VLLIMITELANCES,")
        SQL.AppendLine("       I.QT_MAXIMAITEM AS QT_MAXIMAITEM,")
        SQL.AppendLine("       I.QT_MINIMAITEM AS QT_MINIMAITEM,")
        SQL.AppendLine("       I.DT_REFERENCIA_VALOR_ESTIMADO,")
        SQL.AppendLine("       I.PC_BDI_ESTIMADO,")
        SQL.AppendLine("       I.PC_ENCARGO_SOCIAL_ESTIMADO,")
        SQL.AppendLine("       I.CD_FONTE_REFERENCIA,")
        SQL.AppendLine("       I.FK_FONTE_REFERENCIA,")
        SQL.AppendLine("       I.DS_LOCAL_OBRA_SERVICO,")
        SQL.AppendLine("       I.DS_LONGITUDE,")
        SQL.AppendLine("       I.DS_LATITUDE,")
        SQL.AppendLine("       I.CD_REGIME_CONTRATACAO,")
        SQL.AppendLine("       I.INLC123_06,")
        SQL.AppendLine("       CO.PKID ID_CONTRATO, ")
        ' VL_UNITARIO is selected as 0 only so the container has the column. The loop below fills
        ' it with the real value.
        SQL.AppendLine("       0 as VL_UNITARIO,")
        SQL.AppendLine("	      C.TP_EXECUCAO AS CODIGO_TIPO_EXECUCAO")

        ' The inner query groups contract items by item, lot, contract, process, material,
        ' descriptions and execution type, so each item appears once per contract.
        SQL.AppendLine("FROM (")
        SQL.AppendLine("	  SELECT NR_ITEM, ")
        SQL.AppendLine("			 NR_LOTE, ")
        SQL.AppendLine("			 ID_CONTRATO, ")
        SQL.AppendLine("			 I.ID_PROCESSOLICITATORIO ,")
        SQL.AppendLine("			 C.CD_MATERIAL,")
        SQL.AppendLine("			 I.DESCRICAO_LOTE,")
        SQL.AppendLine("			 I.DESCRICAO_ITEM,")
        SQL.AppendLine("			 TE.CODIGO AS TP_EXECUCAO,")
        ' When the execution type code is 1, the quantities of the grouped rows are summed;
        ' otherwise the quantity is reported as 1. For example, code 1 with rows of 4 and 6 gives
        ' 10, and any other code gives 1.
        SQL.AppendLine(String.Format("			 CASE WHEN TE.CODIGO = {0} THEN SUM(QT_ITEM) ELSE 1 END AS  QT_ITEM", 1S))
        SQL.AppendLine("		FROM CONTRATO_ITEM C")
        SQL.AppendLine("	   INNER JOIN PROCESSOLICITATORIO PL ON PL.dtAnoProcesso = C.DT_ANO_PROCESSO And PL.nrProcesso = C.NR_PROCESSO")
        SQL.AppendLine("	   INNER JOIN INSCON_ITEM I On I.ID_PROCESSOLICITATORIO = PL.PKID ")
        SQL.AppendLine("								And I.NUMERO_LOTE = C.NR_LOTE")
        SQL.AppendLine("								And I.NUMERO_ITEM = C.NR_ITEM")
        SQL.AppendLine("	   INNER JOIN TIPO_EXECUCAO TE On TE.ID = I.ID_TIPO_EXECUCAO")
        ' The process filter is applied inside the grouping and again on the outer query. UG, year
        ' and number then narrow the result to a single contract through the CONTRATO join.
        SQL.AppendLine("	   WHERE PL.PKID = " & pIdProcesso)
        SQL.AppendLine("	GROUP BY NR_ITEM, ")
        SQL.AppendLine("			 NR_LOTE, ")
        SQL.AppendLine("			 ID_CONTRATO, ")
        SQL.AppendLine("			 I.ID_PROCESSOLICITATORIO ,")
        SQL.AppendLine("			 C.CD_MATERIAL,")
        SQL.AppendLine("			 I.DESCRICAO_LOTE,")
        SQL.AppendLine("			 I.DESCRICAO_ITEM,")
        SQL.AppendLine("			 TE.CODIGO")
        SQL.AppendLine("	   ) As C")
        SQL.AppendLine("INNER JOIN CONTRATO CO On  CO.PKID = C.ID_CONTRATO")
        ' Left joins keep items that have no object, product or unit-of-measure row. Those columns
        ' are then null.
        SQL.AppendLine("LEFT JOIN ITEMOBJETO I On I.ID_PROCESSOLICITATORIO = C.ID_PROCESSOLICITATORIO")
        SQL.AppendLine("                      And I.LOTE = C.NR_LOTE")
        SQL.AppendLine("                      And I.NRITEM = C.NR_ITEM")

        SQL.AppendLine("LEFT JOIN PRODUTO P On P.CDMATERIAL = I.CDMATERIAL")

        SQL.AppendLine("LEFT JOIN UNIDADEMEDIDA U On U.CDUNIDADEMEDIDA = P.CDUNIDADEMEDIDA")
        SQL.AppendLine(String.Format("WHERE C.ID_PROCESSOLICITATORIO = {0}", pIdProcesso))
        SQL.AppendLine(String.Format("  And Co.cdUnidadeGestora = {0}", parUG))
        SQL.AppendLine(String.Format("  And CO.dtAnoInstrumentoContratual = {0}", parAnoContrato))
        SQL.AppendLine(String.Format("  And CO.nrInstrumentoContratual = {0}", parContrato))
        SQL.AppendLine("ORDER BY C.NR_LOTE, C.NR_ITEM")

        ' If loading fails, Nothing is returned instead of an empty container, so callers must
        ' test for it.
        If Not clsCont.LoadFromSQL(SQL.ToString(), Nothing, 0, False) Then
            Return Nothing
        Else
            clsCont.MoveFirst()
            While Not clsCont.EOF
                ' One extra query runs per row. The execution type code is passed on so the unit
                ' price is chosen the same way the quantity was.
                clsCont.Fields("VL_UNITARIO").AsCurrency = Me._retornaValorUnitarioItemContrato(clsCont.Fields("ID_CONTRATO").AsInteger,
                                                                                                    clsCont.Fields("NR_LOTE").AsInteger,
                                                                                                    clsCont.Fields("NR_ITEM").AsInteger, clsCont.Fields("CODIGO_TIPO_EXECUCAO").AsInteger)
                clsCont.MoveNext()
            End While
            Return clsCont

        End If

    End Function

    ''' <summary>
    ''' Retorna o valor unitário de um item do contrato
    ''' </summary>
    ''' <param name="pIdContrato"></param>
    ''' <param name="pLote"></param>
    ''' <param name="pItem"></param>
    Private Function _retornaValorUnitarioItemContrato(pIdContrato As Integer, pLote As Integer, pItem As Integer, pTipoexecucao As enuTipoExecucaoItem) As Decimal
        Dim parSQL As New System.Text.StringBuilder
        ' For the Quantidade type, the first unit price the database returns for the item is used.
        ' For other types, the unit prices of all matching rows are added up. With rows of 100 and
        ' 50, the first case gives one of them and the second gives 150.
        If pTipoexecucao = enuTipoExecucaoItem.Quantidade Then
            parSQL.AppendLine("SELECT TOP 1 VL_UNITARIO ")
        Else
            parSQL.AppendLine("SELECT SUM(VL_UNITARIO) AS VL_UNITARIO ")
        End If

        parSQL.AppendLine("  FROM CONTRATO_ITEM ")
        parSQL.AppendLine(String.Format(" WHERE ID_CONTRATO = {0} ", pIdContrato))
        parSQL.AppendLine(String.Format("   AND NR_LOTE = {0}", pLote))
        parSQL.AppendLine(String.Format("   AND NR_ITEM = {0}", pItem))
        ' The query's single column is read as a Decimal by clsSQL.RetornaValorSqlDecimal under
        ' the name VL_UNITARIO, which both SELECT variants use.
        Return clsSQL.RetornaValorSqlDecimal(parSQL.ToString, "VL_UNITARIO")
    End Function
End Class
