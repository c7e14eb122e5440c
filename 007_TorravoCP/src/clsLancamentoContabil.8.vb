' Chooses accounting accounts for the current lançamento read from cDados. One function decides
' the Montagem a Pagar credit account, another loads the empenho control accounts, and a helper
' checks for restos movement from an earlier exercise. subCarregaContasControleEmpenho reads
' PPAContasControleEmpenho through up to three successively broader queries and writes what it
' finds into cDados fields such as cdMontagemPagar, which funBuscaContaMontagemAPagar also reads.
' funBuscaContaMontagemAPagar returns its choice through ByRef parameters after a chain of early
' exits: the current record, then the principal movement, then the latest open movement of the
' same empenho, and sometimes a question to the user. All three read the record held in cDados
' together with the global exercise and connection values.
Imports Torravo.PlanilhasPadronizadas.clsOpcao.enumOpcao
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.UtilSIAFEM

Imports VBLibrary.modStringVB

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.DominiosContabil.Lancamento.Batch.Dominio
Imports Torravo.clsPagamentoRestosEmLiquidacao
Imports GARMETIX.Financeira.CP.Aplicacao.AdaptadorLegado
Imports GARMETIX.Financeira.Dominio.EntradaSiafem.Notebooks
Imports GARMETIX.Financeira.Dominio.Largs
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dominio.Lancamento.Notebooks


