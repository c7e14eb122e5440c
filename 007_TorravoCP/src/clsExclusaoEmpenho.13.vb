' Private helpers that undo the side effects of deleting an empenho movement: reversing its amount
' in the monthly SaldoDespesa balance, removing payment blocks and integration-status links,
' deleting retention details of restos movements, and removing related payment documents. They
' communicate through shared state: the global glbSQL buffer, the global movement connections, and
' the class fields LocCdDespesa and cDados. The code treats a nonzero or True result from
' supCreateRecordset as failure. RecuperaSaldoDespesa signals success with -1 and failure with 0,
' while the Boolean helpers return True on success or when nothing applies.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports SULibrary

Partial Public Class clsExclusaoEmpenho


    ''' <summary>
    ''' Reverses one movement in the SaldoDespesa row for this unit, LocCdDespesa and month of
    ''' pardtMovimento. It applies the opposite sign of the movement to the balance column that
    ''' matches its type code. It returns -1 when done or when there is nothing to reverse, and 0
    ''' when a query fails.
    ''' </summary>
    Private Function RecuperaSaldoDespesa(ByVal parCdUnidadeGestora As Short, _
										  ByVal parnrEmpenho As String, _
										  ByVal parCdTipoMovimento As Short, _
										  ByVal parnrNotaReservaSaldo As Integer, _
										  ByVal pardtMovimento As Date, _
										  ByVal parvlMovimento As Decimal, _
										  ByVal parVlReservado As Decimal, _
										  ByVal parCdHistoricoSistema As Short) As Short
		Dim RsSaldoDespesa As DAORecordset

        'Não deve recalcular os movimentos : 411, 412 quando for (Anulação de Valor de empenhamento - Valores Reservados - Passados) 
        If ((parCdTipoMovimento = 411) Or (parCdTipoMovimento = 412)) And parnrEmpenho <> "000000" And parnrNotaReservaSaldo = 0 Then
            ' -1 is this function's success value, so reservation movements 411/412 tied to a real
            ' empenho with no reservation note are reported as handled without touching the
            ' balance.
            Return -1
        End If

        ' Preset to the failure value; every Exit Function below returns 0.
        RecuperaSaldoDespesa = 0

		' The key is unit, expense and month number only. For example, a movement dated 15 March
		' selects dtMesMovimento = 3. The year is not part of the filter.
		glbSQL = "Select * From SaldoDespesa Where cdUnidadeGestora = " & parCdUnidadeGestora & " And cdDespesa = " & LocCdDespesa
		glbSQL = glbSQL & " And dtMesMovimento = " & Month(pardtMovimento)

		If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpsqlseverfast, glbPlataforma, RsSaldoDespesa) Then Exit Function
		' With no matching row nothing is updated, and the function still falls through to -1.
		If Not RsSaldoDespesa.EOF Then
			glbSQL = "UPDATE SaldoDespesa SET "

            ' Codes come in pairs: one subtracts the amount from a column and its counterpart adds
            ' it back (401/405 vlOrcado, 402/406 vlSuplementado, and so on), undoing the original
            ' movement.
            If parCdTipoMovimento = 401 Then
                glbSQL = glbSQL & "vlOrcado = vlOrcado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 405 Then
                glbSQL = glbSQL & "vlOrcado = vlOrcado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 402 Then
                glbSQL = glbSQL & "vlSuplementado = vlSuplementado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 406 Then
                glbSQL = glbSQL & "vlSuplementado = vlSuplementado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 409 Then
                glbSQL = glbSQL & "vlReducao = vlReducao - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 410 Then
                glbSQL = glbSQL & "vlReducao = vlReducao + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 411 Then
                glbSQL = glbSQL & "vlReserva = vlReserva - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 412 Then
                glbSQL = glbSQL & "vlReserva = vlReserva + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 413 Then
                glbSQL = glbSQL & "vlBloqueado = vlBloqueado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 414 Then
                glbSQL = glbSQL & "vlBloqueado = vlBloqueado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 430 Or parCdTipoMovimento = 431 Or parCdTipoMovimento = 432 Then
                glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                ' Also returns the reserved part to vlReserva unless a reservation note holds it.
                ' For example, a 430 of 100 with 40 reserved and note 0 gives "vlEmpenhado =
                ' vlEmpenhado - 100 , vlReserva = vlReserva + 40".
                If parVlReservado > 0 And parnrNotaReservaSaldo = 0 Then
                    glbSQL = glbSQL & " , vlReserva = vlReserva + " & supConverteNumeroFormatoAmericano(parVlReservado)
                End If
            ElseIf parCdTipoMovimento = 433 Then
                glbSQL = glbSQL & "vlAnulado = vlAnulado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                If parVlReservado > 0 And parnrNotaReservaSaldo = 0 Then
                    glbSQL = glbSQL & " , vlReserva = vlReserva - " & supConverteNumeroFormatoAmericano(parVlReservado)
                End If
            ElseIf parCdTipoMovimento = 434 Then
                glbSQL = glbSQL & "vlAnulado = vlAnulado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                If parVlReservado > 0 And parnrNotaReservaSaldo = 0 Then
                    glbSQL = glbSQL & " , vlReserva = vlReserva + " & supConverteNumeroFormatoAmericano(parVlReservado)
                End If
            ElseIf parCdTipoMovimento = 440 Or parCdTipoMovimento = 442 Or parCdTipoMovimento = 443 Then
                glbSQL = glbSQL & "VlLiquidado = VlLiquidado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 441 Or parCdTipoMovimento = 444 Then
                glbSQL = glbSQL & "VlLiquidado = VlLiquidado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 445 Or parCdTipoMovimento = 472 Then
                glbSQL = glbSQL & "vlPago = vlPago - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                ' When due dates are used, a 445 with system history 513 from exercise 2007 onward
                ' also moves the amount out of VlLiquidado and into vlAnulado.
                If glbUsaVencimento And parCdTipoMovimento = 445 And parCdHistoricoSistema = 513 And Val(glbExercicio) > 2006 Then
                    glbSQL = glbSQL & ", VlLiquidado = VlLiquidado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    glbSQL = glbSQL & ", vlAnulado = vlAnulado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If
            ElseIf parCdTipoMovimento = 446 Or parCdTipoMovimento = 473 Then
                glbSQL = glbSQL & "vlPago = vlPago + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                If glbUsaVencimento And parCdTipoMovimento = 446 And parCdHistoricoSistema = 512 And Val(glbExercicio) > 2006 Then
                    glbSQL = glbSQL & ", VlLiquidado = VlLiquidado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    glbSQL = glbSQL & ", vlAnulado = vlAnulado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If
            ElseIf parCdTipoMovimento = 403 Then
                glbSQL = glbSQL & "vlCreditoEspecial = vlCreditoEspecial - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 407 Then
                glbSQL = glbSQL & "vlCreditoEspecial = vlCreditoEspecial + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 404 Then
                glbSQL = glbSQL & "vlCreditoExtraord = vlCreditoExtraord - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 408 Then
                glbSQL = glbSQL & "vlCreditoExtraord = vlCreditoExtraord + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 448 Or parCdTipoMovimento = 480 Then
                ' These codes affect all three stages, so empenhado, liquidado and pago are
                ' reversed together by the same amount.
                glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                glbSQL = glbSQL & ", VlLiquidado = VlLiquidado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                glbSQL = glbSQL & ", vlPago = vlPago - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 447 Or parCdTipoMovimento = 481 Then
                glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                glbSQL = glbSQL & ", VlLiquidado = VlLiquidado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                glbSQL = glbSQL & ", vlPago = vlPago + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 560 Then
                glbSQL = glbSQL & "vlSuplementado = vlSuplementado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 562 Then
                glbSQL = glbSQL & "vlSuplementado = vlSuplementado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 561 Then
                glbSQL = glbSQL & "vlReducao = vlReducao - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 563 Then
                glbSQL = glbSQL & "vlReducao = vlReducao + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 564 Or parCdTipoMovimento = 567 Then
                glbSQL = glbSQL & "vlOrcado = vlOrcado - " & supConverteNumeroFormatoAmericano(parvlMovimento)
            ElseIf parCdTipoMovimento = 565 Or parCdTipoMovimento = 566 Then
                glbSQL = glbSQL & "vlOrcado = vlOrcado + " & supConverteNumeroFormatoAmericano(parvlMovimento)
            End If

            ' The WHERE repeats the SELECT key so that only the row just found is changed.
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora & " And cdDespesa = " & LocCdDespesa

			glbSQL = glbSQL & " AND dtMesMovimento = " & Month(pardtMovimento)

			' On a failed UPDATE the recordset is closed and 0 is returned.
			If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpsqlexec, glbPlataforma) Then
				RsSaldoDespesa.Close()
				Exit Function
			End If
		End If

		RsSaldoDespesa.Close()
		RecuperaSaldoDespesa = -1

	End Function

    ''' <summary>
    ''' Opens the connection held in glbDataBaseINODBC through ParametrosARSRV and checks its
    ''' version. It returns True only if both steps succeed, and closes the connection if the
    ''' version check fails.
    ''' </summary>
    Private Function funAbreBancoAR() As Boolean
        Dim ar As New ParametrosARSRV()
        If Not ar.CriaConexaoAR(glbDataBaseINODBC) Then Return False
        If Not ar.ValidaVersaoAR() Then
            glbDataBaseINODBC.Close()
            Return False
        End If
        Return True

    End Function

    Private Function FunExcluirBloqueioPagamento(parCdUnidadeGestora As Short, parNrSequencia As Integer, parCdTipoMovimento As Short, parDtAnoEmissao As Short, parNrEmpenho As String) As Boolean
        ' Only liquidation movements 440 and 443 carry a payment block. Any other type returns
        ' True with no action.
        If InInt(parCdTipoMovimento, "440,443") Then
            Dim copBloqueiaPagamento As IBloqueioPagamentoEmpenhoServico = New BloqueioPagamentoEmpenhoServico(False)
            ' The block is located by unit, emission year, empenho number and the movement
            ' sequence used as the liquidation number.
            Return copBloqueiaPagamento.RemoverPorEmpenhoNumeroLiquidacao(parCdUnidadeGestora, parDtAnoEmissao, parNrEmpenho, parNrSequencia, glbDatabaseMvtoODBC)
        End If
        Return True


    End Function

    ''' <summary>
    ''' For 440/443 it unlinks integration-status rows from the deleted liquidation, running three
    ''' statements in order. Each must return 0; if one fails, the function ends without an explicit
    ''' Return and yields False.
    ''' </summary>
    Private Function funExcluiIntegracaoStatus(parCdUnidadeGestora As Short, parNrSequencia As Integer, parCdTipoMovimento As Short) As Boolean
        If InInt(parCdTipoMovimento, "440,443") Then
            ' First it deletes effected 443 rows of this sequence that a 444 row points to through
            ' nrSequenciaSistemaStatus.
            If supCreateRecordset("DELETE FROM MovimentoIntegracaoStatus" & " WHERE cdUnidadeGestora = " & CStr(parCdUnidadeGestora) & "   AND nrSequenciaSistema = " & CStr(parNrSequencia) & "   AND idMovimentoEfetivado = 1" & "   AND cdTipoMovimento = 443" & "   AND EXISTS (SELECT 1 FROM MovimentoIntegracaoStatus M2" & "                WHERE M2.cdTipoMovimento = 444" & "                  AND M2.cdUnidadeGestora = MovimentoIntegracaoStatus.cdUnidadeGestora" & "                  AND M2.nrSequenciaSistemaStatus = MovimentoIntegracaoStatus.nrSequenciaStatus)", 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.snpsqlexec, 2) = 0 Then
                ' Effected 443 rows of this sequence that survive the delete have no 444
                ' counterpart. They are reset to unposted with zero sequences instead of being
                ' removed.
                If supCreateRecordset("UPDATE MovimentoIntegracaoStatus " & "  SET idMovimentoEfetivado = 0, " & "      nrSequenciaSistema = 0, " & "      nrSequenciaSubEmpenho = 0" & " WHERE idMovimentoEfetivado = 1" & "   AND cdTipoMovimento = 443" & "   AND cdUnidadeGestora = " & CStr(parCdUnidadeGestora) & "   AND nrSequenciaSistema = " & CStr(parNrSequencia), 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.snpsqlexec, 2) = 0 Then
                    ' This runs last so it can see the 443 rows deleted above. It removes every
                    ' 444 row in the unit whose referenced 443 row no longer exists, not only rows
                    ' of this sequence.
                    If supCreateRecordset("DELETE FROM MovimentoIntegracaoStatus" & " WHERE cdUnidadeGestora = " & CStr(parCdUnidadeGestora) & "   AND cdTipoMovimento = 444" & "   AND NOT EXISTS (SELECT 1 FROM MovimentoIntegracaoStatus M2" & "                    WHERE M2.cdTipoMovimento = 443" & "                      AND M2.cdUnidadeGestora = MovimentoIntegracaoStatus.cdUnidadeGestora" & "                      AND M2.nrSequenciaStatus = MovimentoIntegracaoStatus.nrSequenciaSistemaStatus)", 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.snpsqlexec, 2) = 0 Then
                        Return True
                    End If
                End If
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Uses the current cDados record to find the restos movements of the same unit, emission year
    ''' and empenho, then deletes their DetalhamentoRetencao rows. It returns False only if that
    ''' delete fails.
    ''' </summary>
    Private Function funExcluiTabelaDetalhamentoRetencaoRP() As Boolean
        Dim sql As String


        Dim retencaoRP As New clsContainer
        sql = "SELECT cdUnidadeGestora,nrSequencia FROM MovimentoRestos "
        ' cDados is a class-level container whose current row supplies the empenho key.
        sql = sql & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        sql = sql & "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
        sql = sql & "   AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
        retencaoRP.LoadFromSQL(sql, glbDatabaseMvtoODBC, , False)
        If Not retencaoRP.EOF Then
            sql = "DELETE FROM DetalhamentoRetencao "
            sql = sql & " WHERE inMovimentoRestos = 'S' "
            sql = sql & " AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsString
            ' All found sequences go into one IN list. For example, sequences 12 and 15 give "IN
            ' (12,15)".
            sql = sql & " AND nrSequenciaLiquidacao IN (" & retencaoRP.FieldByName("nrSequencia").Join(",") & ")"
            funExcluiTabelaDetalhamentoRetencaoRP = False
            ' On failure the jump skips the True assignment, so the earlier False stands.
            If supCreateRecordset(sql, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.snpsqlexec) Then GoTo err
        End If
        funExcluiTabelaDetalhamentoRetencaoRP = True
err:
        ' Both the success and failure paths release the container here.
        retencaoRP = Nothing
     End Function

    ''' <summary>
    ''' Deletes the payment documents linked to the movement in parDadosMovto, depending on the
    ''' document parameter, the movement type and the state. Every case where nothing applies
    ''' returns True; it returns False only when a deletion fails.
    ''' </summary>
    Private Function funVerificaDoctosEmpenhosExclusao(ByVal parDadosMovto As DAORecordset) As Boolean
		If parDadosMovto.EOF Then
			funVerificaDoctosEmpenhosExclusao = True
			Exit Function
		End If

		'verifica se é para usar tabela de documentos
		If glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoNaoUsa Then
			funVerificaDoctosEmpenhosExclusao = True
			Exit Function
		End If

		' Only liquidation (443) and payment (445) movements own documents.
		If (parDadosMovto("cdTipoMovimento").Value <> 443) And (parDadosMovto("cdTipoMovimento").Value <> 445) Then
			funVerificaDoctosEmpenhosExclusao = True
			Exit Function
		End If

		'se parametro for por liquidação nao apaga na oper de pagamento
		If (glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao) And (parDadosMovto("cdTipoMovimento").Value = 445) Then
			funVerificaDoctosEmpenhosExclusao = True
			Exit Function
		End If

		' In payment mode documents belong to the 445 payment, so deleting a 443 leaves them in
		' place.
		If (glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento) And (parDadosMovto("cdTipoMovimento").Value = 443) Then
			funVerificaDoctosEmpenhosExclusao = True
			Exit Function
		End If

        ' The TCEPR setting decides whether documents are removed through
        ' ExcluirDocumentoLiquidacao or by a direct DELETE on DoctosEmpenho.
        Dim utilizaDoctoLiquidacaoTCEPR As Boolean = fugUtilizaDoctoLiquidacaoTCEPR()

        If Not utilizaDoctoLiquidacaoTCEPR Then
              If glbUFPrefeitura = "RJ" OrElse glbUFPrefeitura = "SC" Then
                ' RJ and SC without that setting use a dedicated routine. Its result is not
                ' checked, and the function reports success regardless.
                DeletarDadosDoctosRJ_e_SC(parDadosMovto)
                funVerificaDoctosEmpenhosExclusao = True
                Exit Function
            End If
        End If

        'somentecriado para o estado do parana.....
        If Not utilizaDoctoLiquidacaoTCEPR = False Then
            ' Reached when the TCEPR setting is on: Not binds looser than = above, so the test
            ' reads Not (flag = False).
            Dim nrSequencia As Integer = 0
            Dim dsMovimento As Date
            ' SP, RJ and SC identify the document by movement sequence and leave the date
            ' unassigned. Other states pass sequence 0 and identify it by movement date.
            If glbUFPrefeitura = "SP" OrElse glbUFPrefeitura = "RJ" OrElse glbUFPrefeitura = "SC" Then
                nrSequencia = parDadosMovto("nrSequencia").Value
            Else
                dsMovimento = parDadosMovto("dtMovimento").Value
            End If
            If Not ExcluirDocumentoLiquidacao(parDadosMovto("cdUnidadeGestora").Value, nrSequencia, parDadosMovto("dtAnoEmissao").Value, parDadosMovto("nrEmpenho").Value, parDadosMovto("nrSequenciaSubEmpenho").Value, dsMovimento) Then
                funVerificaDoctosEmpenhosExclusao = False
                Exit Function
            End If
        Else
            ' Direct delete keyed by empenho, year, unit and sub-empenho sequence. The year column
            ' name and the final key (sequence or date) depend on the state.
            glbSQL = " DELETE FROM DoctosEmpenho"
            glbSQL = glbSQL & " WHERE nrempenho = " & funSQLAjustaString(parDadosMovto("nrEmpenho").Value)
            If glbUFPrefeitura = "RJ" OrElse glbUFPrefeitura = "SC" Then
                glbSQL = glbSQL & "   AND dtAnoEmpenho = " & parDadosMovto("dtAnoEmissao").Value
            Else
                glbSQL = glbSQL & "   AND dtAnoemissao = " & parDadosMovto("dtAnoEmissao").Value
            End If
            glbSQL = glbSQL & "   AND cdUnidadeGestora = " & parDadosMovto("cdUnidadeGestora").Value
            glbSQL = glbSQL & "   AND nrSequenciaSubempenho = " & parDadosMovto("nrSequenciaSubEmpenho").Value
            ' The state rule matches the one above: sequence for SP, RJ and SC, movement date
            ' otherwise.
            If glbUFPrefeitura = "SP" OrElse glbUFPrefeitura = "RJ" OrElse glbUFPrefeitura = "SC" Then
                glbSQL = glbSQL & "   AND nrSequencia = " & parDadosMovto("nrSequencia").Value
            Else
                glbSQL = glbSQL & "   AND dtmovimento = " & funSQLAjustaData(parDadosMovto("dtMovimento").Value)
            End If

            'Exclui na operação PAY !!
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpsqlexec, glbPlataforma) Then
                ' A failed delete makes the whole check return False.
                funVerificaDoctosEmpenhosExclusao = False
                Exit Function
            End If
        End If
        funVerificaDoctosEmpenhosExclusao = True
    End Function

End Class
