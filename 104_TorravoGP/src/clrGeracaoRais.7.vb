' Builds one RAIS row for the employee currently positioned in snpEmpregados, for base year
' glfAnoBase, by running a fixed chain of queries and then a single INSERT inside a transaction.
' Transfer history first narrows the reporting window held in glfDtInicio and glfDtFim. Pay and
' 13th-salary totals are then read from the table named by glfNometabelaRAIS, and leave periods
' are merged in the work table glfNomeTabela so that the three longest can be kept and put back in
' date order. Most intermediate results live in class-level glf fields, so each is reset before
' use and the steps must run in this order.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports VB = VBLibrary.VB6Methods
Imports VBLibrary.VB6Constants
Imports SUVB6 = SULibrary.VB6Methods


Partial Public Class clrGeracaoRais
	Inherits SULibrary.SUControlador

		''' <summary>
		''' Called once per employee row. Any early exit, whether Exit Sub or a jump to Saida,
		''' leaves RAIS unchanged for that employee.
		''' </summary>
		Private Sub GravaRais()
			
			' Runtime errors go to trata_erro, where supVerificaErro decides whether to resume or
			' to clear the form.
			On Error GoTo trata_erro
			
			Dim SQL As String
			Dim rdOcx As DAORecordset
			Dim Rs As DAORecordset
			Dim cdAdmissao As Short
			Dim Sql1 As String
			Dim rsRAIS As DAORecordset
			Dim rdCache As DAORecordset
			Dim cdVinculo As String
			
			' Both readers run before any query for this employee.
			leituraEscala()
			LeituraCargo()
			
			' These accumulators are class-level and shared across employees, so they are zeroed
			' first to keep one employee's values out of the next row. glfVlPAT is never set again
			' in this method, so later checks always see it as 0.
			glfVlAdDecimo = 0
			glfVLDecimo = 0
			glfVlAvisoPrevio = 0
			glfVlPAT = 0
			glfAte5SM = 0
			glfAcima5SM = 0
			glfDtMesAdDecimo = 0
			glfDtMesDecimo = 0
			' The window defaults to the whole base year. For example, glfAnoBase 2020 gives
			' 01/01/2020 to 31/12/2020, both held as dd/mm/yyyy text.
			glfDtInicio = VB.Format6("01/01/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
			glfDtFim = VB.Format6("31/12/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
			' Selects this employee's and contract's type "E" transfers in the base year whose
			' target company differs from glbCdEmpresa. Their rows may shrink the window below.
			sql = "SELECT DtTransferencia, inTransferencia, InServico " & vbNewLine & "" & "                    " & " FROM HistoricoLotacao " & vbNewLine & "" & "                    "
			sql = sql & "WHERE HistoricoLotacao.cdmatricula           = " & snpEmpregados.Fields("cdMatricula").Value & vbNewLine & "" & "                      "
			sql = sql & "AND HistoricoLotacao.sqContrato            = " & snpEmpregados.Fields("sqContrato").Value & vbNewLine & "" & "                      "
			sql = sql & "AND Year(HistoricoLotacao.dtTransferencia) = " & Year(VB.CDate6(glfDtInicio)) & vbNewLine & "" & "" & "                      "
			sql = sql & "And HistoricoLotacao.cdEmpresaTransf       <> " & glbCdEmpresa & vbNewLine & "" & "                      "
			sql = sql & "AND HistoricoLotacao.TpTransferencia       =  " & Chr(34) & "E" & Chr(34)
			' glfAcessaDestino picks the destination company database or the current one. The same
			' switch is repeated for the prefix lookup, the totals read and the final INSERT, but
			' the HistoricoAfastamento queries always use glbDataBaseEmpresa.
			If CBool(glfAcessaDestino) Then
				
				If Not supCreateRecordset(sql, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.snpDynaset, glbPlataforma, Rs) Then Exit Sub
				
			Else
				
				If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, Rs) Then Exit Sub
				
			End If

			' Rows with InServico "A" are ignored. For the other rows, inTransferencia "D" ends
			' the window and "O" starts it, and a year mismatch either skips the row or abandons
			' the employee.
			While Not (Rs.EOF)
				
				If Rs.Fields("InServico").Value <> "A" Then
					If Rs.Fields("inTransferencia").Value = "D" Then
						If Year(VB.CDate6(glfDtInicio)) < Year(VB.CDate6(Rs.Fields("DtTransferencia").Value)) Then
							' A "D" transfer in a later year leaves this year's window untouched.
							GoTo proximo
						ElseIf Year(VB.CDate6(glfDtInicio)) > Year(VB.CDate6(Rs.Fields("DtTransferencia").Value)) Then 
							' Rs is closed here because the code at Saida does not close it.
							' Reaching Saida this way writes no RAIS row.
							Rs.Close()
							GoTo Saida
						Else
							' The window ends the day before the transfer. For example, a transfer
							' on 15/06/2020 sets glfDtFim to 14/06/2020.
							glfDtFim = VB.Format6(VB6VariantMethods.DateAdd6("d", -1, Rs.Fields("DtTransferencia").Value), "dd/mm/yyyy", 0, 0)
						End If
					ElseIf Rs.Fields("inTransferencia").Value = "O" Then 
						If Year(VB.CDate6(glfDtInicio)) > Year(VB.CDate6(Rs.Fields("DtTransferencia").Value)) Then
							' An "O" transfer from an earlier year does not change the start date.
							GoTo proximo
						ElseIf Year(VB.CDate6(glfDtInicio)) < Year(VB.CDate6(Rs.Fields("DtTransferencia").Value)) Then 
							Rs.Close()
							GoTo Saida
						Else
							' The window starts on the transfer date itself.
							glfDtInicio = VB.Format6(Rs.Fields("DtTransferencia").Value, "dd/mm/yyyy", 0, 0)
						End If
					End If
				End If
proximo: 
				Rs.MoveNext()
				
			End While
			Rs.Close()

			' Finds the highest NrPrefixo already stored for the same CGC number, PIS and
			' admission date. The date is written as a #mm/dd/yyyy# literal.
			sql = "SELECT TOP 1 nrPrefixo " & vbNewLine & "" & "                   " & " FROM RAIS " & vbNewLine & "" & "                   "
			sql = sql & "WHERE NrCGC = " & glfNrInscricao
			sql = sql & " AND NrPisPasep = " & snpEmpregados.Fields("NrPis").Value
			sql = sql & " AND   DtAdmissao = #" & VB.Format6(VB.CDate6(snpEmpregados.Fields("dtAdmissao").Value), "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & "" & "         order By NrPrefixo DESC"
			If CBool(glfAcessaDestino) Then
				
				If Not supCreateRecordset(sql, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.snpDynaset, glbPlataforma, rdOcx) Then Exit Sub
				
			Else
				
				If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, rdOcx) Then Exit Sub
				
			End If
			' With no earlier row the prefix is 0, otherwise it is the top value plus one. For
			' example, existing prefixes 0 and 1 give 2.
			glfPrefixo = 0
			If Not (rdOcx.EOF) Then
				glfPrefixo = rdOcx.Fields("NrPrefixo").Value + 1
			End If
			rdOcx.Close()
			glfVlTotal = 0
			' Cria select com os campos a serem atualizados na tabela RAIS
			sql = "SELECT  * FROM " & glfNometabelaRAIS
			sql = sql & " WHERE " & glfNometabelaRAIS & ".cdmatricula = " & snpEmpregados.Fields("cdMatricula").Value
			sql = sql & " AND " & glfNometabelaRAIS & ".sqContrato = " & snpEmpregados.Fields("sqContrato").Value

			If CBool(glfAcessaDestino) Then
				
				If Not supCreateRecordset(sql, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.snpDynaset, glbPlataforma, rdOcx) Then Exit Sub
				
			Else
				
				If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, rdOcx) Then Exit Sub
				
			End If
			' The ReDim clears the monthly array. Indices 1 to 12 hold the months, and index 0 is
			' not filled here.
			ReDim glfVlVerbaMes(12)
			If Not (rdOcx.EOF) Then
				glfDtMesAdDecimo = rdOcx.Fields("MesAdiantamentoDecimo").Value
				glfDtMesDecimo = rdOcx.Fields("MesDecimo").Value
				glfVLDecimo = rdOcx.Fields("VlDecimoFinal").Value
				glfVlAdDecimo = rdOcx.Fields("VlDecimoAdiantamento").Value
				glfVlAvisoPrevio = rdOcx.Fields("VlAvisoPrevio").Value
				glfVlVerbaMes(1) = rdOcx.Fields("VlRemuneracaoMes1").Value
				glfVlVerbaMes(2) = rdOcx.Fields("VlRemuneracaoMes2").Value
				glfVlVerbaMes(3) = rdOcx.Fields("VlRemuneracaoMes3").Value
				glfVlVerbaMes(4) = rdOcx.Fields("VlRemuneracaoMes4").Value
				glfVlVerbaMes(5) = rdOcx.Fields("VlRemuneracaoMes5").Value
				glfVlVerbaMes(6) = rdOcx.Fields("VlRemuneracaoMes6").Value
				glfVlVerbaMes(7) = rdOcx.Fields("VlRemuneracaoMes7").Value
				glfVlVerbaMes(8) = rdOcx.Fields("VlRemuneracaoMes8").Value
				glfVlVerbaMes(9) = rdOcx.Fields("VlRemuneracaoMes9").Value
				glfVlVerbaMes(10) = rdOcx.Fields("VlRemuneracaoMes10").Value
				glfVlVerbaMes(11) = rdOcx.Fields("VlRemuneracaoMes11").Value
				glfVlVerbaMes(12) = rdOcx.Fields("VlRemuneracaoMes12").Value
				' The total is the twelve monthly amounts plus VlFeriasIndenizadas. The
				' 13th-salary and notice amounts are kept apart and do not count toward
				' glfVlTotal.
				glfVlTotal = rdOcx.Fields("VlRemuneracaoMes1").Value + rdOcx.Fields("VlRemuneracaoMes2").Value + rdOcx.Fields("VlRemuneracaoMes3").Value + rdOcx.Fields("VlRemuneracaoMes4").Value + rdOcx.Fields("VlRemuneracaoMes5").Value + rdOcx.Fields("VlRemuneracaoMes6").Value + rdOcx.Fields("VlRemuneracaoMes7").Value + rdOcx.Fields("VlRemuneracaoMes8").Value + rdOcx.Fields("VlRemuneracaoMes9").Value + rdOcx.Fields("VlRemuneracaoMes10").Value + rdOcx.Fields("VlRemuneracaoMes11").Value + rdOcx.Fields("VlRemuneracaoMes12").Value + rdOcx.Fields("VlFeriasIndenizadas").Value
			End If
			rdOcx.Close()
			' When the advance and the final 13th salary fall in the same month, the advance is
			' folded into the final amount. For example, an advance of 500 in month 12 and a final
			' of 1000 in month 12 become a final of 1500 with advance 0 and month 0.
			If glfDtMesAdDecimo > 0 Then
				If glfDtMesAdDecimo = glfDtMesDecimo Then
					glfVLDecimo = glfVLDecimo + glfVlAdDecimo
					glfVlAdDecimo = 0
					glfDtMesAdDecimo = 0
				End If
			End If

			' A negative final 13th salary is written as zero with no month.
			If glfVLDecimo < 0 Then
				glfVLDecimo = 0
				glfDtMesDecimo = 0
			End If
			' An employee with every amount at zero is written only if a leave with one of the
			' listed motives overlaps the window. Otherwise the code jumps to Saida. When
			' glfsqlMotivo is blank this test is skipped and the row is always written.
			If glfVlAdDecimo = 0 And glfVLDecimo = 0 And glfVlTotal = 0 And glfVlAvisoPrevio = 0 And glfVlPAT = 0 And Trim(glfsqlMotivo) <> "" Then
				sql = "SELECT * " & vbNewLine & "" & "                        " & " FROM HistoricoAfastamento " & vbNewLine & "" & "                        "
				sql = sql & "WHERE cdMatricula = " & snpEmpregados.Fields("cdMatricula").Value & vbNewLine & "" & "                          "
				sql = sql & "AND sqcontrato  = " & snpEmpregados.Fields("sqContrato").Value & vbNewLine & "" & "                          "
				sql = sql & "AND (" & vbNewLine & "" & "                                 "
				' The four OR terms match a leave that ends inside the window, starts inside it,
				' spans it, or has no end and starts on or before the window end. glfsqlMotivo is
				' pasted into IN(...) unchanged, so it must already be a valid SQL list.
				sql = sql & "(DtFimAfastamento Between #" & VB.Format6(glfDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB.Format6(glfDtFim, "mm/dd/yyyy", 0, 0) & "#) " & vbNewLine & "" & "                                 "
				sql = sql & "OR  (DtInicioAfastamento Between #" & VB.Format6(glfDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB.Format6(glfDtFim, "mm/dd/yyyy", 0, 0) & "#) " & vbNewLine & "" & "                                 "
				sql = sql & "OR  (DtFimAfastamento >= #" & VB.Format6(glfDtInicio, "mm/dd/yyyy", 0, 0) & "# and DtInicioAfastamento <= #" & VB.Format6(glfDtFim, "mm/dd/yyyy", 0, 0) & "#)" & vbNewLine & "" & "                                 "
				sql = sql & "OR  (DtFimAfastamento is null and DtInicioAfastamento <= #" & VB.Format6(glfDtFim, "mm/dd/yyyy", 0, 0) & "#)" & vbNewLine & "" & "                              "
				sql = sql & ")" & vbNewLine & "" & "                          "
				sql = sql & "AND cdMotivoAfastamento in(" & glfsqlMotivo & ") " & vbNewLine & "" & "                     "
				sql = sql & "ORDER BY DtInicioAfastamento "

				If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, Rs) Then Exit Sub
				
				If Rs.EOF Then
					Rs.Close()
					GoTo Saida
				End If
				Rs.Close()
			End If
			' CodigoCagedRais(…, 1, 1) converts the admission code. When glfcdAdmissaoant is 0 the
			' conversion runs without updating glfcdAdmissaoant. When it differs from the current
			' code it is updated and the conversion runs. When it is equal, no conversion runs in
			' this call.
			If glfcdAdmissaoant = 0 Then
				cdAdmissao = CodigoCagedRais(snpEmpregados.Fields("cdAdmissao").Value, 1, 1)
			ElseIf glfcdAdmissaoant = snpEmpregados.Fields("cdAdmissao").Value Then 
			Else
				glfcdAdmissaoant = snpEmpregados.Fields("cdAdmissao").Value
				cdAdmissao = CodigoCagedRais(snpEmpregados.Fields("cdAdmissao").Value, 1, 1)
			End If

			' The running period, the running day total and the three output slots are cleared.
			' Null6 makes the IsDate6 checks at the INSERT emit Null for any slot left unfilled.
			glfDtIncioAfastamento = VB6VariantMethods.Null6
			glfDtFimAfastamento = VB6VariantMethods.Null6
			glfcdAfastamento = 0
			glfnrDiasAfastado = 0

			glfDtIncioAfastamento1 = VB6VariantMethods.Null6
			glfDtFimAfastamento1 = VB6VariantMethods.Null6
			glfcdAfastamento1 = 0
			glfnrDiasAfastado1 = 0

			glfDtIncioAfastamento2 = VB6VariantMethods.Null6
			glfDtFimAfastamento2 = VB6VariantMethods.Null6
			glfcdAfastamento2 = 0
			glfnrDiasAfastado2 = 0

			glfDtIncioAfastamento3 = VB6VariantMethods.Null6
			glfDtFimAfastamento3 = VB6VariantMethods.Null6
			glfcdAfastamento3 = 0
			glfnrDiasAfastado3 = 0
	
			' glfAfastamento is reset to a single unused index 0, and its entries from 1 up are
			' filled when ranking the periods.
			glfContador = 0
			ReDim glfAfastamento(0)
			' Emptying the work table first ensures it holds only this employee's periods.
			sql = "DELETE FROM " & glfNomeTabela
			If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpDynamic, glbPlataforma) Then Exit Sub

			' Without a motive list this whole block is skipped, so the three slots stay empty and
			' the total days stay 0.
			If Trim(glfsqlMotivo) <> "" Then
				sql = "SELECT * " & vbNewLine & "" & "                        " & " FROM HistoricoAfastamento" & vbNewLine & "" & "                        "
				sql = sql & "WHERE cdMatricula = " & snpEmpregados.Fields("cdMatricula").Value & vbNewLine & "" & "                          "
				sql = sql & "AND sqcontrato  = " & snpEmpregados.Fields("sqContrato").Value & vbNewLine & "" & "                          "
				sql = sql & "AND (" & vbNewLine & "" & "                                "
				sql = sql & "(DtFimAfastamento BETWEEN #" & VB.Format6(glfDtInicio, "mm/dd/yyyy", 0, 0) & "# AND #" & VB.Format6(glfDtFim, "mm/dd/yyyy", 0, 0) & "#) " & vbNewLine & "" & "                                "
				sql = sql & "OR  (DtInicioAfastamento BETWEEN #" & VB.Format6(glfDtInicio, "mm/dd/yyyy", 0, 0) & "# AND #" & VB.Format6(glfDtFim, "mm/dd/yyyy", 0, 0) & "#) " & vbNewLine & "" & "                                "
				sql = sql & "OR  (DtFimAfastamento >= #" & VB.Format6(glfDtInicio, "mm/dd/yyyy", 0, 0) & "# AND DtInicioAfastamento <= #" & VB.Format6(glfDtFim, "mm/dd/yyyy", 0, 0) & "#)" & vbNewLine & "" & "                                "
				sql = sql & "OR  (DtFimAfastamento IS NULL AND DtInicioAfastamento <= #" & VB.Format6(glfDtFim, "mm/dd/yyyy", 0, 0) & "#)" & vbNewLine & "" & "                              "
				sql = sql & ")" & vbNewLine & "" & "                          "
				sql = sql & "AND cdMotivoAfastamento IN(" & glfsqlMotivo & ") " & vbNewLine & "" & "                     "
				sql = sql & "ORDER BY DtInicioAfastamento "

				' The periods are ordered by start date because the merge below compares each
				' period only with the one just before it.
				If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, rdCache) Then Exit Sub

				' Empty strings make IsDate6 false, so the first period is always inserted rather
				' than merged.
				glfDtFimAfastamentoAnt = ""
				glfcdAfastamentoAnt = ""
				While Not rdCache.EOF

					' Maps the leave motive to its cdRais code. If no row has cdRais > 0,
					' glfcdAfastamento keeps the previous period's value, or 0 after the reset.
					sql = "SELECT cdRais " & vbNewLine & "" & "                            " & " FROM MotivoAfastamentoIntervalo" & vbNewLine & "" & "                            "
					sql = sql & "WHERE cdAfastamento = " & rdCache.Fields("cdMotivoAfastamento").Value & vbNewLine & "" & "                              "
					sql = sql & "AND cdRais        > 0"
					If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, rdOcx) Then Exit Sub
					If Not rdOcx.EOF Then
						glfcdAfastamento = rdOcx.Fields("cdRais").Value
					End If
					rdOcx.Close()

					' The period is clipped to the window. A null or late end becomes glfDtFim,
					' and an early start becomes glfDtInicio.
					glfDtIncioAfastamento = rdCache.Fields("dtInicioAfastamento").Value
					glfDtFimAfastamento = rdCache.Fields("dtFimAfastamento").Value
					If Not VB.IsDate6(glfDtFimAfastamento) Then
						glfDtFimAfastamento = glfDtFim
					End If
					If VB.CDate6(glfDtFimAfastamento) > VB.CDate6(glfDtFim) Then
						glfDtFimAfastamento = glfDtFim
					End If
					If VB.CDate6(glfDtIncioAfastamento) < VB.CDate6(glfDtInicio) Then
						glfDtIncioAfastamento = glfDtInicio
					End If

					' The day count is inclusive. For example, 10/03 to 19/03 gives DateDiff 9
					' plus 1, which is 10. Every period adds to glfnrDiasAfastado, including those
					' outside the top three and non-positive counts, and that total is later
					' clamped at zero.
					glfnrDiasAfastado1 = VB6VariantMethods.DateDiff6("d", glfDtIncioAfastamento, glfDtFimAfastamento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
					glfnrDiasAfastado = glfnrDiasAfastado + glfnrDiasAfastado1

					If glfnrDiasAfastado1 > 0 Then
						If VB.IsDate6(glfDtFimAfastamentoAnt) Then
							' A period that starts the day after the previous end and has the same
							' cdRais code extends the existing work row, which is found by its old
							' dtFim. nrDias is set to the running total. For example, 01/03–10/03
							' followed by 11/03–20/03 as the first two periods become one row
							' 01/03–20/03 with nrDias 20.
							If VB6VariantMethods.DateAdd6("d", 1, glfDtFimAfastamentoAnt) = glfDtIncioAfastamento And glfcdAfastamento = Val(glfcdAfastamentoAnt) Then
								sql = "UPDATE " & glfNomeTabela & vbNewLine & "" & "                                         " & " SET dtFim    = #" & VB.Format6(glfDtFimAfastamento, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & "" & "                                              " & ", cdRais = " & glfcdAfastamentoAnt & vbNewLine & "" & "                                              " & ", nrDias = " & glfnrDiasAfastado & vbNewLine & "" & "                                        " & "WHERE dtFim    = #" & VB.Format6(glfDtFimAfastamentoAnt, "mm/dd/yyyy", 0, 0) & "#"
							Else
								' Otherwise a new row is added with this period's own day count.
								sql = "INSERT INTO " & glfNomeTabela & vbNewLine & "" & "                                           " & "(" & vbNewLine & "" & "                                              " & "dtInicio," & vbNewLine & "" & "                                              " & "dtFim," & vbNewLine & "" & "                                              " & "cdRais," & vbNewLine & "" & "                                              " & "nrDias" & vbNewLine & "" & "                                            " & ") " & vbNewLine & "" & "                                        " & "VALUES " & vbNewLine & "" & "                                            " & "( "
								If Not (VB.IsDate6(glfDtIncioAfastamento)) Then
									sql = sql & "Null, "
								Else
									sql = sql & "#" & VB.Format6(glfDtIncioAfastamento, "mm/dd/yyyy", 0, 0) & "#, "
								End If
								If Not (VB.IsDate6(glfDtFimAfastamento)) Then
									sql = sql & "Null "
								Else
									sql = sql & "#" & VB.Format6(glfDtFimAfastamento, "mm/dd/yyyy", 0, 0) & "#"
								End If
								sql = sql & "," & glfcdAfastamento
								sql = sql & "," & glfnrDiasAfastado1
								sql = sql & ")"
							End If
						Else
							sql = "INSERT INTO " & glfNomeTabela & " " & vbNewLine & "" & "                                       " & "(" & vbNewLine & "" & "                                         " & "dtInicio," & vbNewLine & "" & "                                         " & "dtFim," & vbNewLine & "" & "                                         " & "cdRais," & vbNewLine & "" & "                                         " & "nrDias" & vbNewLine & "" & "                                       " & ") " & vbNewLine & "" & "                                   " & "VALUES " & vbNewLine & "" & "                                       " & "( "
							If Not (VB.IsDate6(glfDtIncioAfastamento)) Then
								sql = sql & "Null, "
							Else
								sql = sql & "#" & VB.Format6(glfDtIncioAfastamento, "mm/dd/yyyy", 0, 0) & "#, "
							End If
							If Not (VB.IsDate6(glfDtFimAfastamento)) Then
								sql = sql & "Null "
							Else
								sql = sql & "#" & VB.Format6(glfDtFimAfastamento, "mm/dd/yyyy", 0, 0) & "#"
							End If
							sql = sql & "," & glfcdAfastamento
							sql = sql & "," & glfnrDiasAfastado1
							sql = sql & ")"
						End If
						If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpDynamic, glbPlataforma) Then Exit Sub
					End If
					' The end date after clipping becomes the comparison point for the next
					' period, while the code is carried over unconditionally.
					If VB.IsDate6(glfDtFimAfastamento) Then
						glfDtFimAfastamentoAnt = glfDtFimAfastamento
					End If
					glfcdAfastamentoAnt = glfcdAfastamento
					rdCache.MoveNext()
				End While
				rdCache.Close()

				' Rows are ranked by nrDias, and at most three are copied into
				' glfAfastamento(1..3). The loop stops on the fourth row.
				sql = "SELECT * " & vbNewLine & "" & "                        " & " FROM " & glfNomeTabela & vbNewLine & "" & "                     " & "ORDER BY nrDias DESC"
				If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpDynaset, glbPlataforma, rsRAIS) Then Exit Sub
				glfContador = 0
				While Not (rsRAIS.EOF)
					glfContador = glfContador + 1
					If glfContador < 4 Then
						ReDim Preserve glfAfastamento(UBound(glfAfastamento) + 1)
						glfAfastamento(UBound(glfAfastamento)).campo1 = rsRAIS.Fields("dtInicio").Value
						glfAfastamento(UBound(glfAfastamento)).campo2 = rsRAIS.Fields("dtFim").Value
						glfAfastamento(UBound(glfAfastamento)).campo3 = rsRAIS.Fields("cdRais").Value
						glfAfastamento(UBound(glfAfastamento)).campo4 = rsRAIS.Fields("NrDias").Value
						rsRAIS.MoveNext()
					Else
						Exit While
					End If
				End While
				rsRAIS.Close()
				' Replacing the work table contents with just those three rows lets the next query
				' return them by start date. For example, durations of 5 (Jan), 30 (Jun), 12 (Mar)
				' and 2 (Aug) keep 30, 12 and 5, and fill slots 1 to 3 with Jan, Mar and Jun.
				sql = "DELETE FROM " & glfNomeTabela
				If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpDynamic, glbPlataforma) Then Exit Sub

				For glfContador = 1 To UBound(glfAfastamento)
					sql = "INSERT INTO " & glfNomeTabela & " " & vbNewLine & "" & "                                " & "(" & vbNewLine & "" & "                                   " & "dtInicio," & vbNewLine & "" & "                                   " & "dtFim," & vbNewLine & "" & "                                   " & "cdRais," & vbNewLine & "" & "                                   " & "nrDias" & vbNewLine & "" & "                                 " & ")" & vbNewLine & "" & "                             " & "VALUES " & vbNewLine & "" & "                                 " & "( " & vbNewLine & "" & "                                    " & "#" & VB.Format6(glfAfastamento(glfContador).campo1, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & "" & "                                   " & ",#" & VB.Format6(glfAfastamento(glfContador).campo2, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & "" & "                                   " & ", " & glfAfastamento(glfContador).campo3 & vbNewLine & "" & "                                   " & ", " & glfAfastamento(glfContador).campo4 & vbNewLine & "" & "                                 " & ")"
					If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpDynamic, glbPlataforma) Then Exit Sub
				Next 
				sql = "Select * from " & glfNomeTabela & vbNewLine & "" & "              " & "order by DtInicio"
				If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpDynaset, glbPlataforma, rsRAIS) Then Exit Sub
				glfContador = 0
				While Not (rsRAIS.EOF)
					glfContador = glfContador + 1
					If glfContador = 1 Then
						glfDtIncioAfastamento1 = rsRAIS.Fields("dtInicio").Value
						glfDtFimAfastamento1 = rsRAIS.Fields("dtFim").Value
						glfcdAfastamento1 = rsRAIS.Fields("cdRais").Value
					End If
					If glfContador = 2 Then
						glfDtIncioAfastamento2 = rsRAIS.Fields("dtInicio").Value
						glfDtFimAfastamento2 = rsRAIS.Fields("dtFim").Value
						glfcdAfastamento2 = rsRAIS.Fields("cdRais").Value
					End If
					If glfContador = 3 Then
						glfDtIncioAfastamento3 = rsRAIS.Fields("dtInicio").Value
						glfDtFimAfastamento3 = rsRAIS.Fields("dtFim").Value
						glfcdAfastamento3 = rsRAIS.Fields("cdRais").Value
					End If

					rsRAIS.MoveNext()
				End While
				rsRAIS.Close()
			End If

			' Only the final INSERT runs inside the transaction. A failure rolls back, and
			' supCommitTrans is reached only on success.
			supBeginTrans()

			' Each column here must match, in the same order, one value appended by the lines
			' below.
			Sql1 = "INSERT INTO RAIS " & vbNewLine & "" & "                       " & "(" & vbNewLine & "" & "                          " & "NrCGC, " & vbNewLine & "" & "                          " & "NrPrefixo, " & vbNewLine & "" & "                          " & "NrMatricula, " & vbNewLine & "" & "                          " & "SqContrato, " & vbNewLine & "" & "                          " & "NrPISPASEP, " & vbNewLine & "" & "                          " & "nmEmpregado, " & vbNewLine & "" & "                          " & "DtNascimento, " & vbNewLine & "" & "                          " & "CdNacionalidade, " & vbNewLine & "" & "                          " & "DtAnoChegada, " & vbNewLine & "" & "                          " & "CdInstrucao, " & vbNewLine & "" & "                          " & "NrCPF, " & vbNewLine & "" & "                          " & "NrCarteiraTrabalho, " & vbNewLine & "" & "                          " & "NrSerieCarteiraTrab, " & vbNewLine & "" & "                          " & "DtAdmissao, " & vbNewLine & "" & "                          " & "CdTipoAdmissao, " & vbNewLine & "" & "                          " & "CdTipoSalario, " & vbNewLine & "" & "                          " & "QtHorasSemana, " & vbNewLine & "" & "                          " & "CdCBOGrupo, " & vbNewLine & "" & "                          " & "cdCboCargo, " & vbNewLine & "" & "                          " & "CdCBOGrupo94, " & vbNewLine & "" & "                          " & "cdCboCargo94, " & vbNewLine & "" & "                          " & "cdVinculo, " & vbNewLine & "" & "                          " & "CdDesligamento, " & vbNewLine & "" & "                          " & "DtDMDesligamento, " & vbNewLine & "" & "                          " & "dtMesAdDecimo13Sal, " & vbNewLine & "" & "                          " & "DtMesDecimo13Sal, " & vbNewLine & "" & "                          " & "CdRacaCor, " & vbNewLine & "" & "                          " & "CdDeficiente, " & vbNewLine & "" & "                          " & "InAlvara, " & vbNewLine & "" & "                          " & "cdmtAfast1, " & vbNewLine & "" & "                          " & "dtInicioAfast1, " & vbNewLine & "" & "                          " & "dtFimAfast1, " & vbNewLine & "" & "                          " & "cdmtAfast2, " & vbNewLine & "" & "                          " & "dtInicioAfast2, " & vbNewLine & "" & "                          " & "dtFimAfast2, " & vbNewLine & "" & "                          " & "cdmtAfast3, " & vbNewLine & "" & "                          " & "dtInicioAfast3, " & vbNewLine & "" & "                          " & "dtFimAfast3, " & vbNewLine & "" & "                          " & "qtTotalAfast, " & vbNewLine & "" & "                          " & "cdSindicato, " & vbNewLine & "" & "                          " & "cdFilial, " & vbNewLine & "" & "                          " & "cdEmpresa, " & vbNewLine & "" & "                          " & "inControle, " & vbNewLine & "" & "                          " & "TpSexo," & vbNewLine & "" & "                          " & "CategoriaTrabalhador" & vbNewLine & "" & "                        " & ") " & vbNewLine & "" & "                    " & "VALUES " & vbNewLine & "" & "                        " & "("
			Sql1 = Sql1 & glfNrInscricao & ", "
			Sql1 = Sql1 & glfPrefixo & ", "
			Sql1 = Sql1 & snpEmpregados.Fields("cdMatricula").Value & ", "
			Sql1 = Sql1 & snpEmpregados.Fields("sqContrato").Value & ", "
			Sql1 = Sql1 & snpEmpregados.Fields("NrPis").Value & ", "
			' The name has its accents removed, is cleaned by LimpaDados mode 1, is trimmed, and
			' has its quotes doubled by TextoSql.
			SQL = funTiraAcentuacao(snpEmpregados.Fields("NmPessoa").Value)
			SQL = Trim(LimpaDados(SQL, 1))
			Sql1 = Sql1 & "'" & TextoSql(SQL) & "', "
			If IsNull(snpEmpregados.Fields("DtNascimento").Value) Then
				Sql1 = Sql1 & "Null, "
			Else
				Sql1 = Sql1 & "#" & VB.Format6(snpEmpregados.Fields("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
			End If
			Sql1 = Sql1 & snpEmpregados.Fields("cdNacionalidade").Value & ", "
			' The year of arrival is stored as a year number, or 0 when missing.
			If IsNull(snpEmpregados.Fields("dtAnoChegada").Value) Then
				Sql1 = Sql1 & "0, "
			Else
				Sql1 = Sql1 & Year(snpEmpregados.Fields("dtAnoChegada").Value) & ", "
			End If
			Sql1 = Sql1 & procuraInstrucaoPessoa(snpEmpregados.Fields("cdPessoa").Value) & ", "
			Sql1 = Sql1 & snpEmpregados.Fields("nrCPF").Value & ", "
			' The work card number is cleaned by LimpaDados mode 2 and passed through Val, so
			' non-numeric text becomes 0.
			glbItemSelect = LimpaDados(snpEmpregados.Fields("NrCarteiraProf").Value, 2)
			Sql1 = Sql1 & Val(CStr(glbItemSelect)) & ", "
			glbItemSelect = LimpaDados(snpEmpregados.Fields("nrseriecarteiraprof").Value, 0)
			If Trim(glbItemSelect & "") = "" Then
				Sql1 = Sql1 & "'', "
			Else
				' The series is cut to its first five characters. Blank input is written as ''.
				Sql1 = Sql1 & "'" & TextoSql(Mid(Trim(glbItemSelect), 1, 5)) & "', "
			End If
			' Admission code 5 sends dtReintegracao in place of dtAdmissao.
			Sql1 = Sql1 & "#" & If(cdAdmissao = 5, VB.Format6(snpEmpregados.Fields("dtReintegracao").Value, "mm/dd/yyyy", 0, 0), VB.Format6(snpEmpregados.Fields("dtAdmissao").Value, "mm/dd/yyyy", 0, 0)) & "#, "
			Sql1 = Sql1 & cdAdmissao & ", "
			' tpPagamento maps M to 1, D to 4, H to 5 and T to 6, with anything else giving 7. The
			' result is written as quoted text.
			Sql1 = Sql1 & "'" & If(snpEmpregados.Fields("tpPagamento").Value = "M", 1, If(snpEmpregados.Fields("tpPagamento").Value = "D", 4, If(snpEmpregados.Fields("tpPagamento").Value = "H", 5, If(snpEmpregados.Fields("tpPagamento").Value = "T", 6, 7)))) & "', "
			Sql1 = Sql1 & glfHorasSemana & ", "
			Sql1 = Sql1 & glfCBOGrupo & ", "
			Sql1 = Sql1 & glfCBOCargo & ", "
			' The two CBO94 columns are always written as 0.
			Sql1 = Sql1 & "0, "
			Sql1 = Sql1 & "0, "
			cdVinculo = BuscaInformacaoVinculo(snpEmpregados.Fields("cdVinculoEmpregaticio").Value, "CdVinculoRAIS")
			' Val turns a non-numeric or empty vinculo code into 0.
			Sql1 = Sql1 & Val(cdVinculo) & ", "
			' A dismissal code and date are written only when dtRescisao falls in the base year.
			' Otherwise the code is 0 and the date is Null.
			If IsNull(snpEmpregados.Fields("dtRescisao").Value) Then
				Sql1 = Sql1 & "0, "
				Sql1 = Sql1 & "Null, "
			Else
				If VB.Format6(snpEmpregados.Fields("dtRescisao").Value, "yyyy", 0, 0) = glfAnoBase Then
					Sql1 = Sql1 & CodigoCagedRais(snpEmpregados.Fields("cdDesligamento").Value, 2, 1) & ", "
					' Converted dismissal codes 71 and 78 get a Null date. Every other code gets
					' the rescission date.
					Select Case CodigoCagedRais(snpEmpregados.Fields("cdDesligamento").Value, 2, 1)
						Case 71, 78
							Sql1 = Sql1 & "Null, "
						Case Else
							Sql1 = Sql1 & "#" & VB.Format6(snpEmpregados.Fields("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#, "
					End Select
				Else
					Sql1 = Sql1 & "0, "
					Sql1 = Sql1 & "Null, "
				End If
			End If
			' These month values are the ones produced after the 13th-salary folding.
			Sql1 = Sql1 & glfDtMesAdDecimo & ", "
			Sql1 = Sql1 & glfDtMesDecimo & ", "

			' A null race/colour is sent as a single space. BuscaAlvara is called twice, once to
			' test for null and once to get the value.
			Sql1 = Sql1 & "'" & TextoSql(If(IsNull(snpEmpregados.Fields("CdRacaCor").Value), " ", snpEmpregados.Fields("CdRacaCor").Value)) & "'" & ", "
			Sql1 = Sql1 & "'" & TextoSql(snpEmpregados.Fields("cdTipoDeficiencia").Value) & "'" & ", "
			Sql1 = Sql1 & "'" & TextoSql(If(IsNull(BuscaAlvara(snpEmpregados.Fields("cdMatricula").Value, snpEmpregados.Fields("sqContrato").Value)), " ", BuscaAlvara(snpEmpregados.Fields("cdMatricula").Value, snpEmpregados.Fields("sqContrato").Value))) & "', "
			' Each slot writes code, start and end, and any slot that was not filled becomes 0,
			' Null, Null.
			Sql1 = Sql1 & glfcdAfastamento1 & ", "
			If Not (VB.IsDate6(glfDtIncioAfastamento1)) Then
				Sql1 = Sql1 & "Null, "
			Else
				Sql1 = Sql1 & "#" & VB.Format6(glfDtIncioAfastamento1, "mm/dd/yyyy", 0, 0) & "#, "
			End If
			If Not (VB.IsDate6(glfDtFimAfastamento1)) Then
				Sql1 = Sql1 & "Null, "
			Else
				Sql1 = Sql1 & "#" & VB.Format6(glfDtFimAfastamento1, "mm/dd/yyyy", 0, 0) & "#, "
			End If
			Sql1 = Sql1 & glfcdAfastamento2 & ", "
			If Not (VB.IsDate6(glfDtIncioAfastamento2)) Then
				Sql1 = Sql1 & "Null, "
			Else
				Sql1 = Sql1 & "#" & VB.Format6(glfDtIncioAfastamento2, "mm/dd/yyyy", 0, 0) & "#, "
			End If
			If Not (VB.IsDate6(glfDtFimAfastamento2)) Then
				Sql1 = Sql1 & "Null, "
			Else
				Sql1 = Sql1 & "#" & VB.Format6(glfDtFimAfastamento2, "mm/dd/yyyy", 0, 0) & "#, "
			End If
			Sql1 = Sql1 & glfcdAfastamento3 & ", "
			If Not (VB.IsDate6(glfDtIncioAfastamento3)) Then
				Sql1 = Sql1 & "Null, "
			Else
				Sql1 = Sql1 & "#" & VB.Format6(glfDtIncioAfastamento3, "mm/dd/yyyy", 0, 0) & "#, "
			End If
			If Not (VB.IsDate6(glfDtFimAfastamento3)) Then
				Sql1 = Sql1 & "Null, "
			Else
				Sql1 = Sql1 & "#" & VB.Format6(glfDtFimAfastamento3, "mm/dd/yyyy", 0, 0) & "#, "
			End If
			' The total can go negative from the accumulated day counts, so it is clamped to 0
			' before it is stored.
			If glfnrDiasAfastado < 0 Then
				glfnrDiasAfastado = 0
			End If
			Sql1 = Sql1 & glfnrDiasAfastado & ", "
			Sql1 = Sql1 & snpEmpregados.Fields("cdSindicato").Value & ", "
			' A null cdFilial is written as 0. The company code follows the same glfAcessaDestino
			' switch as the database choice.
			Sql1 = Sql1 & If(IsNull(snpEmpregados.Fields("cdFilial").Value), "0", snpEmpregados.Fields("cdFilial").Value) & ", "
			If CBool(glfAcessaDestino) Then
				Sql1 = Sql1 & glfcdEmpresa & ", "
			Else
				Sql1 = Sql1 & glbCdEmpresa & ", "
			End If
			' inControle is always inserted as 0.
			Sql1 = Sql1 & "0, "
			' A null sex is sent as a single space.
			Sql1 = Sql1 & "'" & TextoSql(If(IsNull(snpEmpregados.Fields("tpSexo").Value), " ", snpEmpregados.Fields("tpSexo").Value)) & "'" & ","
			Sql1 = Sql1 & snpEmpregados.Fields("CategoriaTrabalhador").Value & ")"
			If CBool(glfAcessaDestino) Then
				' If the insert fails, the transaction is rolled back before leaving through
				' Saida, so no partial row is committed.
				If Not supCreateRecordset(Sql1, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.snpDynamic, glbPlataforma) Then supRollback() : GoTo Saida
			Else
				If Not supCreateRecordset(Sql1, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynamic, glbPlataforma) Then supRollback() : GoTo Saida
			End If
			supCommitTrans()
Saida: 
			' Both the success path and every skip path end here.
			VB.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			Exit Sub
trata_erro: 
			' A result of 1 resumes at the failing statement, and vbCancel clears the form. Any
			' other result falls through to End Sub.
			Select Case supVerificaErro(Err)
				Case 1
					Resume 
				Case vbCancel
					supLimpaForm(MyBase.Form)
			End Select

		End Sub

		''' <summary>
		''' Doubles each single quote so the value can sit inside a '...' SQL literal, for example
		''' a'b becomes a''b. Concatenating with "" first turns the input into a string.
		''' </summary>
		Private Function TextoSql(ByVal valor As Object) As String
			Return Replace(valor & "", "'", "''")
		End Function
	End Class