Partial Public Class clsLancamentoContabil

    ''' <summary>
    ''' Returns True when the lançamento may go on, with any chosen account left in
    ''' parTipoContaCredito and parContaCredito. It returns False when a query fails, or when the
    ''' principal movement already has an account and no VPD sequence; only that second case sets
    ''' parMensagemErro. Many paths return True without touching the ByRef values, so callers keep
    ''' whatever they passed in.
    ''' </summary>
    Private Function funBuscaContaMontagemAPagar(ByVal paridLancamento As Integer, ByRef parTipoContaCredito As String, ByRef parContaCredito As Integer, ByRef parMensagemErro As String) As Boolean

        '*** Montagem a Pagar para patrimônio em liquidação (RstsdoProcessado)

        If Not (cDados.FieldByName("idFuncionalidade").AsInteger = 2 And cDados.FieldByName("idObrigacaoReconhecida").AsInteger = 1) _
           And Not (cDados.FieldByName("idFuncionalidade").AsInteger = 3 Or cDados.FieldByName("idFuncionalidade").AsInteger = 5) _
           And Not (cDados.FieldByName("idFuncionalidade").AsInteger = 80 And cDados.FieldByName("idObrigacaoReconhecida").AsInteger = 0) Then

            ' Only three kinds of record go past this point: functionality 2 with
            ' idObrigacaoReconhecida 1, functionality 3 or 5, and functionality 80 with
            ' idObrigacaoReconhecida 0. For example, functionality 2 with idObrigacaoReconhecida 0
            ' matches none of them and returns True here with the accounts untouched.
            funBuscaContaMontagemAPagar = True

            Exit Function

        End If

        '*** Confere uso de conta de Montagem a Pagar

        If Not CacheCadastros.OpcaoMarcadaLCP(paridLancamento, cDados.FieldByName("dtMovimento").AsDate, enumTipoLancamentoPadronizado.MontagemAPagar) Then

            ' When the Montagem a Pagar option is not marked for this lançamento id on the
            ' movement date, no account is chosen and the function still succeeds.
            funBuscaContaMontagemAPagar = True

            Exit Function

        End If

        '*** Conta de Montagem a Pagar neste lançamento

        If cDados.FieldByName("idObrigacaoReconhecida").AsInteger = 1 And cDados.FieldByName("cdMontagemPagar").AsInteger <> 0 Then

            ' A recognised obligation that already carries cdMontagemPagar, for example one loaded
            ' by subCarregaContasControleEmpenho, takes priority over every lookup below.
            parTipoContaCredito = 1
            parContaCredito = cDados.FieldByName("cdMontagemPagar").AsInteger

            funBuscaContaMontagemAPagar = True

            Exit Function

        End If

        '*** Conta de Montagem a Pagar já informada

        If parTipoContaCredito = "A" Then

            ' A credit type of "A" keeps the account the caller passed; the searches below run
            ' only for other types.
            funBuscaContaMontagemAPagar = True

            Exit Function

        End If

        '*** Última conta de Montagem a Pagar em lançamento com processado ***

        Dim wstrMensagem As String
        Dim wlngCdMontagemPagar As Integer
        Dim wrsConta As VBLibrary.DAORecordset

        wstrMensagem = ""

        '*** Conta de monalançamento principal (Montagem a Pagar)

        If cDados.FieldByName("nrSequenciaSistema").AsInteger > 0 Then

            ' First search looks at the principal movement named by nrSequenciaSistema. It is
            ' limited to the same gestora unit, emission year, empenho and sub-empenho, and to
            ' rows that already hold an account.
            If Not supCreateRecordset("SELECT nrSequencia, cdMontagemPagar FROM Movimento" &
                                  " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
                                      "   AND nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger &
                                      "   AND cdMontagemPagar > 0" &
                                      "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger &
                                      "   AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString) &
                                      "   AND nrSequenciaSubEmpenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.GeraSomenteLeitura, 2, wrsConta) Then

                ' A failed query returns False with no message, because the function result was
                ' never set on this path.
                Exit Function

            End If

            If Not wrsConta.EOF Then

                ' With no VPD movement sequence, an account already on the principal movement is
                ' an error and False is returned, with the message starting with a semicolon. With
                ' a VPD sequence, the principal's account is reused.
                If cDados.FieldByName("nrSequenciaMovimentoVPD").AsInteger = 0 Then

                    parMensagemErro = ";Lançamento " & cDados.FieldByName("nrSequenciaSistema").AsInteger & " já possui conta do Montagem a Pagar informada."

                Else

                    parTipoContaCredito = 1
                    parContaCredito = wrsConta("cdMontagemPagar").Value

                    funBuscaContaMontagemAPagar = True

                End If

                ' Both outcomes close the recordset and stop. The broader search below runs only
                ' when the principal movement had no account.
                wrsConta.Close()

                Exit Function

            Else

                wrsConta.Close()

            End If

        End If

        '*** Conta de Montagem a Pagar de outro lançamento principal

        If cDados.FieldByName("nrEmpenho").AsString = "" Then

            '*** Lançamento sem empenho

        Else

            '*** Lançamentos com empenho

            If Not supConsultaSQL("SELECT nrSequencia, cdMontagemPagar" & "  FROM Movimento" &
                                  " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
                                      "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger &
                                      "   AND nrEmpenho = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrEmpenho").AsString) &
                                      "   AND cdMontagemPagar > 0" &
                                      "   AND vlMovimento - " &
                                      "     COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno" &
                                      "                WHERE MovimentoEstorno.dtAno = Movimento.dtAnoEmissao" &
                                      "                  AND MovimentoEstorno.nrSequencia = Movimento.nrSequencia), 0) > 0" &
                                      " ORDER BY nrSequencia DESC", 512, glbDatabaseMvtoODBC, wrsConta) Then

                ' A failed empenho query returns False.
                Exit Function

            End If

            ' A movement qualifies only while vlMovimento minus its summed MovimentoEstorno values
            ' stays above zero; COALESCE counts no reversals as 0. A movement of 100 with
            ' reversals of 40 and 60 nets 0 and is dropped, while 100 with a single reversal of 30
            ' nets 70 and is kept. Descending nrSequencia makes the first row the latest movement,
            ' and finding none still counts as success.
            If wrsConta.EOF Then

                wrsConta.Close()

                funBuscaContaMontagemAPagar = True

                ' With no earlier account, an empenho from a previous exercise falls back to its
                ' nonzero cdRestosProcessados account.
                If cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio And cDados.FieldByName("cdRestosProcessados").AsInteger > 0 Then

                    parTipoContaCredito = 1
                    parContaCredito = cDados.FieldByName("cdRestosProcessados").AsInteger

                End If

                Exit Function

            Else

                ' Only the first, latest row is read before the recordset is closed.
                wlngCdMontagemPagar = wrsConta("cdMontagemPagar").Value

                wrsConta.Close()

                ' Unless glbUsaMontagemAPagarDiferente is set, the latest account is taken without
                ' asking.
                If Not glbUsaMontagemAPagarDiferente Then

                    parTipoContaCredito = 1
                    parContaCredito = wlngCdMontagemPagar

                    funBuscaContaMontagemAPagar = True

                    Exit Function

                ElseIf Not supCreateRecordset("SELECT cdNivelContabil, dsConta" & "  FROM DATAVIEW_CONTA_CONTABIL" &
                                              " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao) &
                                              "   AND cdContaContabil = " & wlngCdMontagemPagar, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.GeraSomenteLeitura, 2, wrsConta) Then

                    ' If the lookup in DATAVIEW_CONTA_CONTABIL for the creation unit
                    ' glbCdUgCriacao fails, the function returns False.
                    Exit Function

                Else

                    '*** Pergunta se deseja usar conta de Montagem a Pagar
                    wstrMensagem = wlngCdMontagemPagar & " - " & wrsConta("cdNivelContabil").Value & " - " & wrsConta("dsConta").Value

                    wrsConta.Close()

                    ' The prompt shows the code, level and description. Yes sets only
                    ' parContaCredito and leaves parTipoContaCredito as passed; No keeps the
                    ' caller's account and still returns True.
                    If supFMsgBox("Deseja utilizar a conta do Montagem a Pagar informada no último Lançamento? " & vbNewLine & wstrMensagem, vbYesNo + vbQuestion, 0) = vbYes Then

                        parContaCredito = wlngCdMontagemPagar

                    End If

                End If

            End If

        End If

        ' This is also reached when the record has no empenho, in which case no account search is
        ' made.
        funBuscaContaMontagemAPagar = True

    End Function

    ''' <summary>
    ''' Returns True only when a row matches either a Movimento with inMovimentoRestos = -1 or a
    ''' MovimentoRestos for the same gestora unit, nrSequenciaSistema, emission year and empenho.
    ''' With no rows, the default False stands.
    ''' </summary>
    Private Function funMovimentoExercicioAnterior() As Boolean

        '*** Verifica a existência de Empenho Movimento ou RP Movimento no Exercício anterior

        Dim wstrSQLMovimento As String
        Dim wstrCorEmpenho As String

        Dim wrsMovimento As VBLibrary.DAORecordset

        wstrSQLMovimento = "SELECT 1 "
        wstrCorEmpenho = cDados.FieldByName("nrEmpenho").AsString
        ' The empenho goes through supDuplicaAspas and is wrapped in double quotes so it enters
        ' the UNION query as a literal. The other queries here build it with the
        ' funSQLAjustaString helpers instead.
        wstrCorEmpenho = "" & """" & supDuplicaAspas(wstrCorEmpenho) & """" & ""

        If (Not supCreateRecordset(wstrSQLMovimento &
                                "  FROM Movimento " &
                               " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
                                 "   AND nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger &
                                 "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger &
                                 "   AND nrEmpenho = " & wstrCorEmpenho &
                                 "   AND inMovimentoRestos = -1" &
                               " UNION " &
                              "SELECT 1 " &
                                "  FROM MovimentoRestos " &
                               " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
                                 "   AND nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger &
                                 "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger &
                                 "   AND nrEmpenho = " & wstrCorEmpenho, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.GeraSomenteLeitura, 2, wrsMovimento)) = 0 Then

            ' The SELECT 1 rows carry no data; only whether any exist matters.
            If Not wrsMovimento.EOF Then

                funMovimentoExercicioAnterior = True

            End If

            wrsMovimento.Close()

        End If

    End Function

    ''' <summary>
    ''' Fills empenho control accounts in cDados from PPAContasControleEmpenho through
    ''' glbDataBasePAODBC, then may replace cdMontagemPagar with cdRestosProcessados for
    ''' earlier-exercise empenhos. Nothing is done when the record has no principal sequence, or
    ''' when its empenho is empty or "000000".
    ''' </summary>
    Private Sub subCarregaContasControleEmpenho()

        Dim wstrSQLControle As String

        Dim wrsContas As VBLibrary.DAORecordset

        ' não buscar para liquidações que misturaram com pagamento

        'alterado 27/12/2017 - carergando contas para exercicios anteriores tbm. pois se os dados fiais foram carregados no proprio exercicio o lancamento da liquidação só sera feito no exercicio subsequente - de forma nao integrada manutenção inicial ou recurosos financeiros
        If cDados.FieldByName("nrSequenciaSistema").AsInteger <> 0 _
            AndAlso cDados.FieldByName("nrEmpenho").AsString <> "000000" _
            AndAlso cDados.FieldByName("nrEmpenho").AsString <> "" Then

            ' First query matches control rows recorded directly for this principal sequence in
            ' the current exercise.
            wstrSQLControle = "SELECT idOpcao, cdContaContabil " &
                                "from PPAContasControleEmpenho"

            wstrSQLControle = wstrSQLControle & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            wstrSQLControle = wstrSQLControle & "   AND nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
            wstrSQLControle = wstrSQLControle & "   AND dtExercicio = " & glbExercicio
            wstrSQLControle = wstrSQLControle & "   AND dtAnoEmissao = " & CStr(cDados.FieldByName("dtAnoEmissao").AsInteger)
            wstrSQLControle = wstrSQLControle & "   AND nrEmpenho = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrEmpenho").AsString)

            ' For an empenho from an earlier exercise with functionality 13 or 179, or 9 with
            ' idEmpenhoProcessado 1, Montagem a Pagar rows marked as restos movement are excluded.
            ' Every other option, and any row with inMovimentoRestos 0, still loads.
            If cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio Then

                If cDados.FieldByName("idFuncionalidade").AsInteger = 13 _
                    OrElse cDados.FieldByName("idFuncionalidade").AsInteger = 179 _
                    OrElse (cDados.FieldByName("idFuncionalidade").AsInteger = 9 AndAlso cDados.FieldByName("idEmpenhoProcessado").AsInteger = 1) Then

                    wstrSQLControle = wstrSQLControle & "   AND (inMovimentoRestos = 0 OR idOpcao <> " & enumTipoLancamentoPadronizado.MontagemAPagar & ")"

                End If

            End If

            ' If the first query fails, nothing is loaded and the routine ends silently. The
            ' fallback queries below run only after a query succeeds with no rows.
            If supConsultaSQL(wstrSQLControle, 0, glbDataBasePAODBC, wrsContas) Then

                '*** Verifica lançamento cuja conta foi informada no PAO de outra FSEXER

                If wrsContas.EOF Then

                    wrsContas.Close()

                    ' Fallback one reads the principal movement M2 from the current exercise's
                    ' database, whose name is built from glbPrefixoSql, "CPE" and glbExercicio.
                    ' The control rows are then taken for the sequence that M2 points to through
                    ' its nrSequenciaSistema.
                    wstrSQLControle = "SELECT Contas.idOpcao, Contas.cdContaContabil"
                    wstrSQLControle = wstrSQLControle & "  FROM PPAContasControleEmpenho Contas, "
                    wstrSQLControle = wstrSQLControle & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M2"

                    wstrSQLControle = wstrSQLControle & " WHERE M2.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                    wstrSQLControle = wstrSQLControle & "   AND M2.nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
                    wstrSQLControle = wstrSQLControle & "   AND Contas.dtExercicio = " & glbExercicio
                    wstrSQLControle = wstrSQLControle & "   AND Contas.cdUnidadeGestora = M2.cdUnidadeGestora"
                    wstrSQLControle = wstrSQLControle & "   AND Contas.nrSequencia = M2.nrSequenciaSistema"
                    wstrSQLControle = wstrSQLControle & "   AND M2.nrSequenciaSistema > 0"
                    wstrSQLControle = wstrSQLControle & "   AND Contas.dtAnoEmissao = " & CStr(cDados.FieldByName("dtAnoEmissao").AsInteger)
                    wstrSQLControle = wstrSQLControle & "   AND Contas.nrEmpenho = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrEmpenho").AsString)

                    ' Same restos filter as the first query, repeated because the columns now need
                    ' the Contas alias.
                    If cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio And (cDados.FieldByName("idFuncionalidade").AsInteger = 13 Or cDados.FieldByName("idFuncionalidade").AsInteger = 179 Or (cDados.FieldByName("idFuncionalidade").AsInteger = 9 And cDados.FieldByName("idEmpenhoProcessado").AsInteger = 1)) Then

                        wstrSQLControle = wstrSQLControle & "   AND (Contas.inMovimentoRestos = 0 OR Contas.idOpcao <> " & enumTipoLancamentoPadronizado.MontagemAPagar & ")"

                    End If

                    ' On success the new recordset stays open for the next EOF check; on failure
                    ' the routine ends.
                    If supConsultaSQL(wstrSQLControle, 0, glbDataBasePAODBC, wrsContas) Then

                    Else

                        Exit Sub

                    End If

                End If

                '*** Verifica lançamento cuja conta foi informada em lançamento de OB de outra FSEXER

                If wrsContas.EOF Then

                    wrsContas.Close()

                    ' Fallback two goes one link further: M2's nrSequenciaSistema names M1, and
                    ' the control rows belong to M1's own nrSequenciaSistema.
                    wstrSQLControle = "SELECT Contas.idOpcao, Contas.cdContaContabil"
                    wstrSQLControle = wstrSQLControle & "  FROM PPAContasControleEmpenho Contas, "
                    wstrSQLControle = wstrSQLControle & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M1,"
                    wstrSQLControle = wstrSQLControle & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M2"

                    wstrSQLControle = wstrSQLControle & " WHERE M2.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                    wstrSQLControle = wstrSQLControle & "   AND M2.nrSequenciaSistema = M1.nrSequencia "
                    wstrSQLControle = wstrSQLControle & "   AND M2.nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
                    wstrSQLControle = wstrSQLControle & "   AND Contas.dtExercicio = " & glbExercicio
                    wstrSQLControle = wstrSQLControle & "   AND Contas.cdUnidadeGestora = M1.cdUnidadeGestora"
                    wstrSQLControle = wstrSQLControle & "   AND Contas.nrSequencia = M1.nrSequenciaSistema"
                    wstrSQLControle = wstrSQLControle & "   AND M1.nrSequenciaSistema > 0"
                    wstrSQLControle = wstrSQLControle & "   AND Contas.dtAnoEmissao = " & CStr(cDados.FieldByName("dtAnoEmissao").AsInteger)
                    wstrSQLControle = wstrSQLControle & "   AND Contas.nrEmpenho = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrEmpenho").AsString)

                    If cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio And (cDados.FieldByName("idFuncionalidade").AsInteger = 13 Or cDados.FieldByName("idFuncionalidade").AsInteger = 179 Or (cDados.FieldByName("idFuncionalidade").AsInteger = 9 And cDados.FieldByName("idEmpenhoProcessado").AsInteger = 1)) Then

                        wstrSQLControle = wstrSQLControle & "   AND (Contas.inMovimentoRestos = 0 OR Contas.idOpcao <> " & enumTipoLancamentoPadronizado.MontagemAPagar & ")"

                    End If

                    If supConsultaSQL(wstrSQLControle, 0, glbDataBasePAODBC, wrsContas) Then

                    Else

                        Exit Sub

                    End If

                End If

                ' Each row carries one option. Depending on the case, a repeated option either
                ' overwrites the field or is skipped, so with several Montagem a Pagar rows the
                ' last one read wins.
                Do While wrsContas.EOF = False

                    Select Case wrsContas("idOpcao").Value

                        ' Devolucao, Adiantamento and Processado fill their field only while it is
                        ' still 0, keeping any value already in the record.
                        Case enumTipoLancamentoPadronizado.Devolucao
                            If cDados.FieldByName("cdClasseControle").AsInteger = 0 Then
                                cDados.FieldByName("cdClasseControle").AsInteger = wrsContas("cdContaContabil").Value
                            End If

                        Case enumTipoLancamentoPadronizado.Adiantamento
                            If cDados.FieldByName("cdContaAdiantamento").AsInteger = 0 Then
                                cDados.FieldByName("cdContaAdiantamento").AsInteger = wrsContas("cdContaContabil").Value
                            End If

                        ' Montagem a Pagar and Passivo Financeiro always overwrite their fields.
                        Case enumTipoLancamentoPadronizado.MontagemAPagar
                            cDados.FieldByName("cdMontagemPagar").AsInteger = wrsContas("cdContaContabil").Value

                        Case enumTipoLancamentoPadronizado.Processado
                            If cDados.FieldByName("cdObrigacaoReconhecidaCompetencia").AsInteger = 0 Then
                                cDados.FieldByName("cdObrigacaoReconhecidaCompetencia").AsInteger = wrsContas("cdContaContabil").Value
                            End If

                        Case enumTipoLancamentoPadronizado.PassivoFinanceiro
                            cDados.FieldByName("cdPassivoFinanceiro").AsInteger = wrsContas("cdContaContabil").Value

                        ' Reserva de Contingência only raises the GravouContaDivida flag; its
                        ' account code is not stored.
                        Case enumTipoLancamentoPadronizado.ReservaDeContingencia
                            cDados.FieldByName("GravouContaDivida").Value = True

                    End Select

                    wrsContas.MoveNext()

                Loop

                wrsContas.Close()

                ' The override applies only to an emission year above 0 and earlier than
                ' glbExercicio, with a nonzero cdRestosProcessados. It runs after the loop whether
                ' or not control rows were found.
                If cDados.FieldByName("dtAnoEmissao").AsInteger > 0 And cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio And cDados.FieldByName("cdRestosProcessados").AsInteger > 0 Then

                    ' Functionality 5 with idLiquidacaoDespesasEmLiquidacao 1 takes
                    ' cdRestosProcessados unconditionally, replacing any Montagem a Pagar account
                    ' loaded above.
                    If cDados.FieldByName("idFuncionalidade").AsInteger = 5 And cDados.FieldByName("idLiquidacaoDespesasEmLiquidacao").AsInteger = 1 Then
                        '*** Pode ter Montagem a Pagar Diferente

                        cDados.FieldByName("cdMontagemPagar").AsInteger = cDados.FieldByName("cdRestosProcessados").AsInteger

                    ElseIf cDados.FieldByName("idFuncionalidade").AsInteger = 13 OrElse cDados.FieldByName("idFuncionalidade").AsInteger = 179 OrElse cDados.FieldByName("idFuncionalidade").AsInteger = 9 Then

                        ' Functionalities 13, 179 and 9 take it only when
                        ' funMovimentoExercicioAnterior finds restos movement for the empenho.
                        If funMovimentoExercicioAnterior() Then

                            cDados.FieldByName("cdMontagemPagar").AsInteger = cDados.FieldByName("cdRestosProcessados").AsInteger

                        End If

                    End If

                End If

            End If

        End If

    End Sub

End Class
