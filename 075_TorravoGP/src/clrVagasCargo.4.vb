' Imprime prints the vacancy report by position (cargo) in two phases. First it builds an SQL
' selection of employees, sometimes against a temporary work table that stands in for Funcionario,
' and passes the resulting snpFuncionario recordset to ProcessaFuncionarios. Then it reads the
' table named by locNomeTabela from the work database, filtered by the chosen positions and
' position types, and walks it row by row. For each row it prints header, position and lotação
' breaks, situation lines, occupant lines and numbered blank slot lines, and it ends with lotação
' and general totals. Break and total state lives in class-level loc* fields that it shares with
' QuebraLotacao, Analisar_Quebra_De_Cargo, VerificaImpressaoCabecalho and TotalGeral, so the calls
' must stay in the order shown.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrVagasCargo
	Inherits SULibrary.SUControlador
	
	
	Private Sub Imprime()
		
		' locVagaAtual is the slot number the next row is expected to fill. Comparing it with each
		' row's sqVaga decides which numbered blank lines to print for unfilled slots.
		Dim locVagaAtual As Short
		Dim LocpsCargo As DAORecordset
		Dim LocQtdVagas As Short
		Dim LocOcupadasNoPeriodo As Short
		Dim LocCargoFuncao As Boolean
		Dim i As Short
		Dim locTamLinha As Short
		Dim locTiposCargo As String = ""
		Dim locMatAtual As String = ""
		
		' In lotação mode the blank-slot option is forced off, so none of the numbered empty-slot
		' lines print in that mode.
		If optImprimeLotacao.Value Then
			chkLinhaVaga.Value = System.Windows.Forms.CheckState.Unchecked
		End If
		
		locMatAtual = ""
		
		' An organograma code of 0 means none was chosen. The main organograma is looked up
		' instead, and the report switches to analytic mode so detail lines print.
		If dadosSelecaoFuncionario.cdOrganograma = 0 Then
			dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
			dadosSelecaoFuncionario.inAnalitico = True
		End If
		' LocMascara is the edit mask that supEditaMascara applies later when it prints each
		' lotação code on a lotação break.
		LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
		
		
		' Header level and mask width are reset at the start of every run.
		LocNivelCabecalho = 0
		LocTamanhoMascara = 0
		If LocNivelCabecalho > 0 Then
			LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, LocNivelCabecalho))
		End If
		
		Dim sqlSelecao As String = ""
		Dim TabWorkFuncionario As Object = "Funcionario"
		' A temporary work table replaces Funcionario when the end date falls in another month or
		' year than glbDtRef, or when cedência or função selection is on. The test compares
		' "mm/yyyy" strings, so two dates in the same month count as equal. The name is "Work"
		' plus Timer6() padded to six digits, so a value of 4521 gives Work004521.
		If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
			TabWorkFuncionario = "Work" & Format6(Timer6(), "000000", 0, 0)
			subTabWorkFuncionarioCriacao(TabWorkFuncionario, dadosSelecaoFuncionario, False, False, False)
		End If
		
		' The tables are joined through WHERE conditions rather than JOIN clauses, so each table
		' added to FROM needs its own matching condition below.
		sqlSelecao = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, Lotacao.cdLotacao, Funcionario.dtRescisao, Funcionario.dtAdmissao, "
		sqlSelecao = sqlSelecao & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdLocal, Funcionario.cdCargo, Funcionario.sqVaga, Funcionario.dtConcurso, Funcionario.nrNivelCargo, Cargo.ID as IdCargo, Lotacao.ID as IdLotacao, Cargo.dsCargo, Cargo.tpCargo, TipoCargo.dsTipoCargo, VinculoEmpregaticio.cdVinculoEmpregaticio, VinculoEmpregaticio.tpRegimeContrato "
		sqlSelecao = sqlSelecao & " FROM Funcionario, Pessoa, Lotacao, Cargo, TipoCargo, VinculoEmpregaticio"
		sqlSelecao = sqlSelecao & " Where Funcionario.CdPessoa = Pessoa.CdPessoa "
		sqlSelecao = sqlSelecao & " and Funcionario.cdLocal = Lotacao.cdLocal"
		sqlSelecao = sqlSelecao & " and Cargo.cdCargo = Funcionario.cdCargo"
		sqlSelecao = sqlSelecao & " and (Cargo.dtDesativacao IS NULL"
		
		' Positions that are still active, or that were deactivated on or after the end date, stay
		' in. The date goes in as a #mm/dd/yyyy# literal, the Jet/Access date syntax, so the month
		' always comes first whatever the locale.
		sqlSelecao = sqlSelecao & " or Cargo.dtDesativacao >= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"
		'UPDATE:  |18/01/2005| OBS: Ajustes para considerar dentro da seleção os tipos da fichafinanceira anteriores a mudança de cargo
		'**********************************************************************************************************************************************************
		'a selecao dentro da ficha financeira foi feita com intuito de enxergar o cargo na ficha outro ponto e que os cargos mudados dentro da ficha nao seriam
		'mostrados como se movimento nao tivesse ocorrido
		'**********************************************************************************************************************************************************
		glbParametro = False
		' glbParametro is reused here as a flag that is True when at least one position type is
		' selected. The loop stops at the first selected entry.
		For i = 0 To lstTipoCargo.ListCount - 1
			If lstTipoCargo.Selected(i) Then
				glbParametro = True
				Exit For
			End If
		Next 
		locTiposCargo = ""
		If glbParametro = True Then
			sqlSelecao = sqlSelecao & " and Cargo.tpCargo = TipoCargo.cdTipoCargo"
			sqlSelecao = sqlSelecao & " and (TipoCargo.cdTipoCargo in ("
			For i = 0 To lstTipoCargo.ListCount - 1
				If lstTipoCargo.Selected(i) Then
					' Each list entry carries its type code after the marker "-# ", so an entry
					' "Text -# 12" yields 12. The code goes into the SQL list with a trailing
					' comma and into locTiposCargo separated by ", ". The later subquery and the
					' second-phase filter both use locTiposCargo. CShort raises an error if the
					' text after the marker is not numeric.
					sqlSelecao = sqlSelecao & CShort(Mid(lstTipoCargo.List(i), InStr(lstTipoCargo.List(i), "-# ") + 3)) & ","
					If locTiposCargo <> "" Then locTiposCargo = locTiposCargo & ", "
					locTiposCargo = locTiposCargo & CShort(Mid(lstTipoCargo.List(i), InStr(lstTipoCargo.List(i), "-# ") + 3))
				End If
			Next 
			' This drops the trailing comma, so "in (3,7," becomes "in (3,7" before the list is
			' closed.
			sqlSelecao = Mid(sqlSelecao, 1, Len6(sqlSelecao) - 1)
			sqlSelecao = sqlSelecao & ")"
			'UPDATE:  |18/01/2005| OBS: Ajustes para considerar dentro da seleção os tipos da fichafinanceira anteriores a mudança de cargo
			'(1) Para a seleção foram adicionados os subselect dentro dos numero 1, para que todos aqueles que tem em algum momento estado de acordo com
			'a selecao sejam mostrados.
			'(2) Adicao do parentesis para ficar semelhante a logica do select, tornando mais visível o conjunto que reunido dentro do "or",
			' para considerar o analogo para as condicoes dos numeros 1.
			sqlSelecao = sqlSelecao & " OR EXISTS (SELECT 1 FROM FichaFinanceiraHeader FH, Cargo C"
			' The EXISTS branch sits inside the parenthesis opened with the type list. An employee
			' therefore passes when the current position's type is selected, or when any
			' FichaFinanceiraHeader of the same matricula and contract, with competência between
			' dtDe and dtAte, used a position of a selected type. This keeps employees who changed
			' position during the period.
			sqlSelecao = sqlSelecao & " WHERE C.cdCargo = FH.cdCargo"
			'UPDATE:  |18/01/2005| OBS: Ajustes para considerar dentro da seleção os tipos da fichafinanceira anteriores a mudança de cargo
			sqlSelecao = sqlSelecao & "   AND FH.cdMatricula = Funcionario.cdMatricula AND FH.sqContrato = Funcionario.SqContrato AND FH.dtCompetencia BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#  and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
			sqlSelecao = sqlSelecao & "   AND C.TpCargo in (" & locTiposCargo & ")  )"
		
			'**********************************************************************************************************************************************************
			sqlSelecao = sqlSelecao & ")"
		Else
			' With no type selected, TipoCargo is still joined so that dsTipoCargo can be read,
			' but no type filter applies.
			sqlSelecao = sqlSelecao & " and Cargo.tpCargo = TipoCargo.cdTipoCargo"
		End If
		
		sqlSelecao = sqlSelecao & " and Funcionario.cdVinculoEmpregaticio = VinculoEmpregaticio.cdVinculoEmpregaticio"
		' Lotações are limited to glbcdOrganogramaPrincipal, whatever organograma the selection
		' holds.
		sqlSelecao = sqlSelecao & " and Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal
		
		'Como somente os vigentes vem do worklocotação, éecessário o select em lotação para os outros.
		dadosSelecaoFuncionario.inFuncao = 1
		sqlSelecao = sqlSelecao & funSQLSelecao(TabWorkFuncionario, dadosSelecaoFuncionario)
		If TabWorkFuncionario <> "Funcionario" Then
			' When a work table is in use, the finished statement is passed with the table name to
			' subTabWorkFuncionarioSubstituicao, and its result replaces the SQL.
			sqlSelecao = subTabWorkFuncionarioSubstituicao(TabWorkFuncionario, sqlSelecao)
		End If
		
		' If the employee recordset cannot be created, the Sub returns at once.
		If Not supCreateRecordset(sqlSelecao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpFuncionario) Then Exit Sub
		
		
		' The cancel flags are reset before processing, because the printing loop below stops as
		' soon as glbRelatorioCancelado becomes True.
		glbRelatorioCancelado = False
		glbBotaoCancela = -1
		Call InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
		
		' LocMantemFormAberto stays True only while ProcessaFuncionarios runs under the progress
		' window. DoEvents6 lets the window paint before the work starts.
		LocMantemFormAberto = True
		DoEvents6()
		Call ProcessaFuncionarios()
		Call InstanciaProgressoDestroi()
		LocMantemFormAberto = False
		
		' snpFuncionario is only needed by ProcessaFuncionarios, so it is closed before the
		' work-table read.
		snpFuncionario.Close()
		
		' The second phase reads locNomeTabela from glbDatabaseWork, not from the company
		' database.
		sqlSelecao = "Select * from " & locNomeTabela
		
		' WHERE is added only when a position list or a type list exists. With neither, the
		' statement stays "Select * from" plus the table name.
		If UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Or locTiposCargo <> "" Then sqlSelecao = sqlSelecao & " WHERE "
		
		If UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
			sqlSelecao = sqlSelecao & " cdCargo In ("
			' SelecaoCargo is read from index 1. The first four characters of each entry, trimmed,
			' form the position code, so "12  Name" gives 12, and codes are joined with ", ".
			For K = 1 To UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1)
				If K > 1 Then sqlSelecao = sqlSelecao & ", "
				sqlSelecao = sqlSelecao & Trim(Mid(dadosSelecaoFuncionario.SelecaoCargo(K), 1, 4))
			Next 
			sqlSelecao = sqlSelecao & ")"
		End If
		
		If locTiposCargo <> "" Then
			' AND is placed only when both the position filter and the type filter are present.
			If UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then sqlSelecao = sqlSelecao & " AND "
			sqlSelecao = sqlSelecao & " cdTipoCargo in (" & locTiposCargo & ")"
		End If
		
		' Ordering is added only in lotação mode. "A" sorts by description before code and by name
		' before matricula, and the other value sorts by codes first. The break logic below relies
		' on rows of the same type, position, lotação and situation being adjacent.
		If optImprimeLotacao.Value Then
			If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
				sqlSelecao = sqlSelecao & " order by cdTipoCargo, dsCargo, cdcargo, cdLotacao, cdSituacaoContrato, sqVaga, nmFuncionario, cdmatricula, sqContrato, cdtiporegistro"
			Else
				sqlSelecao = sqlSelecao & " order by cdTipoCargo, cdcargo, dsCargo, cdLotacao, cdSituacaoContrato, sqVaga, cdmatricula, nmFuncionario, sqContrato, cdtiporegistro"
			End If
		End If
		
		
		If Not supCreateRecordset(sqlSelecao, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2, glbPlataforma, snpRelatorio) Then Exit Sub
		
		
		' An empty result shows a message and falls through to the cleanup at Fim.
		If snpRelatorio.EOF Then
			supSMsgBox("Não existem dados para impressão.", 48)
		Else
			
			' The header text is a series of <@...@> segments: company name, a blank, and the
			' reference month. If initialisation fails, printing is skipped and cleanup runs.
			If Not supInicializaRelatorio(92, "<@" & glbNomeEmpresa & "@><@ @><@Data Ref. " & Format6(LocDataReferencia, "mm/yyyy", 0, 0) & "@>", Nothing) Then GoTo Fim
			
			locTotalOrcadas = 0
			locTotalOcupadas = 0
			locTotalOrcadasRel = 0
			locTotalOcupadasRel = 0
			locImprimeTotal = True
			' locLinha is the 132-column line buffer. Every supMontaLinha call writes a field at a
			' column in it, and the rightmost field (the contract at column 129, 3 wide) ends at
			' column 131.
			locLinha = Space(132)
			' glbSaltouPagina starts True, so the first row triggers the header block.
			glbSaltouPagina = True
			locCdCargoAnterior = 0
			locVlrTotalCargo = 0
			
			locSaltarDePagina = 0
			locQuebrouCargo = 0
			locOcupadasLotacao = 0
			locOrcadasLotacao = 0
			' The first row's position is analysed before the loop so the break state starts from
			' that position.
			If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
				Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
			End If
			
			' This primes the per-position state that the loop refreshes on every position change.
			' LocQtdVagas holds the budgeted slots up to LocDataReferencia, LocOcupadasNoPeriodo
			' holds the slots occupied in the row's lotação, and LocCargoFuncao holds the
			' quadro-control flag. locTotalOrcadas accumulates across positions, while
			' locTotalOcupadas is overwritten each time.
			If Not snpRelatorio.EOF Then
				locTipoCargoAnt = snpRelatorio("cdtipocargo").Value
				locCargoAnt = CShort(snpRelatorio("cdCargo").Value)
				locVagaAtual = 1
				LocQtdVagas = locQuadroVagas.RetornaQuantidadeVagas(CShort(snpRelatorio("cdCargo").Value), LocDataReferencia, "<=")
				LocOcupadasNoPeriodo = locQuadroVagas.RetornaQuantidadeVagasOcupadasLotacao(CShort(snpRelatorio("cdCargo").Value), LocDataReferencia, snpRelatorio("cdLotacao").Value)
				LocCargoFuncao = locQuadroVagas.RetornaControleQuadroVagas(CShort(snpRelatorio("cdCargo").Value), 2, False)
				
				locVagasOrcadasCargo = LocQtdVagas
				locTotalOrcadas = locTotalOrcadas + locVagasOrcadasCargo
				locTotalOcupadas = LocOcupadasNoPeriodo
			End If
			
			' Rows are processed until EOF or until glbRelatorioCancelado becomes True.
			Do While Not snpRelatorio.EOF And Not glbRelatorioCancelado
				
				' A type change sets locCargoAnt to -2, so the position test below treats the row
				' as a new position unless cdCargo is -2. locSituacaoAnt -1 forces the situation
				' line to reprint.
				If locTipoCargoAnt <> snpRelatorio("cdtipocargo").Value Then
					locSituacaoAnt = -1
					locCargoAnt = -2
				End If
				
				' On a position change, the previous position's remaining blank slots are printed
				' first, but only in analytic mode for controlled positions when the blank-line
				' option is checked.
				If locCargoAnt <> snpRelatorio("cdCargo").Value Then
					locSituacaoAnt = -1
					If dadosSelecaoFuncionario.inAnalitico Then
						If LocCargoFuncao And chkLinhaVaga.Value = System.Windows.Forms.CheckState.Checked Then
							' The blank lines run up to the larger of occupied and budgeted
							' counts. With 5 budgeted, 3 occupied and locVagaAtual at 4, slots 4
							' and 5 print. If no slot was counted as occupied, numbering restarts
							' at 1.
							locTamLinha = If(LocOcupadasNoPeriodo > LocQtdVagas, LocOcupadasNoPeriodo, LocQtdVagas)
							If locVagasOcupadasCargo = 0 Then locVagaAtual = 1
							For i = locVagaAtual To locTamLinha
								
								Call supMontaLinha(locLinha, Format6(i, "####", 0, 0), 4, "D", 10)
								Call supMontaLinha(locLinha, "______-_", 8, "D", 16)
								Call supMontaLinha(locLinha, "/__", 3, "E", 24)
								Call supMontaLinha(locLinha, String6(30, "_"), 30, "E", 28)
								Call supImprimeLinha(locLinha, "")
								
								VerificaImpressaoCabecalho()
							Next 
						End If
					End If
					
					' The previous lotação is closed before the position state switches.
					' locLotacaoAnt is cleared so the first row of the new position prints its
					' lotação header.
					QuebraLotacao()
					
					locTipoCargoAnt = snpRelatorio("cdtipocargo").Value
					locCargoAnt = CShort(snpRelatorio("cdCargo").Value)
					locLotacaoAnt = ""
					Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
					locVagaAtual = 1
					LocQtdVagas = locQuadroVagas.RetornaQuantidadeVagas(CShort(snpRelatorio("cdCargo").Value), LocDataReferencia, "<=")
					LocOcupadasNoPeriodo = locQuadroVagas.RetornaQuantidadeVagasOcupadasLotacao(CShort(snpRelatorio("cdCargo").Value), LocDataReferencia, snpRelatorio("cdLotacao").Value)
					LocCargoFuncao = locQuadroVagas.RetornaControleQuadroVagas(CShort(snpRelatorio("cdCargo").Value), 2, False)
					
					locVagasOrcadasCargo = LocQtdVagas
					locTotalOrcadas = locTotalOrcadas + locVagasOrcadasCargo
					locTotalOcupadas = LocOcupadasNoPeriodo
				End If
				' When both break options are on, every row is analysed, not only the first row of
				' a position.
				If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
					Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
				End If
				' A pending page skip emits a form feed (character 12) and asks for the header on
				' the new page.
				If LocNivelCabecalho > 0 Then
					If locSaltarDePagina Then
						Call supImprimeLinha(Chr6(12S), "")
						glbSaltouPagina = True
						locSaltarDePagina = 0
						locImprimeCabecalho = True
						
					End If
				End If
				
				
				If glbRelatorioCancelado Then Exit Do
				
				' When the header is requested in the middle of a page (glbSaltouPagina is False),
				' two blank lines separate it first. The position name is printed under the break
				' option, and in lotação-sequence mode only when the header level is 0. Without a
				' header, the name still prints when locQuebrouCargo is nonzero.
				If glbSaltouPagina Or locImprimeCabecalho Then
					locImprimeCabecalho = False
					If glbSaltouPagina = 0 Then
						Call supImprimeLinha("", "")
						Call supImprimeLinha("", "")
					End If
					If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
						If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
							If LocNivelCabecalho = 0 Then
								Call ImprimeNomeCargo(CShort(snpRelatorio("cdCargo").Value), LeituraCargo(snpRelatorio("cdCargo").Value))
							End If
						Else
							Call ImprimeNomeCargo(CShort(snpRelatorio("cdCargo").Value), LeituraCargo(snpRelatorio("cdCargo").Value))
						End If
					End If
				Else
					If locQuebrouCargo Then
						Call ImprimeNomeCargo(CShort(snpRelatorio("cdCargo").Value), LeituraCargo(snpRelatorio("cdCargo").Value))
					End If
				End If
				
				' A lotação change in lotação mode closes the previous lotação. It then prints the
				' masked code, a dash and the lotação name in 80 columns from column 1.
				If locLotacaoAnt <> snpRelatorio("cdLotacao").Value And optImprimeLotacao.Value Then
					QuebraLotacao()
					VerificaImpressaoCabecalho()
					Call supMontaLinha(locLinha, supEditaMascara(snpRelatorio("cdLotacao").Value, LocMascara) & "-" & LeituraLotacao(snpRelatorio("cdLotacao").Value, glbcdOrganogramaPrincipal), 80, "E", 1)
					Call supImprimeLinha(locLinha, "")
					locLotacaoAnt = snpRelatorio("cdLotacao").Value
				End If
				
				If glbRelatorioCancelado Then Exit Do
				
				' 25/02/2016 - Projeto 21640
				If snpRelatorio("cdMatricula").Value > 0 Then
					' A row with a matricula counts as one occupied slot when its cdTipoRegistro
					' is neither 2 nor 3, funMatriculaPossuiVacancia is False for the period, and
					' its cargo;matricula;contrato key differs from the last one counted. Two
					' consecutive rows keyed "12;4501;1" therefore count once. Only the last key
					' is kept, so repeats that are not adjacent count again. Type 2 rows subtract
					' one from both counters, and type 3 rows change nothing.
					If snpRelatorio("cdTipoRegistro").Value <> 2 And snpRelatorio("cdTipoRegistro").Value <> 3 And Not funMatriculaPossuiVacancia(snpRelatorio("cdMatricula").Value, snpRelatorio("Sqcontrato").Value, snpRelatorio("cdCargo").Value, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte) And locMatAtual <> snpRelatorio("cdCargo").Value & ";" & snpRelatorio("cdMatricula").Value & ";" & snpRelatorio("Sqcontrato").Value Then
						locOcupadasLotacao = locOcupadasLotacao + 1
						locVagasOcupadasCargo = locVagasOcupadasCargo + 1
						locMatAtual = snpRelatorio("cdCargo").Value & ";" & snpRelatorio("cdMatricula").Value & ";" & snpRelatorio("Sqcontrato").Value
					ElseIf snpRelatorio("cdTipoRegistro").Value = 2 Then
						locOcupadasLotacao = locOcupadasLotacao - 1
						locVagasOcupadasCargo = locVagasOcupadasCargo - 1
					End If
				End If
				
				
				' A situation line prints when cdSituacaoContrato changes, in analytic mode only.
				' The stored value is updated in either mode.
				If locSituacaoAnt <> snpRelatorio("cdSituacaoContrato").Value Then
					If dadosSelecaoFuncionario.inAnalitico Then
						Call supMontaLinha(locLinha, snpRelatorio("dsSituacaoContrato").Value, 50, "E", 7)
						Call supImprimeLinha(locLinha, "")
					End If
					locSituacaoAnt = snpRelatorio("cdSituacaoContrato").Value
				End If
				
				
				' Detail lines branch on sqVaga. A value of 0 prints without slot handling, a
				' value equal to locVagaAtual prints in sequence, and any other value is a gap.
				If dadosSelecaoFuncionario.inAnalitico Then
					If snpRelatorio("sqVaga").Value = 0 Then
						If snpRelatorio("cdMatricula").Value > 0 Then
							' 25/02/2016 - Projeto 21640
							If snpRelatorio("cdTipoRegistro").Value = 2 Or snpRelatorio("cdTipoRegistro").Value = 3 Then
								If snpRelatorio("cdTipoRegistro").Value = 2 Then
									Call supMontaLinha(locLinha, "......Substituído por:", 22, "E", 85)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
									Call supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
								Else
									Call supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy", 0, 0), 10, "E", 84)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy", 0, 0), 10, "E", 97)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)
									If snpRelatorio("cdMatriculaTitular").Value > 0 Then
										If snpRelatorio("cdMatricula").Value <> snpRelatorio("cdMatriculaTitular").Value Then
											Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
											Call supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
										End If
									End If
								End If
								Call supImprimeLinha(locLinha, "")
							Else
								' An occupant line places the slot at column 1, the matricula at 4
								' and the contract at 12. The name, prefixed by locMarca and cut
								' to 26 characters, goes at 18, followed by the admission,
								' concurso, regime, function dates, function position and titular
								' fields. The "@@@@@@-@" mask turns 12345678 into 123456-7.
								Call supMontaLinha(locLinha, Format6(snpRelatorio("sqVaga").Value, "####", 0, 0), 4, "D", 1)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0), 8, "D", 4)
								Call supMontaLinha(locLinha, "/" & snpRelatorio("Sqcontrato").Value, 3, "E", 12)
								Call supMontaLinha(locLinha, locMarca & Mid(snpRelatorio("nmFuncionario").Value, 1, 26), 30, "E", 18)
								
								Call supMontaLinha(locLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "E", 48)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("DtConcurso").Value, "dd/mm/yyyy", 0, 0), 10, "E", 60)
								Call supMontaLinha(locLinha, snpRelatorio("tpRegime").Value, 11, "E", 72)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy", 0, 0), 10, "E", 84)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy", 0, 0), 10, "E", 97)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)
								If snpRelatorio("cdMatriculaTitular").Value > 0 Then
									Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
									Call supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
								End If
								
								Call supImprimeLinha(locLinha, "")
							End If
						End If
					ElseIf locVagaAtual = snpRelatorio("sqVaga").Value Then
						If snpRelatorio("cdMatricula").Value > 0 Then
							' 22/02/2016 - Projeto 21640
							If snpRelatorio("cdTipoRegistro").Value = 2 Or snpRelatorio("cdTipoRegistro").Value = 3 Then
								If snpRelatorio("cdTipoRegistro").Value = 2 Then
									Call supMontaLinha(locLinha, "......Substituído por:", 22, "E", 85)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
									Call supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
								Else
									Call supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy", 0, 0), 10, "E", 84)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy", 0, 0), 10, "E", 97)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)
									If snpRelatorio("cdMatriculaTitular").Value > 0 Then
										If snpRelatorio("cdMatricula").Value <> snpRelatorio("cdMatriculaTitular").Value Then
											Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
											Call supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
										End If
									End If
								End If
								Call supImprimeLinha(locLinha, "")
								' A nonblank locMarca adds a Vacância line and then the absence
								' dates from locDtInicioAfastamento and locDtFimfastamento. Rows
								' with sqVaga 0 never print these lines.
								If Trim(locMarca) <> "" Then
									Call supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
									Call supImprimeLinha(locLinha, "")
									Call supMontaLinha(locLinha, Format6(locDtInicioAfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 84)
									Call supMontaLinha(locLinha, Format6(locDtFimfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 97)
									Call supImprimeLinha(locLinha, "")
								End If
							Else
								Call supMontaLinha(locLinha, Format6(snpRelatorio("sqVaga").Value, "####", 0, 0), 4, "D", 1)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0), 8, "D", 4)
								Call supMontaLinha(locLinha, "/" & snpRelatorio("Sqcontrato").Value, 3, "E", 12)
								Call supMontaLinha(locLinha, locMarca & Mid(snpRelatorio("nmFuncionario").Value, 1, 26), 30, "E", 18)
								
								Call supMontaLinha(locLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "E", 48)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("DtConcurso").Value, "dd/mm/yyyy", 0, 0), 10, "E", 60)
								Call supMontaLinha(locLinha, snpRelatorio("tpRegime").Value, 11, "E", 72)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy", 0, 0), 10, "E", 84)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy", 0, 0), 10, "E", 97)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)
								If snpRelatorio("cdMatriculaTitular").Value > 0 Then
									Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
									Call supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
								End If
								
								Call supImprimeLinha(locLinha, "")
							End If
						End If
					Else
						If chkLinhaVaga.Value = System.Windows.Forms.CheckState.Checked Then
							For i = locVagaAtual To (snpRelatorio("sqVaga").Value - 1)
								
								Call supMontaLinha(locLinha, Format6(i, "####", 0, 0), 4, "D", 10)
								Call supMontaLinha(locLinha, "______-_", 8, "D", 16)
								Call supMontaLinha(locLinha, "/__", 3, "E", 24)
								Call supMontaLinha(locLinha, String6(30, "_"), 30, "E", 28)
								Call supImprimeLinha(locLinha, "")
								
								VerificaImpressaoCabecalho()
							Next 
						End If
						' The expected slot jumps to this row's sqVaga. The increment after
						' MoveNext then makes the next expected slot sqVaga plus 1.
						locVagaAtual = snpRelatorio("sqVaga").Value
						If snpRelatorio("cdMatricula").Value > 0 Then
							' 25/02/2016 - Projeto 21640
							If snpRelatorio("cdTipoRegistro").Value = 2 Or snpRelatorio("cdTipoRegistro").Value = 3 Then
								If snpRelatorio("cdTipoRegistro").Value = 2 Then
									Call supMontaLinha(locLinha, "......Substituído por:", 22, "E", 85)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
									Call supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
								Else
									Call supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy", 0, 0), 10, "E", 84)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy", 0, 0), 10, "E", 97)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)
									Call supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)
									If snpRelatorio("cdMatriculaTitular").Value > 0 Then
										If snpRelatorio("cdMatricula").Value <> snpRelatorio("cdMatriculaTitular").Value Then
											Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
											Call supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
										End If
									End If
								End If
								Call supImprimeLinha(locLinha, "")
								If Trim(locMarca) <> "" Then
									Call supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
									Call supImprimeLinha(locLinha, "")
									Call supMontaLinha(locLinha, Format6(locDtInicioAfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 84)
									Call supMontaLinha(locLinha, Format6(locDtFimfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 97)
									Call supImprimeLinha(locLinha, "")
								End If
							Else
								Call supMontaLinha(locLinha, Format6(snpRelatorio("sqVaga").Value, "####", 0, 0), 4, "D", 1)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0), 8, "D", 4)
								Call supMontaLinha(locLinha, "/" & snpRelatorio("Sqcontrato").Value, 3, "E", 12)
								Call supMontaLinha(locLinha, locMarca & Mid(snpRelatorio("nmFuncionario").Value, 1, 26), 30, "E", 18)
								
								Call supMontaLinha(locLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "E", 48)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("DtConcurso").Value, "dd/mm/yyyy", 0, 0), 10, "E", 60)
								Call supMontaLinha(locLinha, snpRelatorio("tpRegime").Value, 11, "E", 72)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy", 0, 0), 10, "E", 84)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy", 0, 0), 10, "E", 97)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)
								Call supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)
								If snpRelatorio("cdMatriculaTitular").Value > 0 Then
									Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
									Call supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
								End If
								
								Call supImprimeLinha(locLinha, "")
								If Trim(locMarca) <> "" Then
									Call supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
									Call supImprimeLinha(locLinha, "")
									Call supMontaLinha(locLinha, Format6(locDtInicioAfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 84)
									Call supMontaLinha(locLinha, Format6(locDtFimfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 97)
									Call supImprimeLinha(locLinha, "")
								End If
							End If
						End If
					End If
					
					Call VerificaImpressaoCabecalho()
				End If
				
				' Every row, including rows with sqVaga 0 and type 2 or 3 rows, adds one to
				' locVlrTotalCargo and advances locVagaAtual.
				locVlrTotalCargo = locVlrTotalCargo + 1
				Call VerificaImpressaoCabecalho()
				snpRelatorio.MoveNext()
				locVagaAtual = locVagaAtual + 1
			Loop 
			' The in-loop blank slots print only on a position change, so the last position's
			' remaining slots are printed here with the same rule. This version does not check for
			' a header between lines.
			If dadosSelecaoFuncionario.inAnalitico Then
				If LocCargoFuncao And chkLinhaVaga.Value = System.Windows.Forms.CheckState.Checked Then
					locTamLinha = If(LocOcupadasNoPeriodo > LocQtdVagas, LocOcupadasNoPeriodo, LocQtdVagas)
					If locVagasOcupadasCargo = 0 Then locVagaAtual = 1
					For i = locVagaAtual To locTamLinha
						
						Call supMontaLinha(locLinha, Format6(i, "####", 0, 0), 4, "D", 10)
						Call supMontaLinha(locLinha, "______-_", 8, "D", 16)
						Call supMontaLinha(locLinha, "/__", 3, "E", 24)
						Call supMontaLinha(locLinha, String6(30, "_"), 30, "E", 28)
						Call supImprimeLinha(locLinha, "")
						
					Next 
				End If
			End If
			' The last lotação is totalled here, because its break never occurs inside the loop.
			' Free slots are budgeted minus occupied, so 10 budgeted and 7 occupied print 3.
			If optImprimeLotacao.Value Then
				locOrcadasLotacao = BuscaOrcadasLotacao(locCargoAnt, locLotacaoAnt)
				Call supMontaLinha(locLinha, "  Total da Lotação..........:", 29, "E", 1)
				Call supMontaLinha(locLinha, Format6(locOrcadasLotacao, "###,##0", 0, 0), 7, "D", 28)
				Call supMontaLinha(locLinha, Format6(locOcupadasLotacao, "###,##0", 0, 0), 7, "D", 38)
				Call supMontaLinha(locLinha, Format6(locOrcadasLotacao - locOcupadasLotacao, "###,##0", 0, 0), 7, "D", 47)
				Call supImprimeLinha(locLinha, "")
				locOcupadasLotacao = 0
			End If
			' The recordset is at EOF and no row field can be read, so 0 is passed instead of a
			' row's position code.
			Call Analisar_Quebra_De_Cargo(0)
			Call TotalGeral()
			
			Call supFinalizaRelatorio(Nothing)
		End If
		
' Fim is reached after a normal run, after an empty result, or when report initialisation fails.
' With errors ignored, each close and the deletion of the work table run even if an earlier step
' raises an error.
Fim: 
		On Error Resume Next
		
		snpRelatorio.Close()
		
		
		LocpsCargo.Close()
		If TabWorkFuncionario <> "Funcionario" Then
			subTabWorkFuncionarioDelecao(TabWorkFuncionario)
		End If
		On Error GoTo 0
		' The mouse pointer is restored and the form is cleared on every path that reaches Fim.
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Call supLimpaForm(MyBase.Form)
	End Sub
End Class
