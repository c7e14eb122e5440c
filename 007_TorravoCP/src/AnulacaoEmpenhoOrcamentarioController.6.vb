' Handles the processing side of annulling a budget commitment (empenho). It marks linked
' procurement (LC) integration movements as processed, runs the batch validation chain, and loads
' and checks the disbursement schedule (cronograma) balances. It also validates values the user
' types in. Most of the schedule methods share the `_locCronograma` array, which holds one entry
' per month starting at index 1. `Buscar_Valores_Cronograma` fills that array through
' `funCarregaSaldoCronogramaEstornar`. The value-change and validation methods
' (`VlAnulacao_Atualizar_Cronograma`, `Valida_Cronograma_Informado`,
' `Validar_Saldo_A_Estornar_Cronograma`, `funValidaSaldoCronograma`) read or adjust what was
' loaded, so the load has to run before them.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dados.BaseUtil
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core.Validacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio.Enumeradores
Imports SULibrary
Imports VBLibrary

Partial Public Class AnulacaoEmpenhoOrcamentarioController

    ''' <summary>
    ''' Returns True at once when LC integration is off. Otherwise it opens the LC ODBC database and
    ''' increments the parameters version for the exercise year. It then does the same thing on two
    ''' databases: it checks that a pending row (idAtualizacao = 0) exists for this annulment and
    ''' flips it to 1. The first failed step returns False.
    ''' </summary>
    Public Function AtualizaIntLicitacaoPedido() As Boolean

        Dim locRs As DAORecordset
        Dim locRsPed As DAORecordset

        If Not _locUtilizaIntegracaoLC Then

            AtualizaIntLicitacaoPedido = True

            Exit Function

        End If

        ' The INI path must be known before the ODBC open below, because it is passed as the
        ' location for `LCCETIL.INI`.
        If String.IsNullOrWhiteSpace(_locCaminho) Then

            Mensagem("Erro Ao abrir o banco de dados odbc (GARMETIX LC). O caminho do INI não fo informado." & Err.Number)
            Return False

        End If

        ' Opens `glbDataBaseLCODBC`, which later branches close on their way out. This includes
        ' the error exits for an empty result and the success path after the LC table is marked.
        If Not fugAbreBancoDadosODBC("LCCETIL.INI", _locCaminho, glbDataBaseLCODBC, "", "ODBC32") Then
            Mensagem("Erro Ao abrir o banco de dados odbc (GARMETIX LC)) " & Err.Number)

            AtualizaIntLicitacaoPedido = False

            Exit Function

        End If

        'Incremento a version

        If Not supExecutaSQL("UPDATE ParametrosIntegracaoLCCP SET " & "nrVersao = nrVersao + 1" & " WHERE dtAnoExercicio = " & _Exercicio.ToString, 0, glbDataBaseLCODBC) Then
            Return False
        End If

        ' Runs only after the version increment above has succeeded, so a failed UPDATE never
        ' reaches it.
        If Not FunAtualizarVersaoParametrosLC() Then

            Return False

        End If

        ' Reads the movement table through `glbDatabaseMvtoODBC`, filtered by every key of this
        ' annulment. Dates go in as MM/DD/YYYY between # delimiters, and the commitment year is
        ' taken from `DataMovimento`. The recordset is used only as an existence check; no field
        ' of it is read.
        If Not supConsultaSQL("SELECT * FROM MovimentoIntegracaoPedidoLC WHERE idAtualizacao = 0" & " AND cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora & " AND dtMovimento = #" & VB6Methods.Format6(_locDtPedEmpenho, "MM/DD/YYYY") & "#" & " AND dtAnoEmpenho = " & Year(AnulacaoEmpenhoViewModel.DataMovimento) & " AND nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) & " AND cdDespesa = " & _LocCdDespesa & " AND cdFornecedor = " & _locCdFornecedor & " AND dtAnoProcesso = " & _locAnoProcesso & " AND cdTipoProcesso = " & _locTpProcesso & " AND nrProcesso = " & _locnrProcesso & " AND nrPedidoEmpenho = " & _locNrPedEmpenho & " AND nrSequencia = " & _locNrSequenciaAnulacaoLC & " AND idTipoLancamento = 2", 0, glbDatabaseMvtoODBC, locRsPed) Then

            Return False

        Else

            ' No matching pending row means there is nothing to mark. The LC connection opened
            ' above is closed before failing.
            If locRsPed.EOF Then

                Mensagem("Erro de leitura do Movimento de Integração da Licitação no GARMETIX CP.")

                glbDataBaseLCODBC.Close()

                locRsPed.Close()

                Return False

            End If

            ' Uses the same filter set as the SELECT, only with the conditions in a different
            ' order. It therefore marks exactly the rows just found and turns them from pending
            ' (0) to processed (1).
            If Not supExecutaSQL("UPDATE MovimentoIntegracaoPedidoLC SET idAtualizacao = 1 " & "WHERE idAtualizacao = 0" & " AND cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora & " AND dtMovimento = #" & VB6Methods.Format6(_locDtPedEmpenho, "MM/DD/YYYY") & "#" & " AND dtAnoEmpenho = " & Year(AnulacaoEmpenhoViewModel.DataMovimento) & " AND nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) & " AND nrPedidoEmpenho = " & _locNrPedEmpenho & " AND dtAnoProcesso = " & _locAnoProcesso & " AND cdTipoProcesso = " & _locTpProcesso & " AND nrProcesso = " & _locnrProcesso & " AND cdDespesa = " & _LocCdDespesa & " AND cdFornecedor = " & _locCdFornecedor & " AND nrSequencia = " & _locNrSequenciaAnulacaoLC & " AND idTipoLancamento = 2", 0, glbDatabaseMvtoODBC) Then

                Return False

            End If
            locRsPed.Close()
        End If
        ' Repeats the check-and-mark on `MovimentoIntegracaoPedidoLCCP`, this time on the LC
        ' database. This keeps both sides of the integration flagged for the same annulment.
        If Not supConsultaSQL("SELECT * FROM MovimentoIntegracaoPedidoLCCP WHERE idAtualizacao = 0" & " AND cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora & " AND dtMovimento = #" & VB6Methods.Format6(_locDtPedEmpenho, "MM/DD/YYYY") & "#" & " AND dtAnoEmpenho = " & Year(AnulacaoEmpenhoViewModel.DataMovimento) & " AND nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) & " AND cdDespesa = " & _LocCdDespesa & " AND cdFornecedor = " & _locCdFornecedor & " AND dtAnoProcesso = " & _locAnoProcesso & " AND cdTipoProcesso = " & _locTpProcesso & " AND nrProcesso = " & _locnrProcesso & " AND nrPedidoEmpenho = " & _locNrPedEmpenho & " AND nrSequencia = " & _locNrSequenciaAnulacaoLC & " AND idTipoLancamento = 2", 0, glbDataBaseLCODBC, locRs) Then

            Return False

        Else

            If locRs.EOF Then

                Mensagem("Erro de leitura do Movimento de Integração da Licitação no GARMETIX LC.")

                glbDataBaseLCODBC.Close()

                locRs.Close()

                Return False

            Else

                If Not supExecutaSQL("UPDATE MovimentoIntegracaoPedidoLCCP SET idAtualizacao = 1 " & "WHERE idAtualizacao = 0" & " AND cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora & " AND dtMovimento = #" & VB6Methods.Format6(_locDtPedEmpenho, "MM/DD/YYYY") & "#" & " AND dtAnoEmpenho = " & Year(AnulacaoEmpenhoViewModel.DataMovimento) & " AND nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) & " AND nrPedidoEmpenho = " & _locNrPedEmpenho & " AND dtAnoProcesso = " & _locAnoProcesso & " AND cdTipoProcesso = " & _locTpProcesso & " AND nrProcesso = " & _locnrProcesso & " AND cdDespesa = " & _LocCdDespesa & " AND cdFornecedor = " & _locCdFornecedor & " AND nrSequencia = " & _locNrSequenciaAnulacaoLC & " AND idTipoLancamento = 2", 0, glbDataBaseLCODBC) Then

                    Return False

                Else

                    ' The LC recordset and connection are closed here only after the LC table has
                    ' been updated successfully.
                    locRs.Close()

                    glbDataBaseLCODBC.Close()

                End If

            End If

        End If

        AtualizaIntLicitacaoPedido = True

    End Function

    ''' <summary>
    ''' Runs the batch checks in a fixed order: history complement, items, item totals, LC
    ''' integration, cost-centre apportionment and its total, and finally `ValidarGravacao`. It
    ''' stops at the first one that returns False, so later checks can rely on the earlier ones
    ''' having passed.
    ''' </summary>
    Public Function ValidarAnulacaoEmLote() As Boolean

        If Not Validar_ComplementodoHistorico() Then
            Return False
        End If

        If Not Validar_Anulacao_Tem_Itens() Then
            Return False
        End If

        If Not Validar_Total_de_Itens() Then
            Return False
        End If

        If Not Validar_Anulacao_Integracao_LC() Then
            Return False
        End If

        If Not Validar_Existe_Rateio_CentrodeCusto() Then
            Return False
        End If

        If Not Validar_Total_Rateio_CentrodeCusto() Then
            Return False
        End If

        If Not ValidarGravacao() Then
            Return False
        End If

        ValidarAnulacaoEmLote = True

    End Function

    ''' <summary>
    ''' Monta uma SQL para buscar os saldos dos cronogramas a partir do mês da anulação
    ''' </summary>
    ''' <param name="parcdUnidadeGestora"></param>
    ''' <param name="pardtAnoEmissao"></param>
    ''' <param name="parnrEmpenho"></param>
    ''' <param name="parDtMovimento"></param>
    ''' <returns>A SQL montada para buscar os saldos dos cronogramas a partir do mês da anulação</returns>
    Private Function funObterSQLSaldoCronograma(parcdUnidadeGestora As Integer, pardtAnoEmissao As Integer,
                                                parnrEmpenho As String, parDtMovimento As DateTime) As String

        ' Builds the net schedule balance per month. Movements of type 430 add and type 433
        ' subtract. Any month up to the movement month is folded into the movement month. Example:
        ' a movement in April (4) with rows in months 2, 4 and 6 groups months 2 and 4 under 4,
        ' and month 6 stays 6. Earlier balances thus become available in the annulment month.
        funObterSQLSaldoCronograma = "SELECT SUM(CASE WHEN cdTipoMovimentoCronograma = 430 THEN vlMovimentoCronograma ELSE vlMovimentoCronograma * -1 END) AS Valor,"
        ' The same CASE expression appears in the select list, the GROUP BY and the ORDER BY, so
        ' the grouped month and the returned `dtMesCronograma` always agree. Changing one of the
        ' three requires changing the other two.
        funObterSQLSaldoCronograma = funObterSQLSaldoCronograma & " CASE WHEN dtMesCronograma > " & Month(parDtMovimento) & " THEN dtMesCronograma ELSE " & Month(parDtMovimento) & " END dtMesCronograma"
        funObterSQLSaldoCronograma = funObterSQLSaldoCronograma & " FROM MovimentoCronograma"
        funObterSQLSaldoCronograma = funObterSQLSaldoCronograma & " WHERE nrEmpenho = " & funSQLAjustaString_SQLSemConversao(parnrEmpenho)
        funObterSQLSaldoCronograma = funObterSQLSaldoCronograma & " AND cdTipoMovimentoCronograma IN (430, 433)"
        funObterSQLSaldoCronograma = funObterSQLSaldoCronograma & " AND cdUnidadeGestora = " & parcdUnidadeGestora
        funObterSQLSaldoCronograma = funObterSQLSaldoCronograma & " GROUP BY CASE WHEN dtMesCronograma > " & Month(parDtMovimento) & " THEN dtMesCronograma ELSE " & Month(parDtMovimento) & " END"
        funObterSQLSaldoCronograma = funObterSQLSaldoCronograma & " ORDER BY CASE WHEN dtMesCronograma > " & Month(parDtMovimento) & " THEN dtMesCronograma ELSE " & Month(parDtMovimento) & " END"

    End Function

    'Tem que ser o saldo vivo pois o sistema pre-processa a anulação
    Private Function funCarregaSaldoCronogramaEstornar(parcdUnidadeGestora As Integer, pardtAnoEmissao As Integer, parnrEmpenho As String,
                                                       parDtMovimento As DateTime, parUsaCronograma As Boolean, parvlAnulacao As Decimal, parVlEmpenhadoOriginal As Decimal) As Boolean

        ' Rebuilds `_locCronograma` from the grouped query. Each month receives its balance in
        ' `vlSaldoCronograma`, and `vlCronograma` is prefilled only in the two cases handled
        ' below. When the empenho does not use a schedule, it returns True and leaves the array
        ' untouched.
        Dim locRS As DAORecordset

        If Not parUsaCronograma Then

            funCarregaSaldoCronogramaEstornar = True

            Exit Function

        End If

        ' Shrinks the array back to slot 0 alone, which discards any months loaded earlier. The
        ' first month read then lands at index 1, matching the 1-based loops elsewhere.
        ReDim _locCronograma(0)

        If Not supConsultaSQL(funObterSQLSaldoCronograma(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parDtMovimento),
                              512, glbDatabaseMvtoODBC, locRS) Then

            funCarregaSaldoCronogramaEstornar = False

            Exit Function

        End If

        Do Until locRS.EOF

            ReDim Preserve _locCronograma(VB6ArrayMethods.UBound6(_locCronograma) + 1)

            _locCronograma(VB6ArrayMethods.UBound6(_locCronograma)).dtMesCronograma = locRS("dtMesCronograma").Value
            ' The balance passes through `Format6` with two decimals before it is stored, so the
            ' value kept is the rounded query result.
            _locCronograma(VB6ArrayMethods.UBound6(_locCronograma)).vlSaldoCronograma = VB6Methods.Format6(locRS("Valor").Value, "####,###,###,##0.00")

            'Parte que faz com que consiga anular todos os valores se pressionar o F9
            If parvlAnulacao = parVlEmpenhadoOriginal Then

                ' When the annulment equals the original committed amount, each month's requested
                ' value is its full balance. The sum of the months then matches the annulment and
                ' passes the sum checks.
                _locCronograma(VB6ArrayMethods.UBound6(_locCronograma)).vlCronograma = VB6Methods.Format6(locRS("Valor").Value, "####,###,###,##0.00")

            End If

            locRS.MoveNext()

        Loop

        locRS.Close()

        ' With exactly one month loaded, the whole annulment goes to that month. Example: a single
        ' month 5 with a balance of 1000 and an annulment of 300 gets vlCronograma = 300.
        If VB6ArrayMethods.UBound6(_locCronograma) = 1 Then

            _locCronograma(VB6ArrayMethods.UBound6(_locCronograma)).vlCronograma = parvlAnulacao

        End If

        funCarregaSaldoCronogramaEstornar = True

    End Function

    ''' <summary>
    ''' Applies only in annulment mode with a schedule in use. First, the months the user entered
    ''' must add up exactly to the annulment. Then the balances are queried again, and any month
    ''' whose entered value exceeds its live balance is rejected. Example: month 6 has a balance of
    ''' 200 and 250 was entered, so the method shows a message and returns False.
    ''' </summary>
    Private Function funValidaSaldoCronograma(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String,
                                              parDtMovimento As DateTime, parUsaCronograma As Boolean, parvlAnulacao As Decimal) As Boolean

        Dim locRS As DAORecordset
        Dim i As Integer

        If Anulacao Then

            If Not parUsaCronograma Then

                funValidaSaldoCronograma = True

                Exit Function

            End If

            Dim locSomaCronograma As Decimal = 0

            'Tem que verificar para ver se não está anulando mais do que no mês
            For i = 1 To VB6ArrayMethods.UBound6(_locCronograma)

                locSomaCronograma = locSomaCronograma + _locCronograma(i).vlCronograma

            Next

            ' The comparison is an exact Decimal match. Example: an annulment of 500 split as 300
            ' + 150 = 450 fails here.
            If locSomaCronograma <> parvlAnulacao Then

                Mensagem("Soma do cronograma de desembolso difere do valor informado da anulação.")

                funValidaSaldoCronograma = False

                Exit Function

            End If

            If Not supConsultaSQL(funObterSQLSaldoCronograma(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parDtMovimento),
                                  512, glbDatabaseMvtoODBC, locRS) Then

                funValidaSaldoCronograma = False

                Exit Function

            End If

            Do Until locRS.EOF

                For i = 1 To VB6ArrayMethods.UBound6(_locCronograma)

                    ' Each query row is compared with every array entry by month. Array months
                    ' that the query does not return are therefore not balance-checked.
                    If _locCronograma(i).dtMesCronograma = CShort(locRS("dtMesCronograma").Value) Then

                        If _locCronograma(i).vlCronograma > CDec(locRS("Valor").Value) Then

                            Mensagem("Não há saldo de cronograma (" & VB6Methods.Format6(locRS("Valor").Value, "####,###,###,##0.00") & ") suficiente no mês " & CStr(locRS("dtMesCronograma").Value) & " para o valor informado de " & VB6Methods.Format6(_locCronograma(i).vlCronograma, "####,###,###,##0.00") & ".")

                            funValidaSaldoCronograma = False

                            Exit Function

                        End If

                    End If

                Next

                locRS.MoveNext()

            Loop

            locRS.Close()

        End If

        funValidaSaldoCronograma = True

    End Function

    ''' <summary>
    ''' Computes the overall net schedule balance, using 430 minus 433 across all months. It loads
    ''' the per-month balances only when the annulment value is non-zero and this total is not
    ''' negative. In every other case it returns True and leaves `_locCronograma` as it was.
    ''' </summary>
    Public Function Buscar_Valores_Cronograma() As Boolean

        Dim locRS As DAORecordset

        'Tem que ser assim, pois o usuário pode anular tudo que tiver saldo

        '20080710 - Tem que pegar o valor positivo se tiver estorno de cronograma

        If AnulacaoEmpenhoViewModel.vlAnulacao <> 0 Then

            If Not supConsultaSQL("SELECT SUM(CASE WHEN cdTipoMovimentoCronograma = 430 THEN vlMovimentoCronograma ELSE vlMovimentoCronograma * -1 END) AS Valor" &
                                  " FROM MovimentoCronograma" &
                                  " WHERE nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) &
                                  " AND cdTipoMovimentoCronograma IN (430, 433)" &
                                  " AND cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora,
                                  0, glbDatabaseMvtoODBC, locRS) Then

                Return False

            End If

            If Not locRS.EOF Then

                ' The total is formatted to two decimals and converted back with `CDec`, so the
                ' sign test uses the rounded value.
                If CDec(VB6Methods.Format6(locRS("Valor").Value, "#,###,###,##0.00")) >= 0 Then

                    If Not funCarregaSaldoCronogramaEstornar(AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora,
                                                             AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao,
                                                             AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho, AnulacaoEmpenhoViewModel.DataMovimento,
                                                             AnulacaoEmpenhoViewModel.UsaCronograma, AnulacaoEmpenhoViewModel.vlAnulacao, _locVlEmpenhadoOriginal) Then

                        locRS.Close()

                        Return False

                    End If

                    locRS.Close()

                End If

            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Requires a non-zero annulment and at least one loaded month. The entered month values must
    ''' then add up exactly to `vlAnulacao`.
    ''' </summary>
    Public Function Valida_Cronograma_Informado() As Boolean

        Dim locSomaCronograma As Decimal = 0

        If AnulacaoEmpenhoViewModel.vlAnulacao = 0 Then

            Mensagem("Não foi informado nenhum valor para a anulação.")

            Return False

        End If

        If VB6ArrayMethods.UBound6(_locCronograma) = 0 Then

            Mensagem("Não foi informado nenhum valor de cronograma de desembolso para a anulação do empenho.")

            Return False

        End If

        For i = 1 To VB6ArrayMethods.UBound6(_locCronograma)

            If _locCronograma(i).dtMesCronograma <> 0 Then

                If _locCronograma(i).vlCronograma = 0 Then

                    _locCronograma(i).vlCronograma = 0

                End If

            End If

            locSomaCronograma = locSomaCronograma + _locCronograma(i).vlCronograma

        Next

        If locSomaCronograma <> AnulacaoEmpenhoViewModel.vlAnulacao Then

            Mensagem("Soma do cronograma de desembolso difere do valor informado de anulação.")

            Return False

        End If

        Return True

    End Function

    ''' <summary>
    ''' Checks one month's entered value against the balance loaded for that month. A month with a
    ''' zero loaded balance, or a month missing from `_locCronograma`, is accepted. Example: a
    ''' balance of 120 with 150 entered is rejected, while 120 or less passes.
    ''' </summary>
    Public Function Validar_Saldo_A_Estornar_Cronograma(ByVal parMes As Short, ByVal parVlCronograma As Decimal) As Boolean

        For i As Integer = 1 To VB6ArrayMethods.UBound6(_locCronograma)

            If _locCronograma(i).dtMesCronograma = parMes Then

                If _locCronograma(i).vlSaldoCronograma <> 0 Then
                    If parVlCronograma > _locCronograma(i).vlSaldoCronograma Then

                        Mensagem("Valor informado (" &
                                 VB6Methods.Format6(parVlCronograma, "####,###,###,##0.00") &
                                 ") é superior ao saldo a anular do mês (" &
                                 VB6Methods.Format6(_locCronograma(i).vlSaldoCronograma, "####,###,###,##0.00") &
                                 ").")

                        Return False

                    End If
                End If

            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Tries out a new annulment value. The previous value is kept in `locAnulacao` so the view
    ''' model can be restored when the balance check or the original-amount check fails. After
    ''' acceptance, the cost-centre apportionment and the single-month schedule are brought in line
    ''' with the new value.
    ''' </summary>
    Public Function Validar_VlAnulacao(ByVal parvlAnulacao As Decimal) As Boolean

        Dim locAnulacao = AnulacaoEmpenhoViewModel.vlAnulacao

        If parvlAnulacao = 0 Then

            Mensagem("Este campo tem conteúdo obrigatório.")

            Return False

        Else

            ' The value is assigned before `ObterSaldoEmpenho` because that call receives
            ' `vlAnulacao` from the view model itself.
            AnulacaoEmpenhoViewModel.vlAnulacao = parvlAnulacao

            If Not ObterSaldoEmpenho(AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora,
                                     AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao,
                                     AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho,
                                     AnulacaoEmpenhoViewModel.nrSequenciaSubEmpenho,
                                     AnulacaoEmpenhoViewModel.EmpenhoViewModel.idObrigacaoReconhecida, AnulacaoEmpenhoViewModel.vlAnulacao) Then

                AnulacaoEmpenhoViewModel.vlAnulacao = locAnulacao

                Return False

            End If

            If Anulacao Then

                ' In annulment mode the limit is `_locVlEmpenhadoOriginal`. Example: with 1000
                ' committed, 1000.01 is refused and the old value is restored.
                If AnulacaoEmpenhoViewModel.vlAnulacao > _locVlEmpenhadoOriginal Then

                    Mensagem("O valor da anulação não pode ser maior que o saldo do Empenho.")

                    AnulacaoEmpenhoViewModel.vlAnulacao = locAnulacao

                    Return False

                End If

            End If

            If Not VlAnulacao_AtualizarCentrodeCusto() Then

                Return False

            End If

            VlAnulacao_Atualizar_Cronograma()

        End If

        Return True

    End Function

    ''' <summary>
    ''' When cost centres are tracked per empenho, every change of value clears `_locCentroCustos`.
    ''' In annulment mode a full annulment rebuilds the apportionment through
    ''' `InsereRateioCentrodeCusto`. Every path returns True.
    ''' </summary>
    Private Function VlAnulacao_AtualizarCentrodeCusto() As Boolean

        If _idUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then

            VB6ArrayMethods.Redim6(_locCentroCustos, 0, 0)

            If Anulacao Then

                If AnulacaoEmpenhoViewModel.vlAnulacao = _locVlEmpenhadoOriginal Then

                    InsereRateioCentrodeCusto()

                End If

            End If

        End If

        VlAnulacao_AtualizarCentrodeCusto = True

    End Function

    ''' <summary>
    ''' Keeps a single-month schedule equal to the new annulment value, in the same way the loader
    ''' does after reading the balances. Schedules with more months are left for the user to split.
    ''' </summary>
    Private Sub VlAnulacao_Atualizar_Cronograma()

        If Anulacao Then

            If AnulacaoEmpenhoViewModel.UsaCronograma Then

                If VB6ArrayMethods.UBound6(_locCronograma) = 1 Then

                    _locCronograma(VB6ArrayMethods.UBound6(_locCronograma)).vlCronograma = AnulacaoEmpenhoViewModel.vlAnulacao

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' An empenho that came from the LC integration cannot be partially annulled. The annulment
    ''' must equal `_locvlMovimento` exactly; for example, 400 against a movement of 1000 is
    ''' refused.
    ''' </summary>
    Public Function Validar_Anulacao_Integracao_LC() As Boolean

        If _locUtilizaIntegracaoLC Then

            If _locEmpenhoIntegracaoLC Then

                If AnulacaoEmpenhoViewModel.vlAnulacao <> _locvlMovimento Then

                    Mensagem("Empenho de Integração com GARMETIX LC o valor da anulação não pode ser parcial.")

                    Return False

                End If

            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' The quantity is required only when an item value was entered, and a quantity of zero is
    ''' refused. Non-numeric text makes `CDbl` throw instead of returning False.
    ''' </summary>
    Public Function Validar_QuantidadeItem(ByVal parVlItem As String, ByVal parQuantidadeItem As String) As Boolean

        If Trim(parVlItem) <> "" Then

            If Trim(parQuantidadeItem) = String.Empty Then

                Mensagem("Campo quantidade do item tem conteúdo obrigatório.")

                Return False

            Else

                If CDbl(parQuantidadeItem) = 0 Then

                    Mensagem("O valor informado para o campo quantidade é inválido.")

                    Return False

                End If

            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Mirrors the quantity check. Once a quantity is present, the unit value becomes mandatory and
    ''' non-zero, and `CDbl` throws on non-numeric text.
    ''' </summary>
    Public Function Validar_Valor_Unitario(ByVal parVlItem As String, ByVal parQuantidadeItem As String) As Boolean

        If Trim(parQuantidadeItem) <> "" Then

            If Trim(parVlItem) = String.Empty Then

                Mensagem("Campo valor unitário tem conteúdo obrigatório.")

                Return False

            Else

                If CDbl(parVlItem) = 0 Then

                    Mensagem("O valor informado para o campo valor unitário é inválido.")

                    Return False

                End If

            End If

        End If

        Return True

    End Function

End Class
