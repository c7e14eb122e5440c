' Keeps the ValoresEmpenho totals for one empenho and subempenho in step with the movement row
' currently held in snpMovimento. It returns True to go on and False to skip that movement. It
' first sorts the movement by type code, history code and emission year against the movement year.
' Cases it does not accumulate return True with no write, and prior-year histories 512/513 are
' checked for a link to a movement flagged inmovimentorestos = -1. Otherwise it looks up the row
' keyed by unit, emission year, nrEmpenho and locnrSubempenho, builds an INSERT or an incremental
' UPDATE in glbSQL and runs it through supCreateRecordset. The function reads module state
' (snpMovimento, locnrSubempenho, locUsaAntecipacao, the glb settings) and overwrites glbSQL and
' snpMovimentacao.
Imports VBLibrary
Imports VBLibrary.ConstantesGerais
Imports VBLibrary.Compilador
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Module modRecuperacaoSaldos

    'NOME..............: RecuperaValoresEmpenho
    'PROPOSITO.........: Recupera os valores do empenho
    'RECEBE/RETORNA....:
    '       Entradas...: -
    '       Retorno....: True  - Continua o processamento
    '                   : False - Pula para o próximo movimento

    Private Function RecuperaValoresEmpenho( _
                               ByVal parRecuperacaoPrestacaoContas As Boolean) As Boolean

        ' snpCatEmpenho reads the empenho's cdCatEmpenho for the dtConcessao decision; snpRestos
        ' holds the result of the linked-movement check for histories 512/513.
        Dim snpCatEmpenho, snpRestos As DAORecordset

        ' False is still the result at each Exit Function taken after a failed query, so a failed
        ' read or write makes the caller skip this movement.
        RecuperaValoresEmpenho = False

        ' An empenho issued before the year of glbDtMovimento returns True with no write when its
        ' type is below 445, is 474 or 475, or is 472/473 without the paired history 455/456.
        ' Example: emission year one below the movement year and type 440 gives True and
        ' ValoresEmpenho is untouched; type 445 in the same case falls through to the tests below.
        If (snpMovimento![dtAnoEmissao].Value < Year(glbDtMovimento) And (snpMovimento![cdTipoMovimento].Value < 445 Or (snpMovimento![cdTipoMovimento].Value >= 474 And snpMovimento![cdTipoMovimento].Value <= 475) Or (snpMovimento![cdTipoMovimento].Value = 472 And snpMovimento![cdhistoricosistema].Value <> 455) Or (snpMovimento![cdTipoMovimento].Value = 473 And snpMovimento![cdhistoricosistema].Value <> 456))) Then
            RecuperaValoresEmpenho = True
        ElseIf (snpMovimento![dtAnoEmissao].Value = Year(glbDtMovimento) And (snpMovimento![cdTipoMovimento].Value = 453 Or snpMovimento![cdTipoMovimento].Value = 454)) Then
            RecuperaValoresEmpenho = True
        ElseIf (snpMovimento![cdTipoMovimento].Value = 472 And snpMovimento![cdhistoricosistema].Value <> 455) Or (snpMovimento![cdTipoMovimento].Value = 473 And snpMovimento![cdhistoricosistema].Value <> 456) Then
            RecuperaValoresEmpenho = True
        Else
            ' From here the result stays False until either the linked-movement check returns True
            ' or the final write succeeds.
            RecuperaValoresEmpenho = False

            ' Only prior-year movements whose history InLng matches against the list 512,513 go
            ' through the linked-movement check.
            If snpMovimento![dtAnoEmissao].Value < Year(glbDtMovimento) And InLng(snpMovimento![cdhistoricosistema].Value, "512,513") Then
                ' The first half matches a type 454/history 512 movement whose nrsequenciasistema
                ' points, in the same unit, to a movement with inmovimentorestos = -1. The second
                ' half matches a type 453/history 513 movement that points to another movement,
                ' which in turn points to such a flagged one. Any row returned means the movement
                ' is not accumulated here.
                If Not supCreateRecordset("              SELECT 1" & _
                                      "       FROM Movimento m " & _
                                      " INNER JOIN Movimento PrestacaoContas " & _
                                      "         ON M.nrsequenciasistema = PrestacaoContas.nrsequencia " & _
                                      "        AND M.cdUnidadeGestora = PrestacaoContas.cdUnidadeGestora " & _
                                      "      WHERE m.cdUnidadeGestora = " & funSQLAjustaNumerico(snpMovimento![cdUnidadeGestora].Value) & _
                                      "        AND m.nrsequencia = " & snpMovimento![nrSequencia].Value & _
                                      "        AND m.cdTipoMovimento in (454) and m.cdHistoricoSistema in (512) " & _
                                      "        AND PrestacaoContas.inmovimentorestos = -1  " & _
                                      " UNION" & _
                                      "     SELECT 1" & _
                                      "       FROM Movimento m " & _
                                      " INNER JOIN Movimento EstornoPrestacaoContas " & _
                                      "         ON M.nrsequenciasistema = EstornoPrestacaoContas.nrsequencia " & _
                                      "        AND M.cdUnidadeGestora = EstornoPrestacaoContas.cdUnidadeGestora " & _
                                      " INNER JOIN Movimento PrestacaoContas " & _
                                      "         ON EstornoPrestacaoContas.nrsequenciasistema = PrestacaoContas.nrsequencia " & _
                                      "        AND EstornoPrestacaoContas.cdUnidadeGestora = PrestacaoContas.cdUnidadeGestora " & _
                                      "      WHERE m.cdUnidadeGestora = " & funSQLAjustaNumerico(snpMovimento![cdUnidadeGestora].Value) & _
                                      "        AND m.nrsequencia = " & snpMovimento![nrSequencia].Value & _
                                      "        AND m.cdTipoMovimento in (453) and m.cdHistoricoSistema in (513) " & _
                                      "        AND PrestacaoContas.inmovimentorestos = -1  " _
                                      , 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpRestos) Then
                    Exit Function
                End If

                ' A match returns True at once, with no change to ValoresEmpenho.
                If Not snpRestos.EOF Then
                    RecuperaValoresEmpenho = True
                    Exit Function
                End If

                ' No match: the recordset is closed and the normal accumulation continues.
                snpRestos.Close()
            End If

            ' Existence check on the full four-part key. The same values feed the INSERT's first
            ' four columns and the UPDATE's WHERE, so the three places must stay in step.
            ' nrEmpenho is the only quoted key; supDuplicaAspas is applied to it, and & "" turns a
            ' Null into an empty string.
            glbSQL = "Select 1 From ValoresEmpenho" & _
                     " Where cdUnidadeGestora = " & snpMovimento![cdUnidadeGestora].Value & _
                     " And dtAnoEmissao = " & snpMovimento![dtAnoEmissao].Value & _
                     " And nrEmpenho = " & "'" & supDuplicaAspas(snpMovimento![nrEmpenho].Value & "") & "'" & _
                     " And nrSequenciaSubempenho = " & locnrSubempenho

            ' snpMovimentacao is a module-level recordset; it is closed just before the write at
            ' the end.
            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpMovimentacao) Then
                Exit Function
            End If

            ' No row yet: a new row is inserted. In each branch below, the movement's signed
            ' amount goes into the columns that branch affects, and every other numeric column
            ' gets 0.
            If snpMovimentacao.EOF Then

                'OBS-VERSAO 2.1
                'NOVO OBJETIVO. SE O SUBEMPENHO NÃO EXISTIR. CRIA NA TABELA DE ValoresEmpenho AINDA QUE O EMPENHO POSSA NÃO EXISTIR

                    glbSQL = "INSERT INTO ValoresEmpenho ("
                    ' This column list fixes the position of every value appended below: four key
                    ' columns, then 15 value columns from vlEmpenhado to dtConcessao. A value
                    ' added or dropped in any branch shifts all the later columns.
                    glbSQL = glbSQL & "cdUnidadeGestora, "
                    glbSQL = glbSQL & "dtAnoEmissao, "
                    glbSQL = glbSQL & "nrEmpenho, "
                    glbSQL = glbSQL & "nrSequenciaSubempenho, "
                    glbSQL = glbSQL & "vlEmpenhado, "
                    glbSQL = glbSQL & "vlAnulado, "
                    glbSQL = glbSQL & "VlLiquidado, "
                    glbSQL = glbSQL & "vlPago, "
                    glbSQL = glbSQL & "vlSaldoDotacao, "
                    glbSQL = glbSQL & "vlDesconto, "
                    glbSQL = glbSQL & "vlReserva, "
                    glbSQL = glbSQL & "vlRestituicao, "
                    glbSQL = glbSQL & "vlComprovado, "
                    glbSQL = glbSQL & "VlEmissaoCheque, "
                    glbSQL = glbSQL & "vlRestosAPrestar, "
                    glbSQL = glbSQL & "vlEmissaoOP, "
                    glbSQL = glbSQL & "dtPrestacaoContas, "
                    glbSQL = glbSQL & "qtDiasAplicacao,"
                    glbSQL = glbSQL & "dtConcessao) "
                    glbSQL = glbSQL & "VALUES ("
                    ' Key values follow the lookup's order; cdUnidadeGestora and dtAnoEmissao go
                    ' in unquoted as numbers.
                    glbSQL = glbSQL & snpMovimento![cdUnidadeGestora].Value
                    glbSQL = glbSQL & ", " & snpMovimento![dtAnoEmissao].Value
                    glbSQL = glbSQL & ", '" & supDuplicaAspas(snpMovimento![nrEmpenho].Value) & "'"
                    glbSQL = glbSQL & ", " & locnrSubempenho

                    ' Type 474, or 446 with history 512. Values in order: vlEmpenhado 0, then
                    ' vlAnulado and VlLiquidado, then vlPago, then three zeros, then
                    ' vlRestituicao.
                    If snpMovimento![cdTipoMovimento].Value = 474 Or (snpMovimento![cdTipoMovimento].Value = 446 And snpMovimento![cdhistoricosistema].Value = 512) Then

                        glbSQL = glbSQL & ", 0 "

                        ' Only 446/512 with Val(glbExercicio) past the cutoff fills vlAnulado and
                        ' VlLiquidado. Example: amount 100 gives vlAnulado 100 and VlLiquidado
                        ' -100; type 474 gets 0 and 0.
                        If snpMovimento![cdTipoMovimento].Value = 446 And snpMovimento![cdhistoricosistema].Value = 512 And Val(glbExercicio) > 2006 Then

                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value * -1)
                        Else
                            glbSQL = glbSQL & ", 0 "
                            glbSQL = glbSQL & ", 0 "
                        End If

                        ' vlPago gets the negated amount only for 446/512 when
                        ' parRecuperacaoPrestacaoContas is False.
                        If Not parRecuperacaoPrestacaoContas And snpMovimento![cdTipoMovimento].Value = 446 And snpMovimento![cdhistoricosistema].Value = 512 Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value * -1)
                        Else
                            glbSQL = glbSQL & ", 0 "
                        End If

                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        ' vlRestituicao takes the amount unsigned for both types, whatever
                        ' parRecuperacaoPrestacaoContas is.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        ' The tail is the same in every branch: vlComprovado, VlEmissaoCheque,
                        ' vlRestosAPrestar and vlEmissaoOP get 0, dtPrestacaoContas Null,
                        ' qtDiasAplicacao 0, dtConcessao Null.
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                    ElseIf snpMovimento![cdTipoMovimento].Value = 475 Or (snpMovimento![cdTipoMovimento].Value = 445 And snpMovimento![cdhistoricosistema].Value = 513) Then

                        ' Type 475, or 445 with history 513: the same layout as the branch above
                        ' with the signs reversed.
                        glbSQL = glbSQL & ", 0 "

                        ' Example: amount 100 with Val(glbExercicio) past the cutoff gives
                        ' vlAnulado -100 and VlLiquidado 100.
                        If snpMovimento![cdTipoMovimento].Value = 445 And snpMovimento![cdhistoricosistema].Value = 513 And Val(glbExercicio) > 2006 Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value * -1)
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        Else
                            glbSQL = glbSQL & ", 0 "
                            glbSQL = glbSQL & ", 0 "
                        End If

                        ' vlPago gets the amount only for 445/513 when
                        ' parRecuperacaoPrestacaoContas is False.
                        If Not parRecuperacaoPrestacaoContas And snpMovimento![cdTipoMovimento].Value = 445 And snpMovimento![cdhistoricosistema].Value = 513 Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        Else
                            glbSQL = glbSQL & ", 0 "
                        End If

                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        ' Here vlRestituicao gets the negated amount.
                        glbSQL = glbSQL & "," & " " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value * -1)
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "

                    ElseIf snpMovimento![cdTipoMovimento].Value >= 430 And snpMovimento![cdTipoMovimento].Value <= 432 Then
                        ' Types 430 to 432 put the amount into vlEmpenhado only.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                    ElseIf snpMovimento![cdTipoMovimento].Value = 433 Then
                        ' Type 433 puts the amount into vlAnulado only.
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                    ElseIf snpMovimento![cdTipoMovimento].Value = 434 Then
                        glbSQL = glbSQL & ", 0 "
                        ' Type 434 puts the negated amount into vlAnulado. Example: 100 gives
                        ' vlAnulado -100, matching the UPDATE that subtracts it.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value * -1)
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "

                    ElseIf snpMovimento![cdTipoMovimento].Value = 440 Or snpMovimento![cdTipoMovimento].Value = 442 Or snpMovimento![cdTipoMovimento].Value = 443 Then

                        ' Only when locnrSubempenho is above 0 does 440 fill vlEmpenhado and 442
                        ' put the negated amount into vlAnulado. At subempenho 0, both get 0.
                        If snpMovimento![cdTipoMovimento].Value = 440 And locnrSubempenho > 0 Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        Else
                            glbSQL = glbSQL & ", 0 "
                        End If

                        If snpMovimento![cdTipoMovimento].Value = 442 And locnrSubempenho > 0 Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value * -1)
                        Else
                            glbSQL = glbSQL & ", 0 "
                        End If

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                    ElseIf snpMovimento![cdTipoMovimento].Value = 441 Or snpMovimento![cdTipoMovimento].Value = 444 Then

                        glbSQL = glbSQL & ", 0 "

                        ' Type 441 with locnrSubempenho above 0 puts the amount into vlAnulado.
                        If snpMovimento![cdTipoMovimento].Value = 441 And locnrSubempenho > 0 Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        Else
                            glbSQL = glbSQL & ", 0 "
                        End If

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value * -1)
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value * -1)
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "

                    ElseIf snpMovimento![cdTipoMovimento].Value = 445 _
                      Or snpMovimento![cdTipoMovimento].Value = 453 _
                      Or (snpMovimento![cdTipoMovimento].Value = 472 And snpMovimento![cdhistoricosistema].Value = 455) Then

                        ' Types 445, 453, and 472 with history 455, put the amount into vlPago,
                        ' the fourth value column. No year or history test is applied here, unlike
                        ' the UPDATE path.
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                        glbSQL = glbSQL & ", 0 "


                        ' This decides dtConcessao, the last value. And binds tighter than Or, so
                        ' the test reads as "SC" Or (locUsaAntecipacao not 1 And type 445 And
                        ' history 445). A unit with glbUFPrefeitura "SC" always does the lookup,
                        ' whatever the type or history.
                        If glbUFPrefeitura = "SC" Or (Not locUsaAntecipacao = 1 And snpMovimento![cdTipoMovimento].Value = 445) And snpMovimento![cdhistoricosistema].Value = 445 Then

                            ' Reads cdCatEmpenho from Empenho for the same unit, year and number.
                            If Not supCreateRecordset("Select cdCatEmpenho From Empenho Where cdUnidadeGestora = " & snpMovimento![cdUnidadeGestora].Value & _
                                                  " And dtAnoEmissao = " & snpMovimento![dtAnoEmissao].Value & _
                                                  " And nrEmpenho = " & "'" & supDuplicaAspas(snpMovimento![nrEmpenho].Value & "") & "'", _
                                                  0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpCatEmpenho) Then
                                Exit Function
                            End If

                            If Not snpCatEmpenho.EOF Then
                                ' A category above 1 writes the movement date as a quoted
                                ' mm/dd/yyyy string. Category 1 or lower, or no Empenho row,
                                ' writes Null. Each path appends exactly one value, so the column
                                ' count holds.
                                If snpCatEmpenho![cdCatEmpenho].Value > 1 Then
                                    glbSQL = glbSQL & ", '" & VB6Methods.Format6(snpMovimento![dtMovimento].Value, "mm/dd/yyyy", 0, 0) & "'"
                                Else
                                    glbSQL = glbSQL & ",  Null "
                                End If
                            Else
                                glbSQL = glbSQL & ",  Null "
                            End If

                            ' Closed on both the found and not-found paths before the statement is
                            ' finished.
                            snpCatEmpenho.Close()
                        Else
                            glbSQL = glbSQL & ",  Null "
                        End If

                    ElseIf snpMovimento![cdTipoMovimento].Value = 446 _
                       Or snpMovimento![cdTipoMovimento].Value = 454 _
                       Or (snpMovimento![cdTipoMovimento].Value = 473 And snpMovimento![cdhistoricosistema].Value = 456) Then

                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value * -1)
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                        glbSQL = glbSQL & ", 0 "
                        glbSQL = glbSQL & ",  Null "
                    End If

                glbSQL = glbSQL & ")"
            Else

                ' Row exists: it is updated by increments. In each branch the first assignment is
                ' written without a leading comma and the later ones start with ", ", so the order
                ' of the appends matters.
                glbSQL = "UPDATE ValoresEmpenho SET "

                'Diario de Obrigacoes - Pagas
                If snpMovimento![cdTipoMovimento].Value = 474 Or (snpMovimento![cdTipoMovimento].Value = 446 And snpMovimento![cdhistoricosistema].Value = 512) Then
                    'Caso a prestacao de contas seja via transferencia isto nao faz sentido
                    If parRecuperacaoPrestacaoContas = False Then
                        ' When parRecuperacaoPrestacaoContas is False, vlRestituicao gains the
                        ' amount. For 446/512 vlPago also drops, and past the cutoff the amount
                        ' moves from VlLiquidado to vlAnulado. Example: amount 100 on VlLiquidado
                        ' 500 and vlAnulado 0 leaves 400 and 100.
                        glbSQL = glbSQL & "vlRestituicao = vlRestituicao + " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        If snpMovimento![cdTipoMovimento].Value = 446 And snpMovimento![cdhistoricosistema].Value = 512 Then
                            glbSQL = glbSQL & ", vlPago = vlPago - " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        End If
                        If snpMovimento![cdTipoMovimento].Value = 446 And snpMovimento![cdhistoricosistema].Value = 512 And Val(glbExercicio) > 2006 Then
                            glbSQL = glbSQL & ", VlLiquidado = VlLiquidado - " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                            glbSQL = glbSQL & ", vlAnulado = vlAnulado + " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        End If
                    Else
                        ' When parRecuperacaoPrestacaoContas is True, only the
                        ' VlLiquidado/vlAnulado move is written. It is the first assignment, so it
                        ' carries no comma.
                        If snpMovimento![cdTipoMovimento].Value = 446 And snpMovimento![cdhistoricosistema].Value = 512 And Val(glbExercicio) > 2006 Then
                            glbSQL = glbSQL & "VlLiquidado = VlLiquidado - " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                            glbSQL = glbSQL & ", vlAnulado = vlAnulado + " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        End If
                    End If
                ElseIf snpMovimento![cdTipoMovimento].Value = 475 Or (snpMovimento![cdTipoMovimento].Value = 445 And snpMovimento![cdhistoricosistema].Value = 513) Then
                    ' Reverse of the branch above for 475 and 445/513: vlRestituicao falls, vlPago
                    ' rises, and the amount moves back from vlAnulado to VlLiquidado.
                    If parRecuperacaoPrestacaoContas = False Then
                        glbSQL = glbSQL & "vlRestituicao = vlRestituicao - " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        If snpMovimento![cdTipoMovimento].Value = 445 And snpMovimento![cdhistoricosistema].Value = 513 Then
                            glbSQL = glbSQL & ", vlPago = vlPago + " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        End If
                        If snpMovimento![cdTipoMovimento].Value = 445 And snpMovimento![cdhistoricosistema].Value = 513 And Val(glbExercicio) > 2006 Then
                            glbSQL = glbSQL & ", VlLiquidado = VlLiquidado + " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                            glbSQL = glbSQL & ", vlAnulado = vlAnulado - " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        End If
                    ElseIf glbUsaVencimento And snpMovimento![cdTipoMovimento].Value = 445 And snpMovimento![cdhistoricosistema].Value = 513 And Val(glbExercicio) > 2006 Then
                        glbSQL = glbSQL & "VlLiquidado = VlLiquidado + " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                        glbSQL = glbSQL & ", vlAnulado = vlAnulado - " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                    End If
                ElseIf snpMovimento![cdTipoMovimento].Value >= 430 And snpMovimento![cdTipoMovimento].Value <= 432 Then
                    ' 430 to 432 add to vlEmpenhado; 433 raises and 434 lowers vlAnulado.
                    glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado + " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                ElseIf snpMovimento![cdTipoMovimento].Value = 433 Then
                    glbSQL = glbSQL & "vlAnulado = vlAnulado + " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                ElseIf snpMovimento![cdTipoMovimento].Value = 434 Then
                    glbSQL = glbSQL & "vlAnulado = vlAnulado - " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                ElseIf snpMovimento![cdTipoMovimento].Value = 440 Or snpMovimento![cdTipoMovimento].Value = 442 Or snpMovimento![cdTipoMovimento].Value = 443 Then
                    ' 440, 442 and 443 raise both VlEmissaoCheque and VlLiquidado. With
                    ' locnrSubempenho above 0, 440 also raises vlEmpenhado and 442 lowers
                    ' vlAnulado, matching the INSERT seeds.
                    glbSQL = glbSQL & "VlEmissaoCheque = VlEmissaoCheque + " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                    glbSQL = glbSQL & ", VlLiquidado = VlLiquidado + " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                    If snpMovimento![cdTipoMovimento].Value = 440 And (locnrSubempenho > 0) Then
                        glbSQL = glbSQL & ", vlEmpenhado = vlEmpenhado + " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                    End If
                    If snpMovimento![cdTipoMovimento].Value = 442 And (locnrSubempenho > 0) Then
                        glbSQL = glbSQL & ", vlAnulado = vlAnulado - " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                    End If
                ElseIf snpMovimento![cdTipoMovimento].Value = 441 Or snpMovimento![cdTipoMovimento].Value = 444 Then
                    ' 441 and 444 lower VlEmissaoCheque and VlLiquidado; 441 with a subempenho
                    ' also raises vlAnulado.
                    glbSQL = glbSQL & "VlEmissaoCheque = VlEmissaoCheque - " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                    glbSQL = glbSQL & ", VlLiquidado = VlLiquidado - " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                    If snpMovimento![cdTipoMovimento].Value = 441 And (locnrSubempenho > 0) Then
                        glbSQL = glbSQL & ", vlAnulado = vlAnulado + " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                    End If
                ElseIf snpMovimento![cdTipoMovimento].Value = 445 Or snpMovimento![cdTipoMovimento].Value = 453 Or (snpMovimento![cdTipoMovimento].Value = 472 And snpMovimento![cdhistoricosistema].Value = 455) Then
                    'somente a ser pago em Restos, nao faz a menor diferenca o exercicio
                    If (snpMovimento![dtAnoEmissao].Value = glbExercicio Or (snpMovimento![dtAnoEmissao].Value <> glbExercicio And snpMovimento![cdhistoricosistema].Value <> 513)) Then
                        glbSQL = glbSQL & "vlPago = vlPago + " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                    Else
                        ' The no-op assignment keeps the SET list non-empty, so the ",
                        ' dtConcessao" appended below still forms valid SQL.
                        glbSQL = glbSQL & "vlPago = vlPago "
                    End If
                    ' Here the grouping is explicit: ("SC" or locUsaAntecipacao not 1), and type
                    ' 445, and history 445 or 530.
                    If (glbUFPrefeitura = "SC" Or Not locUsaAntecipacao = 1) And snpMovimento![cdTipoMovimento].Value = 445 And (snpMovimento![cdhistoricosistema].Value = 445 Or snpMovimento![cdhistoricosistema].Value = 530) Then

                        If Not supCreateRecordset("Select cdCatEmpenho From Empenho Where cdUnidadeGestora = " & snpMovimento![cdUnidadeGestora].Value & _
                                              " And dtAnoEmissao = " & snpMovimento![dtAnoEmissao].Value & _
                                              " And nrEmpenho = " & "'" & supDuplicaAspas(snpMovimento![nrEmpenho].Value & "") & "'", _
                                              512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpCatEmpenho) Then
                            Exit Function
                        End If

                        If Not snpCatEmpenho.EOF Then
                            ' Only a category above 1 sets dtConcessao. Otherwise the stored value
                            ' is kept, whereas the INSERT writes Null.
                            If snpCatEmpenho![cdCatEmpenho].Value > 1 Then
                                glbSQL = glbSQL & ", dtConcessao = " & "'" & VB6Methods.Format6(snpMovimento![dtMovimento].Value, "mm/dd/yyyy", 0, 0) & "'"
                            End If
                        End If

                        ' Closed whether or not the Empenho row was found.
                        snpCatEmpenho.Close()

                    End If
                ElseIf snpMovimento![cdTipoMovimento].Value = 446 Or snpMovimento![cdTipoMovimento].Value = 454 Or (snpMovimento![cdTipoMovimento].Value = 473 And snpMovimento![cdhistoricosistema].Value = 456) Then
                    'somente a ser pago em Restos, nao faz a menor diferenca o exercicio
                    If (snpMovimento![dtAnoEmissao].Value = glbExercicio Or (snpMovimento![dtAnoEmissao].Value <> glbExercicio And snpMovimento![cdhistoricosistema].Value <> 512)) Then
                        glbSQL = glbSQL & "vlPago = vlPago - " & supConverteNumeroFormatoAmericano(snpMovimento![vlMovimento].Value)
                    Else
                        glbSQL = glbSQL & "vlPago = vlPago "
                    End If
                End If

                ' The WHERE repeats the four key values of the existence check, so the update hits
                ' the row(s) that check found.
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimento![cdUnidadeGestora].Value
                glbSQL = glbSQL & " AND dtAnoEmissao = " & snpMovimento![dtAnoEmissao].Value
                glbSQL = glbSQL & " AND nrEmpenho = " & "'" & supDuplicaAspas(snpMovimento![nrEmpenho].Value & "") & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & locnrSubempenho

            End If

            ' The lookup recordset is closed before the write is sent.
            snpMovimentacao.Close()

            'executa a atualizacao da movimentacao do empenho
            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Update, glbPlataforma) Then
                Exit Function
            End If

            ' Reached only after the write succeeds, so True here means ValoresEmpenho now
            ' reflects this movement.
            RecuperaValoresEmpenho = True

        End If

    End Function

End Module
