' Computes a net amount for the movements whose nrSequenciaSistema points at one given sequence,
' reading either Movimento or MovimentoRestos. The sum of types 445, 453 and 472 is reduced by
' their reversals, increased by retentions (history 455) net of their reversals (history 456), and
' reduced by prestação de contas entries (history 512) net of their reversals (history 513). Every
' query is built in the shared glbSQL string and opened through supCreateRecordset, so each text
' must be finished and executed before the next one overwrites it. An outer loop walks the base
' rows, and each step below is keyed on the current row's nrSequencia while that outer recordset
' stays open. The retention share is handed back separately through a ByRef argument.
Imports SULibrary
Imports VBLibrary

Partial Public Module modFuncoesGerais

    ''' <summary>
    ''' Returns curValorLiquidado and writes curValorRetidoLiquido to parVlRetidoLiquido. parTabela
    ''' = 1 reads Movimento and adds the inMovimentoRestos and MovimentoEstorno filters; any other
    ''' value reads MovimentoRestos without them. If any query fails to open, Exit Function returns
    ''' the default 0 and leaves parVlRetidoLiquido as the caller passed it. Because parnrSubEmpenho
    ''' defaults to 0, a caller that omits it matches only rows whose nrSequenciaSubempenho is 0.
    ''' </summary>
    Function funSaldoPagoLiquidacao(ByVal parCdUG As Short, _
                                    ByVal parDtAnoEmissao As Short, _
                                    ByVal parnrEmpenho As String, _
                                    ByVal parInMovimentoRestos As Short, _
                                    ByVal parSequenciaLiquidacao As Integer, _
                                    ByVal parTabela As Short, _
                                    Optional ByVal parnrSubEmpenho As Short = 0, Optional ByRef parVlRetidoLiquido As Decimal = 0) As Decimal

        Dim rstMovimento As DAORecordset
        Dim rstMovimento2 As DAORecordset
        Dim rstPrestacao As DAORecordset
        Dim rstRetencao As DAORecordset
        ' Running totals. curValorRetidoLiquido changes only in the retention steps, and always
        ' together with curValorLiquidado, so it is the retention share already contained in the
        ' result.
        Dim curValorLiquidado As Decimal = 0
        Dim curValorRetidoLiquido As Decimal = 0
        ' Single quotes are doubled so an empenho number that contains a quote still forms one SQL
        ' literal in every query below. The numeric arguments are concatenated as they are.
        Dim strNrEmpenho As String = Replace(parnrEmpenho, "'", "''")

        glbSQL = "Select nrSequencia, vlMovimento"
        If parTabela = 1 Then
            glbSQL = glbSQL & " FROM Movimento"
        Else
            glbSQL = glbSQL & " FROM MovimentoRestos"
        End If
        ' These are the base rows tied directly to parSequenciaLiquidacao. Histories 455, 456, 512
        ' and 513 are left out so that only base rows drive the outer loop. Those histories are
        ' read in the nested steps, keyed on each base row's own nrSequencia.
        glbSQL = glbSQL & " WHERE cdTipoMovimento In (445,453,472)"
        glbSQL = glbSQL & " And dtAnoEmissao = " & parDtAnoEmissao
        glbSQL = glbSQL & " And nrEmpenho =  '" & strNrEmpenho & "'"
        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & parnrSubEmpenho
        glbSQL = glbSQL & " AND idEmpenho = 1"
        ' inMovimentoRestos is filtered only on Movimento. MovimentoRestos gets no such condition.
        If parTabela = 1 Then
            glbSQL = glbSQL & " AND inMovimentoRestos = " & parInMovimentoRestos
        End If
        glbSQL = glbSQL & " AND nrSequenciaSistema = " & parSequenciaLiquidacao
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
        glbSQL = glbSQL & " AND NOT cdHistoricoSistema IN (455,456,512,513)"
        ' On failure nothing has been accumulated yet, so the function returns 0.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                  TipoRecordset.dbOpenDynaset, glbPlataforma, rstMovimento) Then
            Exit Function
        End If
        ' Each pass adds one base row and then applies four adjustments, all keyed on this row's
        ' nrSequencia: reversals, retentions, prestação de contas, and the second-pass sums that
        ' are Movimento-only.
        Do While Not rstMovimento.EOF
            curValorLiquidado = curValorLiquidado + rstMovimento("vlMovimento").Value
            'Retira os estornos
            glbSQL = "SELECT SUM(vlMovimento) as SomaEstorno"
            If parTabela = 1 Then
                glbSQL = glbSQL & " FROM Movimento"
            Else
                glbSQL = glbSQL & " FROM MovimentoRestos"
            End If
            glbSQL = glbSQL & " WHERE cdTipoMovimento IN (446,454)"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & parDtAnoEmissao
            glbSQL = glbSQL & " AND nrEmpenho =  '" & strNrEmpenho & "'"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & parnrSubEmpenho
            glbSQL = glbSQL & " AND idEmpenho = 1"
            ' Reversals point at the base row's own nrSequencia, not at parSequenciaLiquidacao.
            glbSQL = glbSQL & " AND nrSequenciaSistema = " & rstMovimento("nrSequencia").Value
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
            glbSQL = glbSQL & " AND NOT cdHistoricoSistema IN (455,456,512,513)"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                      TipoRecordset.dbOpenDynaset, glbPlataforma, rstMovimento2) Then
                rstMovimento.Close()
                Exit Function
            End If
            ' SUM over no matching rows still yields one row whose value is Null. The IsNull test
            ' keeps that case from touching the total.
            If rstMovimento2.EOF = False Then
                If IsNull(rstMovimento2("SomaEstorno").Value) = False Then
                    curValorLiquidado = curValorLiquidado - rstMovimento2("SomaEstorno").Value
                End If
            End If
            ' Closed before rstMovimento2 is reopened by the later reversal queries.
            rstMovimento2.Close()

            'Se é Retenção
            glbSQL = "SELECT nrSequencia, vlMovimento"
            If parTabela = 1 Then
                glbSQL = glbSQL & " FROM Movimento"
            Else
                glbSQL = glbSQL & " FROM MovimentoRestos"
            End If
            glbSQL = glbSQL & " WHERE cdTipoMovimento IN (445,453,472)"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & parDtAnoEmissao
            glbSQL = glbSQL & " AND nrEmpenho =  '" & strNrEmpenho & "'"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & parnrSubEmpenho
            glbSQL = glbSQL & " AND idEmpenho = 1"
            glbSQL = glbSQL & " AND nrSequenciaSistema = " & rstMovimento("nrSequencia").Value
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
            ' These are retentions hanging off the base row. On Movimento, the EXISTS filter keeps
            ' only those with a MovimentoEstorno row that has the same nrSequencia and unit and
            ' dtano equal to dtanoemissao. Those rows are the ones whose reversals are netted
            ' individually below.
            glbSQL = glbSQL & " AND cdHistoricoSistema = 455"

            If parTabela = 1 Then
                glbSQL = glbSQL & " AND EXISTS (SELECT nrsequencia FROM movimentoestorno"
                glbSQL = glbSQL & " WHERE movimentoestorno.nrSequencia = movimento.nrSequencia"
                glbSQL = glbSQL & "   AND movimentoestorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & " AND dtano = dtanoemissao)"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                      TipoRecordset.dbOpenDynaset, glbPlataforma, rstRetencao) Then
                rstMovimento.Close()
                Exit Function
            End If
            ' When no row qualifies, every history-455 row is summed without the EXISTS filter and
            ' added gross to both totals. On MovimentoRestos this query is identical to the one
            ' that just came back empty, so its SUM is Null and nothing is added.
            If rstRetencao.EOF Then
                rstRetencao.Close()
                glbSQL = "SELECT SUM(vlMovimento) as SomaRetencoes"
                If parTabela = 1 Then
                    glbSQL = glbSQL & " FROM Movimento"
                Else
                    glbSQL = glbSQL & " FROM MovimentoRestos"
                End If
                glbSQL = glbSQL & " WHERE cdTipoMovimento IN (445,453,472)"
                glbSQL = glbSQL & " AND dtAnoEmissao = " & parDtAnoEmissao
                glbSQL = glbSQL & " AND nrEmpenho =  '" & strNrEmpenho & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & parnrSubEmpenho
                glbSQL = glbSQL & " AND idEmpenho = 1"
                glbSQL = glbSQL & " AND nrSequenciaSistema = " & rstMovimento("nrSequencia").Value
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
                glbSQL = glbSQL & " AND cdHistoricoSistema = 455"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                          TipoRecordset.dbOpenDynaset, glbPlataforma, rstRetencao) Then
                    rstMovimento.Close()
                    Exit Function
                End If
                If rstRetencao.EOF = False Then
                    If IsNull(rstRetencao("SomaRetencoes").Value) = False Then
                        curValorLiquidado = curValorLiquidado + rstRetencao("SomaRetencoes").Value
                        curValorRetidoLiquido = curValorRetidoLiquido + rstRetencao("SomaRetencoes").Value
                    End If
                End If
                rstRetencao.Close()
            Else
                ' Each retention is added to both totals. The reversals linked to that retention's
                ' own nrSequencia (types 446, 454 and 473 with history 456) are then subtracted
                ' from both.
                Do While Not rstRetencao.EOF
                    curValorLiquidado = curValorLiquidado + rstRetencao("vlMovimento").Value
                    curValorRetidoLiquido = curValorRetidoLiquido + rstRetencao("vlMovimento").Value
                    'Retira os estornos
                    glbSQL = "SELECT SUM(vlMovimento) as SomaEstorno"
                    If parTabela = 1 Then
                        glbSQL = glbSQL & " FROM Movimento"
                    Else
                        glbSQL = glbSQL & " FROM MovimentoRestos"
                    End If
                    glbSQL = glbSQL & " WHERE cdTipoMovimento IN (446,454,473)"
                    glbSQL = glbSQL & " AND dtAnoEmissao = " & parDtAnoEmissao
                    glbSQL = glbSQL & " AND nrEmpenho =  '" & strNrEmpenho & "'"
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & parnrSubEmpenho
                    glbSQL = glbSQL & " AND idEmpenho = 1"
                    glbSQL = glbSQL & " AND nrSequenciaSistema = " & rstRetencao("nrSequencia").Value
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
                    glbSQL = glbSQL & " AND cdHistoricoSistema = 456"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                              TipoRecordset.dbOpenDynaset, glbPlataforma, rstMovimento2) Then
                        rstMovimento.Close()
                        Exit Function
                    End If
                    If rstMovimento2.EOF = False Then
                        If IsNull(rstMovimento2("SomaEstorno").Value) = False Then
                            curValorLiquidado = curValorLiquidado - rstMovimento2("SomaEstorno").Value
                            curValorRetidoLiquido = curValorRetidoLiquido - rstMovimento2("SomaEstorno").Value
                        End If
                    End If
                    rstMovimento2.Close()
                    rstRetencao.MoveNext()
                Loop
                rstRetencao.Close()

                ' The second sum picks up the retentions that the EXISTS query skipped, and adds
                ' them gross, with no reversal lookup. Together with the loop, each history-455
                ' row is therefore counted once. Example: retention A of 100 with a
                ' MovimentoEstorno row and a reversal of 30, plus retention B of 40 without one,
                ' gives +100 − 30 + 40 = 110 on both totals.
                If parTabela = 1 Then
                    'Retenções podem ser estornadas no ano seguinte ao reconhecimento e movimento de restos não é oferecido este estorno
                    glbSQL = "SELECT SUM(vlMovimento) as SomaRetencoes"
                    glbSQL = glbSQL & " FROM Movimento"
                    glbSQL = glbSQL & " WHERE cdTipoMovimento IN (445,453,472)"
                    glbSQL = glbSQL & " AND dtAnoEmissao = " & parDtAnoEmissao
                    glbSQL = glbSQL & " AND nrEmpenho =  '" & strNrEmpenho & "'"
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & parnrSubEmpenho
                    glbSQL = glbSQL & " AND idEmpenho = 1"
                    glbSQL = glbSQL & " AND nrSequenciaSistema = " & rstMovimento("nrSequencia").Value
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
                    'Desconsiderar os estornos de retenção, visto que retenções liquidadas em restos a pagar podem ser reconhecidas após o estorno
                    glbSQL = glbSQL & " AND cdHistoricoSistema = 455"
                    ' NOT EXISTS is the exact complement of the EXISTS filter above, so no
                    ' retention row is taken by both queries.
                    glbSQL = glbSQL & " AND NOT EXISTS (SELECT nrsequencia FROM movimentoestorno"
                    glbSQL = glbSQL & " WHERE movimentoestorno.nrSequencia = movimento.nrSequencia"
                    glbSQL = glbSQL & "   AND MovimentoEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND dtano = dtanoemissao)"

                    ' Reuses rstRetencao, which was closed at the end of the loop.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                              TipoRecordset.dbOpenDynaset, glbPlataforma, rstRetencao) Then
                        rstMovimento.Close()
                        Exit Function
                    End If
                    If rstRetencao.EOF = False Then
                        If IsNull(rstRetencao("SomaRetencoes").Value) = False Then
                            curValorLiquidado = curValorLiquidado + rstRetencao("SomaRetencoes").Value
                            curValorRetidoLiquido = curValorRetidoLiquido + rstRetencao("SomaRetencoes").Value
                        End If
                    End If
                    rstRetencao.Close()
                End If
            End If

            'Se é prestação de contas
            glbSQL = "SELECT nrSequencia, vlMovimento"
            If parTabela = 1 Then
                glbSQL = glbSQL & " FROM Movimento"
            Else
                glbSQL = glbSQL & " FROM MovimentoRestos"
            End If

            ' Prestação de contas rows are types 446 and 454 with history 512 linked to the base
            ' row. They reduce the total instead of adding to it, and they never affect
            ' curValorRetidoLiquido.
            glbSQL = glbSQL & " WHERE cdTipoMovimento IN (446,454)"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & parDtAnoEmissao
            glbSQL = glbSQL & " AND nrEmpenho =  '" & strNrEmpenho & "'"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & parnrSubEmpenho
            glbSQL = glbSQL & " AND idEmpenho = 1"
            glbSQL = glbSQL & " AND nrSequenciaSistema = " & rstMovimento("nrSequencia").Value
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
            glbSQL = glbSQL & " AND cdHistoricoSistema = 512"

            If parTabela = 1 Then
                'Prestação de contas podem ser estornadas no ano seguinte ao reconhecimento
                'Movimento de Restos não é possível estornar prestação de contas.
                'Quando a prestação de contas foi estornada e relançada no ano seguinte, o estorno deve impactar 
                'no saldo pago da liquidação
                glbSQL = glbSQL & " AND EXISTS (SELECT nrsequencia FROM movimentoestorno"
                glbSQL = glbSQL & " WHERE movimentoestorno.nrSequencia = movimento.nrSequencia"
                glbSQL = glbSQL & "   AND MovimentoEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & " AND dtano = dtanoemissao)"
            End If

            ' The same two-way split as for retentions applies here, with the signs inverted.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                      TipoRecordset.dbOpenDynaset, glbPlataforma, rstPrestacao) Then
                rstMovimento.Close()
                Exit Function
            End If
            ' With no EXISTS-qualified row, the gross sum of all history-512 rows is subtracted.
            ' On MovimentoRestos the sum repeats the empty query and contributes nothing.
            If rstPrestacao.EOF Then
                rstPrestacao.Close()
                glbSQL = "SELECT SUM(vlMovimento) as SomaPrestacoes"
                If parTabela = 1 Then
                    glbSQL = glbSQL & " FROM Movimento"
                Else
                    glbSQL = glbSQL & " FROM MovimentoRestos"
                End If
                glbSQL = glbSQL & " WHERE cdTipoMovimento IN (446,454)"
                glbSQL = glbSQL & " AND dtAnoEmissao = " & parDtAnoEmissao
                glbSQL = glbSQL & " AND nrEmpenho =  '" & strNrEmpenho & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & parnrSubEmpenho
                glbSQL = glbSQL & " AND idEmpenho = 1"
                glbSQL = glbSQL & " AND nrSequenciaSistema = " & rstMovimento("nrSequencia").Value
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
                glbSQL = glbSQL & " AND cdHistoricoSistema = 512"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                          TipoRecordset.dbOpenDynaset, glbPlataforma, rstPrestacao) Then
                    rstMovimento.Close()
                    Exit Function
                End If
                If rstPrestacao.EOF = False Then
                    If rstPrestacao.EOF = False Then
                        If IsNull(rstPrestacao("SomaPrestacoes").Value) = False Then
                            curValorLiquidado = curValorLiquidado - rstPrestacao("SomaPrestacoes").Value
                        End If
                    End If
                End If
                rstPrestacao.Close()
            Else
                ' Each prestação is subtracted. Its own reversals (types 445 and 453 with history
                ' 513, keyed on the prestação's nrSequencia) are added back, which restores the
                ' amount that was removed.
                Do While Not rstPrestacao.EOF
                    curValorLiquidado = curValorLiquidado - rstPrestacao("vlMovimento").Value
                    'Retira os estornos
                    glbSQL = "SELECT SUM(vlMovimento) as SomaEstorno"
                    If parTabela = 1 Then
                        glbSQL = glbSQL & " FROM Movimento"
                    Else
                        glbSQL = glbSQL & " FROM MovimentoRestos"
                    End If
                    glbSQL = glbSQL & " WHERE cdTipoMovimento IN (445,453)"
                    glbSQL = glbSQL & " AND dtAnoEmissao = " & parDtAnoEmissao
                    glbSQL = glbSQL & " AND nrEmpenho =  '" & strNrEmpenho & "'"
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & parnrSubEmpenho
                    glbSQL = glbSQL & " AND idEmpenho = 1"
                    glbSQL = glbSQL & " AND nrSequenciaSistema = " & rstPrestacao("nrSequencia").Value
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
                    glbSQL = glbSQL & " AND cdHistoricoSistema = 513"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                              TipoRecordset.dbOpenDynaset, glbPlataforma, rstMovimento2) Then
                        rstMovimento.Close()
                        Exit Function
                    End If
                    If rstMovimento2.EOF = False Then
                        If IsNull(rstMovimento2("SomaEstorno").Value) = False Then
                            curValorLiquidado = curValorLiquidado + rstMovimento2("SomaEstorno").Value
                        End If
                    End If
                    rstMovimento2.Close()
                    rstPrestacao.MoveNext()
                Loop
                rstPrestacao.Close()
                ' The history-512 rows without a MovimentoEstorno match are subtracted gross, with
                ' no reversal lookup. This completes the split started by the EXISTS query.
                If parTabela = 1 Then
                    'Prestação de contas podem ser estornadas no ano seguinte ao reconhecimento
                    'Movimento de Restos não é possível estornar prestação de contas.
                    'Quando a prestação de contas foi estornada e relançada no ano seguinte, o estorno deve impactar 
                    'no saldo pago da liquidação
                    glbSQL = "SELECT SUM(vlMovimento) as SomaPrestacoes"
                    glbSQL = glbSQL & " FROM Movimento"
                    glbSQL = glbSQL & " WHERE cdTipoMovimento IN (446,454)"
                    glbSQL = glbSQL & " AND dtAnoEmissao = " & parDtAnoEmissao
                    glbSQL = glbSQL & " AND nrEmpenho =  '" & strNrEmpenho & "'"
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & parnrSubEmpenho
                    glbSQL = glbSQL & " AND idEmpenho = 1"
                    glbSQL = glbSQL & " AND nrSequenciaSistema = " & rstMovimento("nrSequencia").Value
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
                    glbSQL = glbSQL & " AND cdHistoricoSistema = 512"
                    glbSQL = glbSQL & " AND NOT EXISTS (SELECT nrsequencia FROM movimentoestorno"
                    glbSQL = glbSQL & " WHERE movimentoestorno.nrSequencia = movimento.nrSequencia"
                    glbSQL = glbSQL & " AND MovimentoEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND dtano = dtanoemissao)"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                              TipoRecordset.dbOpenDynaset, glbPlataforma, rstPrestacao) Then
                        rstMovimento.Close()
                        Exit Function
                    End If
                    If rstPrestacao.EOF = False Then
                        If rstPrestacao.EOF = False Then
                            If IsNull(rstPrestacao("SomaPrestacoes").Value) = False Then
                                curValorLiquidado = curValorLiquidado - rstPrestacao("SomaPrestacoes").Value
                            End If
                        End If
                    End If
                    rstPrestacao.Close()
                End If
            End If
            ' Example for one base row on Movimento: 1000 with a reversal of 200, a retention of
            ' 100 reversed by 30, and a prestação of 150 reversed by 50. Both the retention and
            ' the prestação have MovimentoEstorno rows. The result is 1000 − 200 + 100 − 30 − 150
            ' + 50 = 770, with a retained share of 70.
            rstMovimento.MoveNext()
        Loop
        rstMovimento.Close()
        ' The ByRef output is written only on this normal path, after all base rows are processed.
        ' The early exits skip it.
        parVlRetidoLiquido = curValorRetidoLiquido
        funSaldoPagoLiquidacao = curValorLiquidado
    End Function

End Module
