' Methods of the licitation process class that answer questions about the process stored in the
' database and in its loaded containers. They check whether every bid unit (lot, or lot and item)
' has bids or negotiations, copy required qualification documents from an origin process, and
' detect links to other processes and TCE-MG remittances. They also check that budget expenses or
' extra-budgetary accounts exist and add up to each item, and build SQL for quantity checks. Most
' queries are keyed by this instance's DtAnoProcesso, cdTipoProcesso and NrProcesso or by PKID.
' Most error paths show a translated message box and return False.
Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC
Imports SULibrary
Imports VBLibrary

Partial Public Class clsProcessoLicitatorio
    Implements IProcesso

    ''' <summary>
    ''' Returns True when every bid unit of the edital appears in the temporary bids table or,
    ''' failing that, in the negotiation phase. A unit is a lot when inLancePorLote is nonzero,
    ''' otherwise a lot and item pair. Example with inLancePorLote = 0: lot 1 items 1 and 2 plus lot
    ''' 2 item 1 give 3 units, and bids on all 3 return True. With inLancePorLote = 1 the same
    ''' edital counts 2 units.
    ''' </summary>
    Public Function LanceNegociacaoTodosItensEdital() As Boolean
        On Error GoTo TrataErro

        Dim rstTemp As DAORecordset
        Dim strSQL As String = ""

        ' Units come from TABELA_PRECO_PROCESSO when a discount over a price table is used, from
        ' ITEMCONCESSAO for concessions, and from ITEMOBJETO otherwise.
        LanceNegociacaoTodosItensEdital = False
        If Not UtilizaDescontoSobreTabela Then

            If Me.EhConcessao Then

                strSQL = String.Empty
                strSQL = strSQL & vbCr & "SELECT COUNT(*) QUANTIDADE"
                strSQL = strSQL & vbCr & "FROM ("
                strSQL = strSQL & vbCr & "   SELECT IC.LOTE "
                ' The item column is added to both the SELECT and the GROUP BY, so the outer
                ' COUNT(*) counts lots or lot and item pairs, never raw rows.
                strSQL = strSQL & vbCr & " " & If(Me.inLancePorLote = 0, ",IC.NRITEM ", String.Empty)
                strSQL = strSQL & vbCr & "   FROM ITEMCONCESSAO IC"
                strSQL = strSQL & vbCr & "   WHERE IC.DTANOPROCESSO = " & Me.DtAnoProcesso
                strSQL = strSQL & vbCr & "      AND IC.CDTIPOPROCESSO = " & Me.cdTipoProcesso
                strSQL = strSQL & vbCr & "      AND IC.NRPROCESSO = " & Me.NrProcesso
                strSQL = strSQL & vbCr & "   GROUP BY IC.LOTE "
                strSQL = strSQL & vbCr & " " & If(Me.inLancePorLote = 0, ",IC.NRITEM ", String.Empty)
                strSQL = strSQL & vbCr & "   ) X"
            Else

                strSQL = String.Empty
                strSQL = strSQL & vbCr & "SELECT COUNT(*) QUANTIDADE"
                strSQL = strSQL & vbCr & "FROM ("
                strSQL = strSQL & vbCr & "   SELECT I.LOTE "
                strSQL = strSQL & vbCr & " " & If(Me.inLancePorLote = 0, ",I.NRITEM", String.Empty)
                strSQL = strSQL & vbCr & "   FROM ITEMOBJETO I"
                strSQL = strSQL & vbCr & "   WHERE I.DTANOPROCESSO = " & Me.DtAnoProcesso
                strSQL = strSQL & vbCr & "      AND I.CDTIPOPROCESSO = " & Me.cdTipoProcesso
                strSQL = strSQL & vbCr & "      AND I.NRPROCESSO = " & Me.NrProcesso
                strSQL = strSQL & vbCr & "   GROUP BY I.LOTE "
                strSQL = strSQL & vbCr & " " & If(Me.inLancePorLote = 0, ",I.NRITEM", String.Empty)
                strSQL = strSQL & vbCr & "   ) X"
            End If
        Else

            strSQL = String.Empty
            strSQL = strSQL & vbCr & "SELECT COUNT(*) QUANTIDADE"
            strSQL = strSQL & vbCr & "FROM ("
            strSQL = strSQL & vbCr & "   SELECT TBP.NR_LOTE "
            strSQL = strSQL & vbCr & " " & If(Me.inLancePorLote = 0, ",TBP.NR_SEQUENCIA ", String.Empty)
            strSQL = strSQL & vbCr & "   FROM TABELA_PRECO_PROCESSO TBP"
            strSQL = strSQL & vbCr & "   WHERE TBP.DT_ANO_PROCESSO = " & Me.DtAnoProcesso
            strSQL = strSQL & vbCr & "      AND TBP.CD_TIPO_PROCESSO = " & Me.cdTipoProcesso
            strSQL = strSQL & vbCr & "      AND TBP.NR_PROCESSO = " & Me.NrProcesso
            strSQL = strSQL & vbCr & "   GROUP BY TBP.NR_LOTE "
            strSQL = strSQL & vbCr & " " & If(Me.inLancePorLote = 0, ",TBP.NR_SEQUENCIA ", String.Empty)
            strSQL = strSQL & vbCr & "   ) X"
        End If

        If supConsultaSQL(strSQL, 0, glbDatabase, rstTemp) Then

            ' Holds the edital unit count so that both later counts can be compared with it.
            Dim qtdeItens As Short = CDbl(Val(rstTemp!quantidade.Value))

            ' This query uses the same grouping rule, so its count is comparable with the edital
            ' count.
            strSQL = String.Empty
            strSQL = strSQL & vbCr & "SELECT COUNT(*) QUANTIDADE_LANCE"
            strSQL = strSQL & vbCr & "FROM ("
            strSQL = strSQL & vbCr & "   SELECT P.LOTE "
            strSQL = strSQL & vbCr & " " & If(Me.inLancePorLote = 0, ",P.NRITEM", String.Empty)
            strSQL = strSQL & vbCr & "   FROM PREGAOLANCESTEMP P "
            strSQL = strSQL & vbCr & "   WHERE P.DTANOPROCESSO = " & Me.DtAnoProcesso
            strSQL = strSQL & vbCr & "      AND P.CDTIPOPROCESSO = " & Me.cdTipoProcesso
            strSQL = strSQL & vbCr & "      AND P.NRPROCESSO = " & Me.NrProcesso
            ' Only rows with IDNEGOCIACAO = 0 are counted as bids here.
            strSQL = strSQL & vbCr & "      AND P.IDNEGOCIACAO = 0 "
            strSQL = strSQL & vbCr & "   GROUP BY P.LOTE "
            strSQL = strSQL & vbCr & " " & If(Me.inLancePorLote = 0, ",P.NRITEM", String.Empty)
            strSQL = strSQL & vbCr & "   ) X"

            If supConsultaSQL(strSQL, 0, glbDatabase, rstTemp) Then

                ' An equal count means every unit has at least one bid. The grouping rule also
                ' keeps a unit from being counted twice.
                If rstTemp!QUANTIDADE_LANCE.Value = qtdeItens Then
                    Return True
                Else

                    ' When the bids do not cover every unit, the negotiation phase table is
                    ' checked with the same grouping and the same comparison.
                    strSQL = String.Empty
                    strSQL = strSQL & vbCr & "SELECT COUNT(*) QUANTIDADE_NEGOCIACAO"
                    strSQL = strSQL & vbCr & "FROM ("
                    strSQL = strSQL & vbCr & "   SELECT FN.LOTE "
                    strSQL = strSQL & vbCr & " " & If(Me.inLancePorLote = 0, ",FN.NRITEM", String.Empty)
                    strSQL = strSQL & vbCr & "   FROM FASENEGOCIACAO FN "
                    strSQL = strSQL & vbCr & "   WHERE FN.DTANOPROCESSO = " & Me.DtAnoProcesso
                    strSQL = strSQL & vbCr & "      AND FN.CDTIPOPROCESSO = " & Me.cdTipoProcesso
                    strSQL = strSQL & vbCr & "      AND FN.NRPROCESSO = " & Me.NrProcesso
                    strSQL = strSQL & vbCr & "   GROUP BY FN.LOTE "
                    strSQL = strSQL & vbCr & " " & If(Me.inLancePorLote = 0, ",FN.NRITEM", String.Empty)
                    strSQL = strSQL & vbCr & "   ) X"

                    If supConsultaSQL(strSQL, 0, glbDatabase, rstTemp) Then
                        If rstTemp!QUANTIDADE_NEGOCIACAO.Value = qtdeItens Then
                            Return True
                        End If
                    End If
                End If
            End If
        End If

        ' Reached when the counts differ or a query returns False, so the result stays at the
        ' initial False.
        Exit Function

TrataErro:
        ' The result was set to False before any query ran, so a runtime error always ends in
        ' False after the message.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Offers to copy the required qualification documents of the origin process
    ''' (ProcessoComplemento.ID_PROCESSO_LICITATORIO) into this process. It returns True only after
    ''' the user accepts and the copy succeeds.
    ''' </summary>
    Public Function DocumentacaoObrigatoriaProcessoOrigem() As Boolean
        On Error GoTo TrataErro

        DocumentacaoObrigatoriaProcessoOrigem = False
        ' Exits with False when there is no origin id or this process already has required
        ' documents. Documents are therefore only copied into a process that has none.
        If Me.ProcessoComplemento.ID_PROCESSO_LICITATORIO <= 0 Or Me.TemDocumentosExigidos Then Exit Function

        Dim oProcessoOrigem As New clsProcessoLicitatorio
        If oProcessoOrigem.InicializaPorID(Me.ProcessoComplemento.ID_PROCESSO_LICITATORIO) Then
            With oProcessoOrigem
                ' The question is only asked when the origin has documents of its own, and vbYes
                ' is the only answer that triggers the copy.
                If .TemDocumentosExigidos AndAlso supFMsgBox("Deseja importar a Documentação Habilitatória do " & vbCrLf & "processo de origem " & .NrProcesso & "/" & CShort(.DtAnoProcesso), vbQuestion + vbYesNo, 6) = vbYes Then

                    ' INSERT ... SELECT copies TPHABILITACAO and CDHABILITACAO from the origin's
                    ' rows, writing this process's key as literal columns so each copied row
                    ' belongs here.
                    If supExecutaSQL(String.Empty _
                        & vbCr & "INSERT INTO DOCUMENTOSEXIGIDOS (DTANOPROCESSO, CDTIPOPROCESSO, NRPROCESSO, TPHABILITACAO, CDHABILITACAO)" _
                        & vbCr & "(SELECT " & Me.DtAnoProcesso & " AS DTANOPROCESSO," _
                        & vbCr & "        " & Me.cdTipoProcesso & " AS CDTIPOPROCESSO," _
                        & vbCr & "        " & Me.NrProcesso & " AS NRPROCESSO," _
                        & vbCr & "        D.TPHABILITACAO," _
                        & vbCr & "        D.CDHABILITACAO" _
                        & vbCr & "FROM DOCUMENTOSEXIGIDOS D" _
                        & vbCr & "WHERE D.DTANOPROCESSO = " & .DtAnoProcesso _
                        & vbCr & "AND D.CDTIPOPROCESSO = " & .cdTipoProcesso _
                        & vbCr & "AND D.NRPROCESSO = " & .NrProcesso _
                        & vbCr & ")", 512, Nothing) = False Then

                        ' A failed insert goes to the handler, which shows the current Err, and
                        ' the result stays False.
                        GoTo TrataErro
                    End If
                    DocumentacaoObrigatoriaProcessoOrigem = True
                End If
            End With
            oProcessoOrigem = Nothing

            ' Reached after a successful initialization whatever the user answered. When
            ' InicializaPorID returns False, control runs on into TrataErro instead.
            Exit Function
        End If
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Returns True when some PROCESSOLICITATORIO_COMPLEMENTO row names this process's PKID as its
    ''' ID_PROCESSO_LICITATORIO, that is, when this process is the origin of another one.
    ''' </summary>
    Private Function OrigemDeProcesso() As Boolean
        On Error GoTo TrataErro

        Dim rstAux As DAORecordset
        Dim stSQL As String = String.Empty

        OrigemDeProcesso = False
        ' TOP 1 with a forward-only snapshot is enough, because only existence matters. A failed
        ' creation goes straight to the handler.
        If Not supCreateRecordset(stSQL _
                & vbCr & "SELECT TOP 1 PKID" _
                & vbCr & "FROM PROCESSOLICITATORIO_COMPLEMENTO" _
                & vbCr & "WHERE ID_PROCESSO_LICITATORIO = " & Me.PKID, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rstAux) _
                Then GoTo TrataErro

        ' One row is enough to return True, and the recordset is closed in both cases.
        If Not rstAux.EOF Then
            OrigemDeProcesso = True
        End If
        rstAux.Close()

        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ' Método responsável por executar a validação se o processo possui remessa gerada no TCEMG.
    ' Tanto inclusão / alteração / exclusão para processos LC (convite, pregão, eletrônico...)
    Public Function ProcessoPossuiRemessaTceMG() As Boolean
        ' Any row in the SICOM edital history for this PKID counts as a remittance. There is no
        ' handler here, so an exception from the query reaches the caller.
        If clsSQL.ConsultaTemRegistros(String.Format("SELECT 1 FROM SICOM_HISTORICO_MODULO_EDITAL WHERE ID_PROCESSOLICITATORIO = {0}", Me.PKID), Nothing) Then
            ProcessoPossuiRemessaTceMG = True
        Else
            ProcessoPossuiRemessaTceMG = False
        End If
    End Function

    ''' <summary>
    ''' Returns False with a message in pMensagem when the loaded parameters require expenses and
    ''' the process has neither budget expenses nor extra-budgetary accounts. Otherwise it returns
    ''' True.
    ''' </summary>
    Public Function ConsisteDigitacaoDespesaExtra(ByVal parNomeFuncionalidade As enuFuncTipoAnexo, _
                                                  ByVal parPropostaDigitadaDispensaPorLimiteSimples As Boolean, _
                                                  ByRef pMensagem As String) As Boolean
        Try
            Dim oParametroVinculoDespesa As New clsPARAMETRO_VINCULO_DESPESA
            ' Carrega parâmetros de valiação nos anexos de despesa
            oParametroVinculoDespesa.CarregaParametrosObrigatoriedadeDespesa(Me, parNomeFuncionalidade, parPropostaDigitadaDispensaPorLimiteSimples)
            ' Se o processo tem despesa
            If oParametroVinculoDespesa.executaValidacaoVinculoDespesaEdital AndAlso _
                Me.ProcessoDespesas.ProcessoDespesa.Count = 0 AndAlso Me.ProcessoDespesas.ProcessoExtraOrcamentario.Count = 0 Then

                ' A concession under concorrência fails only when it has object items, so a
                ' concession with no items passes. And evaluates all three comparisons.
                If Me.cdTipoProcesso = enuTipoProcesso.Concessao And Me.cdTipoModalidade = enuTipoModalidade.CONCORRENCIA And Me.IsConcessao Then
                    If Me.ProcessoItens.ItemObjeto.Count > 0 Then
                        pMensagem = "Não há Despesas Orçamentárias ou Contas Extraorçamentárias cadastradas para este processo."
                        Return False
                    End If

                ' Validação específica do estado do Paraná
                ElseIf Me.cdTipoProcesso = enuTipoProcesso.Dispensa AndAlso glbPrefeitura.sgUF = "PR" Then
                    pMensagem = "Não há Despesas Orçamentárias cadastradas para este processo."
                    Return False
                Else
                    ' Caso haja itens sem despesa orçamentária e extraorçamentária, então retorna erro
                    If Me.ProcessoDespesas.ProcessoExtraOrcamentario.Count = 0 Then
                        pMensagem = "Não há Despesas Orçamentárias ou Contas Extraorçamentárias cadastradas para este processo."
                        Return False
                    End If
                End If
            End If
        Catch ex As Exception
            ' On an exception the message box is shown and False returned, and pMensagem keeps its
            ' previous value.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

        ConsisteDigitacaoDespesaExtra = True
    End Function

    ''' <summary>
    ''' Prefers budget expenses over extra-budgetary accounts. It returns True only when the chosen
    ''' container passes ConsisteItemDespesaExtra, and False when the process has neither.
    ''' </summary>
    Public Function ConsisteRateioItemDespesaExtra(Optional ByRef mensagem As String = "") As Boolean
        ConsisteRateioItemDespesaExtra = False
        If Me.ProcessoDespesas.ProcessoDespesa.Count > 0 Then
            If Me.ConsisteItemDespesaExtra(Me.ProcessoItens.ItemDespesa, True, mensagem) Then
                Return True
            End If
        ElseIf Me.ProcessoDespesas.ProcessoExtraOrcamentario.Count > 0 Then
            If Me.ConsisteItemDespesaExtra(Me.ProcessoItens.ItemContaExtra, False) Then
                Return True
            End If
        End If
    End Function

    ' (ACRF-8659) - Reescrita de método para comportar desimatações para o TCE-PR.
    Public Function ConsisteRateioItemDespesaExtra(ByVal parNomeFuncionalidade As enuFuncTipoAnexo, _
                                            ByVal parPropostaDigitadaDispensaPorLimiteSimples As Boolean, _
                                            ByRef pMensagem As String) As Boolean
        ' Returns True when the parameters do not require rateio validation or when the process
        ' has neither expenses nor extra-budgetary accounts.
        Try
            pMensagem = String.Empty
            Dim oParametroVinculoDespesa As New clsPARAMETRO_VINCULO_DESPESA
            ' Carrega parâmetros de validação nos anexos de despesa
            oParametroVinculoDespesa.CarregaParametrosObrigatoriedadeDespesa(Me, parNomeFuncionalidade, parPropostaDigitadaDispensaPorLimiteSimples)
            ' Validação do rateio
            If oParametroVinculoDespesa.executaValidacaoRateioDespesaEntreItens Then
                ' Validação no TCE - PR.
                If Me.ProcessoDespesas.ProcessoDespesa.Count > 0 Then
                    ' ConsisteItemDespesaExtra puts the incoming message into its error text. With
                    ' "Despesa(s)" a mismatch reads "...difere do digitado para a(s) Despesa(s).".
                    pMensagem = "Despesa(s)"
                    Return Me.ConsisteItemDespesaExtra(Me.ProcessoItens.ItemDespesa, True, pMensagem)
                Else
                    ' Validação no TCE - PR.
                    If Me.ProcessoDespesas.ProcessoExtraOrcamentario.Count > 0 Then
                        pMensagem = "Conta(s) Extraorçamentária(s)"
                        Return Me.ConsisteItemDespesaExtra(Me.ProcessoItens.ItemContaExtra, False, pMensagem)
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks that, for each item of the process, the quantities (quantity items) or values (other
    ''' items) spread across pContainerDespesaExtra add up to the item's own total. It returns False
    ''' with a message at the first item that differs.
    ''' </summary>
    Private Function ConsisteItemDespesaExtra(ByVal pContainerDespesaExtra As clsContainer, _
                                      ByVal pUsaCampoAnoExercicio As Boolean, _
                                     Optional ByRef pMensagem As String = "") As Boolean

        Dim intFieldDtAnoExercicio As Integer
        Dim existeDespesaRateada, existeExtraRateada As Boolean
        Dim qtdTotalItem, valorTotalItem As Decimal
        qtdTotalItem = 0
        valorTotalItem = 0

        Dim mlistContainerProcessoExtraOrcamentario As New List(Of clsDespesaExtraInternal)
        Try
            ' The exercise year is read only for budget expenses. For extra-budgetary accounts,
            ' Ano keeps its default.
            If pUsaCampoAnoExercicio Then
                intFieldDtAnoExercicio = pContainerDespesaExtra.FieldIndex("dtAnoExercicio")
            End If
            Dim intFieldLote As Integer = pContainerDespesaExtra.FieldIndex("lote")
            Dim intFieldNrItem As Integer = pContainerDespesaExtra.FieldIndex("nritem")
            Dim intFieldQtdeItem As Integer = pContainerDespesaExtra.FieldIndex("qtdeitem")
            Dim intFieldVlEstimado As Integer = pContainerDespesaExtra.FieldIndex("VL_ESTIMADO")

            ' The container rows are copied into a list first, so the item loop can scan them many
            ' times without moving this cursor again. The cursor is left at EOF.
            pContainerDespesaExtra.MoveFirst()

            Do While Not pContainerDespesaExtra.EOF
                Dim ContainerExtra As New clsDespesaExtraInternal
                With ContainerExtra
                    If pUsaCampoAnoExercicio Then
                        .Ano = pContainerDespesaExtra.Field(intFieldDtAnoExercicio).AsInteger
                    End If
                    .Lote = pContainerDespesaExtra.Field(intFieldLote).AsInteger
                    .Item = pContainerDespesaExtra.Field(intFieldNrItem).AsInteger
                    .Qtd = pContainerDespesaExtra.Field(intFieldQtdeItem).AsCurrency
                    .Valor = pContainerDespesaExtra.Field(intFieldVlEstimado).AsCurrency
                End With

                mlistContainerProcessoExtraOrcamentario.Add(ContainerExtra)
                pContainerDespesaExtra.MoveNext()
            Loop

            ' These flags come from the process collections, not from the container passed in.
            ' They decide whether the year must match.
            existeDespesaRateada = Me.ProcessoDespesas.ProcessoDespesa.Count > 0
            existeExtraRateada = Me.ProcessoDespesas.ProcessoExtraOrcamentario.Count > 0

            ' Moves the shared ItemObjeto cursor. It ends at EOF on success, or stays on the
            ' failing item after an early return.
            Me.ProcessoItens.ItemObjeto.MoveFirst()
            ' Laço de percorrimento para itens do processo
            Do While Not Me.ProcessoItens.ItemObjeto.EOF

                qtdTotalItem = 0
                valorTotalItem = 0

                Dim dtconc As Integer = Me.ProcessoItens.ItemObjeto.FieldByName("dtAnoProcesso").AsInteger
                ' An execution type code at or below Quantidade marks a quantity item, and every
                ' other code is compared by value.
                Dim tipoItemUtilizaQtd As Boolean = Me.ProcessoItens.ItemObjeto.FieldByName("CODIGO_TIPO_EXECUCAO").AsInteger <= enuTipoExecucaoItem.Quantidade

                Dim intLote As Integer = Me.ProcessoItens.ItemObjeto.FieldByName("lote").AsInteger
                Dim intItem As Integer = Me.ProcessoItens.ItemObjeto.FieldByName("nritem").AsInteger

                ' Laço de percorrimento de itens do item do processo
                For Each ContainerExtra In mlistContainerProcessoExtraOrcamentario

                    ' Expense rows must match the item's dtAnoProcesso. When extra-budgetary
                    ' accounts exist, rows of any year are accepted. The lot and item must match
                    ' in both cases.
                    If (existeDespesaRateada AndAlso ContainerExtra.Ano = dtconc) Or (existeExtraRateada) Then
                        If ContainerExtra.Lote = intLote AndAlso ContainerExtra.Item = intItem Then
                            If tipoItemUtilizaQtd Then
                                ' Example: lot 1 item 2 with qtItemObjeto 10 and rows 6 and 4 sum
                                ' to 10 and pass. Rows 6 and 3 sum to 9 and fail with "A
                                ' quantidade do Item número 2 do Lote número 1...".
                                qtdTotalItem += ContainerExtra.Qtd
                            Else
                                valorTotalItem += ContainerExtra.Valor
                            End If
                        End If
                    End If

                Next
                ' The quantity mask's decimal count is used for rounding in both the quantity and
                ' the value comparison.
                Dim MascaraQuantidadeItem = glbMascaraQtdeMaterial

                If tipoItemUtilizaQtd Then

                    If clsFormataNumero.Round(qtdTotalItem, MascaraQuantidadeItem.NrCasasDecimais) <> Me.ProcessoItens.ItemObjeto.FieldByName("qtItemObjeto").AsCurrency Then
                        pMensagem = "A quantidade do Item número " & intItem & " do Lote número " & intLote & vbCr & "difere do digitado para a(s) " & pMensagem & "."
                        Return False
                    End If
                Else
                    'Caso o valor total seja maior que zero, verifica se o valor total do item está diferente.
                    If valorTotalItem > 0 And clsFormataNumero.Round(valorTotalItem, MascaraQuantidadeItem.NrCasasDecimais) <> Me.ProcessoItens.ItemObjeto.FieldByName("vlCotacaoItem").AsCurrency Then
                        pMensagem = "O valor do Item número " & intItem & " do Lote número " & intLote & vbCr & "difere do digitado para a(s) " & pMensagem & "."
                        Return False
                    End If

                End If

                Me.ProcessoItens.ItemObjeto.MoveNext()
            Loop

            ' Reached only when every item matched.
            ConsisteItemDespesaExtra = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            ConsisteItemDespesaExtra = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the query for idAjuste rows in ITEMDESPESA for the given exercise year and for the
    ''' lot and item of the current row of snpItemDespesa. The caller must position that recordset
    ''' first.
    ''' </summary>
    Private Function MontaSQLConsistenciaAjusteItens(ByVal pAnoExercicio As Short, _
                                                     ByVal snpItemDespesa As DAORecordset) As String

        MontaSQLConsistenciaAjusteItens = _
            " SELECT idAjuste" & _
            "  FROM ITEMDESPESA " & _
            " WHERE DTANOPROCESSO = " & Me.DtAnoProcesso & _
            "   AND NRPROCESSO = " & Me.NrProcesso & _
            "   AND DTANOEXERCICIO = " & pAnoExercicio & _
            "   AND CDTIPOPROCESSO = " & Me.cdTipoProcesso & _
            "   AND LOTE = " & CInt(snpItemDespesa!Lote.Value) & _
            "   AND nrItem = " & CInt(snpItemDespesa!nrItem.Value)

    End Function

    ''' <summary>
    ''' Sums QTDEITEM carried into the given new exercise year for the current lot and item of
    ''' snpItemDespesa. COALESCE returns 0 instead of NULL when nothing was carried over.
    ''' </summary>
    Private Function MontaSQLConsistenciaItensVirada(ByVal pAnoExercicio As Short, _
                                                     ByVal snpItemDespesa As DAORecordset) As String

        Dim strSQL As String

        strSQL = " SELECT COALESCE(SUM(QTDEITEM),0) AS QTD_VIRADA" & _
                 "  FROM VIRADAANUALPROCESSO " & _
                 " WHERE DTANOPROCESSO = " & Me.DtAnoProcesso & _
                 "   AND NRPROCESSO = " & Me.NrProcesso & _
                 "   AND DTANOEXERCICIONOVO = " & pAnoExercicio & _
                 "   AND CDTIPOPROCESSO = " & Me.cdTipoProcesso & _
                 "   AND LOTE = " & CInt(snpItemDespesa!Lote.Value) & _
                 "   AND nrItem = " & CInt(snpItemDespesa!nrItem.Value)

        Return strSQL
    End Function

    ''' <summary>
    ''' Lists the quantity-type expense items of the given exercise year whose summed QTDEITEM
    ''' differs from the adjudicated quantity of the winning proposals. It returns that adjudicated
    ''' total alongside the expense sums.
    ''' </summary>
    Private Function MontaSQLConsitenciaItensDespesa(ByVal pAnoExercicio As Short) As String

        Dim strSQL As String

        strSQL = " Select I.LOTE," & _
                 "       I.NRITEM," & _
                 "       SUM(I.QTDEITEM) As QTDEITEM," & _
                 "       SUM(I.qtPedidoEmpenho) As QTPEDEMPENHO," & _
                 "       P.DAMATERIAL," & _
                 "       (Select SUM(P.QTITEMADJUDICADO)" & _
                 "          FROM PROPOSTA As P" & _
                 "         WHERE P.DTANOPROCESSO = " & Me.DtAnoProcesso & _
                 "           And P.NRPROCESSO = " & Me.NrProcesso & _
                 "           And P.INVENCEDOR =  'S'" & _
                 "           AND P.LOTE = I.LOTE" & _
                 "           AND P.NRITEMPROPOSTA = I.NRITEM" & _
                 "           AND P.CDTIPOPROCESSO = " & Me.cdTipoProcesso & _
                 "         GROUP BY P.DTANOPROCESSO) AS QTITEMADJUDICADO" & _
                 "  FROM ITEMDESPESA AS I" & _
                 " INNER JOIN PRODUTO AS P" & _
                 "    ON I.CDMATERIAL = P.CDMATERIAL" & _
                 " INNER JOIN ITEMOBJETO IO" & _
                 "    ON IO.dtAnoProcesso = I.DTANOPROCESSO" & _
                 "   AND IO.nrProcesso = I.nrProcesso" & _
                 "   AND IO.Lote = I.Lote" & _
                 "   AND IO.nrItem = I.nrItem" & _
                 "   AND IO.cdTipoProcesso = I.cdTipoProcesso " & _
                 " INNER JOIN TIPO_EXECUCAO TE " & _
                 "    ON TE.ID = IO.ID_TIPO_EXECUCAO" & _
                 " WHERE I.DTANOPROCESSO = " & Me.DtAnoProcesso & _
                 "   AND I.NRPROCESSO = " & Me.NrProcesso & _
                 "   AND I.DTANOEXERCICIO = " & pAnoExercicio & _
                 "   AND I.CDTIPOPROCESSO = " & Me.cdTipoProcesso & _
                 "   AND TE.CODIGO = " & enuTipoExecucaoItem.Quantidade & _
                 " GROUP BY I.LOTE, I.NRITEM, P.DAMATERIAL" & _
                 " HAVING SUM(QTDEITEM) <> (SELECT SUM(P.QTITEMADJUDICADO)" & _
                 "                            FROM PROPOSTA AS P" & _
                 "                           WHERE P.DTANOPROCESSO = " & Me.DtAnoProcesso & _
                 "                             AND P.NRPROCESSO = " & Me.NrProcesso & _
                 "                             AND P.INVENCEDOR =  'S'" & _
                 "                             AND P.LOTE = I.LOTE" & _
                 "                             AND P.NRITEMPROPOSTA = I.NRITEM" & _
                 "                             AND P.CDTIPOPROCESSO = " & Me.cdTipoProcesso & _
                 "                           GROUP BY P.DTANOPROCESSO)"


        Return strSQL
    End Function

    ''' <summary>
    ''' Maps each consistency critique to its user message. No return type is declared, so the
    ''' string is returned as Object. An enum value missing from the dictionary raises a
    ''' KeyNotFoundException.
    ''' </summary>
    Public Function RetornaMensagemConsistenciaDifQuantidadeItens(ByVal pErroConsitencia As enuCriticaDiferencaQuantidadeItens)

        ' The dictionary is rebuilt on every call. The adjusted-quantity and adjustment critiques
        ' map to identical text.
        Dim dicListaMensagens As New Dictionary(Of enuCriticaDiferencaQuantidadeItens, String)
        dicListaMensagens.Add(enuCriticaDiferencaQuantidadeItens.DiferencaQuantidadeAdjudicada, "A quantidade adjudicada é inferior a quantidade do edital." & vbLf & vbCr & "Será necessário realizar o ajuste da quantidade para cada uma das despesas. Este ajuste é realizado no Módulo Principal\Suporte\Ajuste de Quantidade de Itens.")
        dicListaMensagens.Add(enuCriticaDiferencaQuantidadeItens.DiferencaVirada, "A quantidade adjudicada é inferior a quantidade do edital." & vbLf & vbCr & "Será necessário realizar a virada da quantidade total do(s) item(ns) do processo no Módulo Virada Anual\Virada Anual\Relaciona Despesa para Processo e efetuado o ajuste da quantidade para cada uma das despesas. Este ajuste é realizado no Módulo Principal\Suporte\Ajuste de Quantidade de Itens.")
        dicListaMensagens.Add(enuCriticaDiferencaQuantidadeItens.DiferencaAjuste, "A quantidade adjudicada é inferior a quantidade do edital." & vbLf & vbCr & "Será necessário realizar o ajuste da quantidade para cada uma das despesas. Este ajuste é realizado no Módulo Principal\Suporte\Ajuste de Quantidade de Itens.")
        dicListaMensagens.Add(enuCriticaDiferencaQuantidadeItens.ErroNaVerificacao, "Não foi possível consistir eventuais diferenças entre as quantidades adjudicas dos itnes e as quantidades previstas no edital.")

        RetornaMensagemConsistenciaDifQuantidadeItens = dicListaMensagens.Item(pErroConsitencia)

    End Function

    ''' <summary>
    ''' Reads INREGISTROPRECO for the key passed in, not this instance's key. A nonzero value
    ''' returns True, and a failed query or a missing row returns False.
    ''' </summary>
    Public Function ProcessoRegistroPreco(ByVal dtAno As Short, ByVal cdTipo As Short, ByVal pNrProcesso As Long) As Boolean

        Dim sqlProcessoRegistroPreco As DAORecordset

        If Not supConsultaSQL(String.Format("Select INREGISTROPRECO FROM PROCESSOLICITATORIO WHERE DTANOPROCESSO = {0} And CDTIPOPROCESSO = {1} And NRPROCESSO = {2} ",
                                             dtAno, cdTipo, pNrProcesso), 512, glbDatabase, sqlProcessoRegistroPreco) Then
            Return False
        Else
            Dim processoRP As Boolean
            ' The recordset is closed on both the found and the not-found path before returning.
            If Not sqlProcessoRegistroPreco.EOF Then
                processoRP = sqlProcessoRegistroPreco.Item("INREGISTROPRECO").Value <> 0
            Else
                sqlProcessoRegistroPreco.Close()
                Return False
            End If
            sqlProcessoRegistroPreco.Close()
            Return processoRP
        End If

    End Function


End Class
