' Builds the employee selection for the transport-voucher calculation and returns a SQL fragment
' that limits a query on the table named by PTabela to the selected contracts. Selection settings
' come from the shared dadosSelecaoFuncionario. The selected (cdMatricula, sqContrato) pairs are
' written to TMPSELECAOMATRICULA under the current glbCdUsuario/glbNrUsuario pair. The chosen mode
' (T, O, M, E or I) decides which rows are collected, first into a per-call work table and then
' into TMPSELECAOMATRICULA. After that, an "except" inversion and a saved filter from
' glbArrayFiltro may still change the set. The returned " AND EXISTS (...)" text only works once
' these rows are in place, so callers must run it before using the fragment.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrCalculoValeTransp
	Inherits SULibrary.SUControlador
	
	
	''' <summary>
	''' PTabela must name a table with cdMatricula, sqContrato, dtAdmissao, dtCalcRescisao,
	''' inSituacaoFuncional and the other columns the fragments reference. When any required
	''' database call fails, Exit Function runs before a result is assigned, so the return value is
	''' Nothing. Once the fragment has been assigned near the end, a later early exit still returns
	''' it.
	''' </summary>
	Function funSQLSelecao2(ByVal PTabela As String) As String
		
		' Scratch SQL buffer that is reused in turn for the probe query, the mode-specific
		' selects, the except-mode statements and, finally, the returned fragment.
		Dim sSQL_Aux As String = ""
		Dim sSql As String = ""
		Dim sDtInicio As String = ""
		Dim sDtFim As String = ""
		Dim sSituacoes As String = ""
		' Main select of the mode path; only the text from its first FROM onward is reused when
		' rows are inserted into TMPSELECAOMATRICULA.
		Dim sSQLSelecao As String = ""
		' Both work-table names are built from Timer6 formatted to six digits plus the user code
		' and number, so different users get different names. The two tables created in one call
		' differ only by their prefix.
		Dim sTabelaOrigemKEY As String = ""
		Dim sTmpFuncionario As String = ""
		Dim sSQLTemp As String = ""
		
		'herdados
		Dim nrRegistros As Short
		Dim nroRegs As Short
		Dim lContador As Short
		Dim bExisteTmpFuncica As Boolean
		Dim ra As VBLibrary.DAORecordset
		
		Dim bTabelaFuncionario As Boolean
		' Used as a True/False flag even though it is a Short; it records whether the
		' company-payment condition opened the parenthesis, so the entity-payment condition knows
		' whether to add OR or to open its own AND group.
		Dim bPagtoEmpresa As Short
		Dim bPagtoEntidade As Boolean
		Dim bPonto As Short
		
		Dim cdOrganograma As Short
		Dim inSituacaoFuncional As String
		Dim bAtualizaTMPSELECAOMATRICULA As Short
		
		Dim inOpcao As Short
		' A value of -1 switches to "except" mode: the result becomes every eligible contract that
		' the user did NOT pick.
		Dim bSelecionaExceto As Short = dadosSelecaoFuncionario.inSelecionaExceto
		
		
		'gerando uma tabela temporária para utilizar durante todo o processamento
		sTmpFuncionario = "WorkTab" & Format6(Timer6(), "000000") & glbCdUsuario & glbNrUsuario
		
		'gerando uma tabela temporária para utilizar durante todo o processamento
		sTabelaOrigemKEY = "WorkFunc" & Format6(Timer6(), "000000") & glbCdUsuario & glbNrUsuario
		
		'pega a data de inicio da competencia
		If IsDate6(dadosSelecaoFuncionario.dtDe) Then
			' The competence start is forced to the first day of the month of dtDe, so any day
			' inside a month gives "01/" followed by that month and year.
			sDtInicio = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
		Else
			' Without a valid dtDe, the reference date is used as it is, day included, rather than
			' being moved to the first of the month.
			sDtInicio = Format6(glbDtRef, "dd/mm/yyyy")
		End If
		
		'pega a data de término da competencia
		If IsDate6(dadosSelecaoFuncionario.dtAte) Then
			' sDtFim also holds the first of its month. The later expression DateAdd("m",1)
			' followed by DateAdd("d",-1) turns it into the last day of that month; for a February
			' in a leap year, this gives the 29th.
			sDtFim = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
		Else
			sDtFim = Format6(glbDtRef, "dd/mm/yyyy")
		End If
		
		sSQL_Aux = "SELECT * " & vbNewLine & "                        FROM Escala " & vbNewLine & "                       WHERE inDataPonto = -1"
		
		' The opened rows are never read; the only effect of this probe on Escala is that a failed
		' open ends the function with no result.
		If Not supCreateRecordset(sSQL_Aux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenSnapshot, glbPlataforma, ra) Then Exit Function
		If ra.EOF Then
		End If
		ra.Close()
		
		If bPonto Then
			' The start month is always prepared, and the end month is prepared only when its
			' yyyy/mm differs from the start, so a single-month competence triggers a single call.
			Call Calendario_A0_MatrizEscala(sDtInicio, 0)
			
			If Format6(sDtInicio, "yyyy/mm") <> Format6(sDtFim, "yyyy/mm") Then
				Call Calendario_A0_MatrizEscala(sDtFim, 0)
			End If
		End If
		
		' Builds a comma list of the ticked situation codes. For example, flags 1 and 3 give
		' "1,3," and the trim below leaves "1,3". With no flag ticked, "-1" is used so the IN
		' (...) list is never empty.
		If dadosSelecaoFuncionario.inSituacaoFuncional(1) Then sSituacoes = "1,"
		If dadosSelecaoFuncionario.inSituacaoFuncional(2) Then sSituacoes = sSituacoes & "2,"
		If dadosSelecaoFuncionario.inSituacaoFuncional(3) Then sSituacoes = sSituacoes & "3,"
		If sSituacoes = "" Then sSituacoes = "-1,"
		sSituacoes = Mid(sSituacoes, 1, Len6(sSituacoes) - 1)
		
		' Clears this user's previous selection so the rows inserted later are the only ones
		' present. Flag 128 is passed and a failure is ignored.
		sSQL_Aux = "DELETE FROM TMPSELECAOMATRICULA" & vbNewLine & "                         WHERE cdUsuario = " & glbCdUsuario & vbNewLine & "                           AND nrUsuario = " & glbNrUsuario
		
		If Not supCreateRecordset(sSQL_Aux, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then
		End If
		
		sSQL_Aux = ""
		'cria novo array de filtros para receber o filtro selecionado na tela de seleção
		If dadosSelecaoFuncionario.cdFiltro = 0 Then
			' An array with a single element at index 0 has UBound 0. Every filter loop below
			' starts at 1, so this means "no filter".
			ReDim glbArrayFiltro(0)
		Else
			' Only AtualizaFiltro values 3 and 4 reload the filter. With any other value,
			' glbArrayFiltro keeps whatever an earlier call left in it.
			If dadosSelecaoFuncionario.AtualizaFiltro = 3 Or dadosSelecaoFuncionario.AtualizaFiltro = 4 Then
				
				'Esta rotina carrega o filtro selecionado em um array global de estruturas(glbArrayFiltro)
				
				'Podendo este filtro ser somente para funcionários,
				'incluindo ou não calculos de uma rotina.
				
				ReDim glbArrayFiltro(0)
				Call CarregaFiltro(dadosSelecaoFuncionario.cdFiltro)
				
			End If
			
		End If
		
		' Mode T goes through this branch when the user is local, has a functional indicator, or
		' has a filter loaded. It starts from every contract with cdMatricula > 0, and the common
		' conditions after the mode block narrow it down.
		If ((dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T") And (LIB_UsuarioLocal() Or LIB_UsuarioIndicadorFuncional(glbCdUsuario) Or (UBound6(glbArrayFiltro, 1) > 0))) Then
			sSQL_Aux = "SELECT " & PTabela & ".CdMatricula, " & PTabela & ".SqContrato " & vbNewLine & "                         FROM " & PTabela
			sSQLSelecao = sSQL_Aux & " WHERE cdMatricula > 0 "
		Else
			' The fragment starts with " AND (" so that it can be appended to an existing WHERE.
			' It keeps contracts admitted on or before the last day of the end month whose
			' situation is in the ticked list. Date literals use the #mm/dd/yyyy# form.
			sSQL_Aux = sSQL_Aux & " AND (" & vbNewLine & "                            " & PTabela & ".dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, sDtFim)), "mm/dd/yyyy") & "# " & vbNewLine & "                         )" & vbNewLine & "                     AND (" & vbNewLine & "                            " & PTabela & ".inSituacaoFuncional IN (" & sSituacoes & ")" & vbNewLine & "                            "
			If dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
				' Situation flag 4 widens the situation test to include judicial-pension
				' contracts, whatever their inSituacaoFuncional value.
				sSQL_Aux = sSQL_Aux & String.Format(" OR {0}.inPensaoJudicial = -1", PTabela)
			Else
				sSQL_Aux = sSQL_Aux & ""
			End If
			sSQL_Aux = sSQL_Aux & vbNewLine & "                         )"
			
			If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
				' In plain mode T, only the condition fragment is returned; no work table is
				' created and TMPSELECAOMATRICULA keeps no rows for this user.
				funSQLSelecao2 = sSQL_Aux
				Exit Function
				
			Else
				'cria a tabela temporária.
				If bSelecionaExceto = -1 Then
					
					' SELECT INTO with the cdMatricula = -1 predicate creates sTabelaOrigemKEY
					' with TMPSELECAOMATRICULA's columns, ready to hold the full set of eligible
					' contracts.
					sSQLTemp = "SELECT * INTO " & sTabelaOrigemKEY & " " & Chr(13) & Chr(10) & "                                 FROM TMPSELECAOMATRICULA WITH(NOLOCK) " & Chr(13) & Chr(10) & "                                WHERE cdMatricula = -1"
					
					If Not supCreateRecordset(sSQLTemp, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then Exit Function
					
					' Loads every contract of PTabela that passes the admission and situation
					' fragment, tagged with this user. This is the universe from which the user's
					' picks are later subtracted.
					sSQLTemp = "INSERT INTO " & sTabelaOrigemKEY & Chr(13) & Chr(10) & "                                    SELECT " & glbCdUsuario & " AS cdUsuario, " & glbNrUsuario & " AS nrUsuario, " & PTabela & ".cdMatricula, " & PTabela & ".sqContrato " & Chr(13) & Chr(10) & "                                      FROM " & PTabela & Chr(13) & Chr(10) & "                                     WHERE cdMatricula > 0"
					sSQLTemp = sSQLTemp & sSQL_Aux
					
					If Not supCreateRecordset(sSQLTemp, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then Exit Function
				End If
				
				sSQLSelecao = "DROP TABLE " & sTmpFuncionario
				
				If Not supCreateRecordset(sSQLSelecao, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then
					'Não aborta a função, pois a tabela não existe
				End If
				
				' Creates the work table sTmpFuncionario. The mode branches hand its name to
				' funSQLSelecao2_IncluiTmpSelecaoMatricula, and the EXISTS condition near the end
				' reads it.
				sSQLSelecao = "SELECT * INTO " & sTmpFuncionario & " " & Chr(13) & Chr(10) & "                        FROM TMPSELECAOMATRICULA WITH(NOLOCK)" & Chr(13) & Chr(10) & "                       WHERE cdMatricula = -1"
				
				If Not supCreateRecordset(sSQLSelecao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then Exit Function
				
				sSQL_Aux = "SELECT " & PTabela & ".CdMatricula, " & PTabela & ".SqContrato " & Chr(13) & Chr(10) & "                     FROM " & PTabela
				
				Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
					Case "O" 'SELEÇÃO ATRAVES DE ORGANOGRAMA
						bAtualizaTMPSELECAOMATRICULA = True
						
						' Seleciona todos os funcionários que participam de uma short definida do organograma.
						' Però também leva em cosideração as quebras organizacionais.
						If dadosSelecaoFuncionario.cdOrganograma > 100 Then
							' Organogram codes above 100 use the break table
							' TMPSELECAOMATRICULAQUEBRA for this user instead of Lotacao, and
							' matching is done on its cdLotacaoQuebra column.
							sSQL_Aux = sSQL_Aux & String.Format(", TMPSELECAOMATRICULAQUEBRA " & Chr(13) & Chr(10) & "                      WHERE {0}.cdMatricula = TMPSELECAOMATRICULAQUEBRA.cdMatriculaTMP " & Chr(13) & Chr(10) & "                        AND {1}.sqContrato  = TMPSELECAOMATRICULAQUEBRA.sqContratoTMP " & Chr(13) & Chr(10) & "                        AND cdUsuario = {2}" & Chr(13) & Chr(10) & "                        AND nrUsuario = {3}", PTabela, PTabela, glbCdUsuario, glbNrUsuario)
						Else
							If dadosSelecaoFuncionario.inConsideraLocalCCheque Then
								' inConsideraLocalCCheque selects which PTabela column
								' (cdLocalCCheque or cdLocal) is joined to Lotacao.cdLocal.
								sSQL_Aux = sSQL_Aux & String.Format(", Lotacao WHERE {0}.cdLocalCCheque = Lotacao.cdLocal ", PTabela)
							Else
								sSQL_Aux = sSQL_Aux & String.Format(", Lotacao WHERE {0}.cdLocal = Lotacao.cdLocal ", PTabela)
							End If
							
							sSQL_Aux = sSQL_Aux & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
						End If
						
						' Each chosen lotation code becomes a prefix match using the "*" wildcard,
						' and the matches are joined by OR inside one AND group. For example,
						' codes "01" and "02" give AND (Lotacao.cdLotacao LIKE "01*" OR
						' Lotacao.cdLotacao LIKE "02*"). Quotes in the codes are doubled.
						For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
							If lContador = 1 Then
								sSQL_Aux = sSQL_Aux & " AND ("
							Else
								sSQL_Aux = sSQL_Aux & " OR "
							End If
							If dadosSelecaoFuncionario.cdOrganograma > 100 Then
								sSQL_Aux = sSQL_Aux & "TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra LIKE """ & supDuplicaAspas(Trim(dadosSelecaoFuncionario.SelecaoLotacao(lContador))) & "*"""
							Else
								sSQL_Aux = sSQL_Aux & "Lotacao.cdLotacao LIKE """ & supDuplicaAspas(Trim(dadosSelecaoFuncionario.SelecaoLotacao(lContador))) & "*"""
							End If
						Next 
						sSQL_Aux = sSQL_Aux & ")"
						
						sSQLSelecao = sSQL_Aux
						' If the helper returns False, the function ends with no result.
						If funSQLSelecao2_IncluiTmpSelecaoMatricula(sSQLTemp, sTmpFuncionario, PTabela, sSQLSelecao) = False Then Exit Function
							   
					Case "M" 'SELEÇÃO ATRAVES DE MATRÍCULAS
						 
						bAtualizaTMPSELECAOMATRICULA = True
						' In mode M, each picked matricula/contract pair is inserted straight into
						' TMPSELECAOMATRICULA, one INSERT per pair with the numbers concatenated
						' as they are, instead of going through the helper.
						For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
							sSql = "INSERT INTO TMPSELECAOMATRICULA " & Chr(13) & Chr(10) & "                                       (" & Chr(13) & Chr(10) & "                                          cdUsuario" & Chr(13) & Chr(10) & "                                          ,nrUsuario" & Chr(13) & Chr(10) & "                                          ,cdMatricula" & Chr(13) & Chr(10) & "                                          ,sqContrato" & Chr(13) & Chr(10) & "                                       ) " & Chr(13) & Chr(10) & "                                  VALUES" & Chr(13) & Chr(10) & "                                       (" & Chr(13) & Chr(10) & "                                          " & glbCdUsuario & Chr(13) & Chr(10) & "                                          ," & glbNrUsuario & Chr(13) & Chr(10) & "                                          ," & dadosSelecaoFuncionario.SelecaoMatricula(lContador).cdMatricula & Chr(13) & Chr(10) & "                                          ," & dadosSelecaoFuncionario.SelecaoMatricula(lContador).SqContrato & Chr(13) & Chr(10) & "                                       )"
							If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then Exit Function
						Next 
						
					Case "E" 'SELEÇÃO ATRAVES DE ENTIDADES
						   
						bAtualizaTMPSELECAOMATRICULA = True
						' Mode E joins HistoricoCedencia, the history of contracts ceded to or
						' received from entities, with PTabela; the WHERE clause is filled in by
						' the steps that follow.
						sSql = "SELECT " & PTabela & ".cdMatricula, " & PTabela & ".sqContrato" & Chr(13) & Chr(10) & "                                 FROM HistoricoCedencia, " & PTabela & Chr(13) & Chr(10) & "                                WHERE "
						
						For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
							
							' When the first entity is "0", the filter becomes cdEntidade > 0 (any
							' entity). A zero-valued entry after the first ends the list.
							' Otherwise the entry's numeric value is added to an IN list.
							If Val(dadosSelecaoFuncionario.SelecaoEntidade(lContador)) = 0 And lContador > 1 Then
								Exit For
								
							Else
								If dadosSelecaoFuncionario.SelecaoEntidade(lContador) = "0" Then
									sSql = sSql & " (HistoricoCedencia.cdEntidade > 0 "
									Exit For
									
								Else
									If lContador = 1 Then sSql = sSql & " HistoricoCedencia.cdEntidade IN ("
									sSql = sSql & Val(dadosSelecaoFuncionario.SelecaoEntidade(lContador)) & ","
								End If
							End If
						Next 
						
						' Drops the last character and closes the group. For example, entries
						' "5","7" give "IN (5,7," and then "IN (5,7) ". A leading "0" gives
						' "(HistoricoCedencia.cdEntidade > 0 ", which becomes
						' "(HistoricoCedencia.cdEntidade > 0) ".
						sSql = Mid(sSql, 1, Len6(sSql) - 1) & ") "
						
						If dadosSelecaoFuncionario.inPagtoEmpresa Then
							' Company payment maps to inPagamento = 0 and entity payment to
							' inPagamento = 1. When both are ticked, they are joined by OR inside
							' one parenthesis.
							sSql = sSql & " AND (inPagamento = 0"
							bPagtoEmpresa = True
						End If
						
						If dadosSelecaoFuncionario.inPagtoEntidade Then
							If bPagtoEmpresa Then
								sSql = sSql & " OR "
							Else
								sSql = sSql & " AND ("
							End If
							sSql = sSql & " inPagamento = 1"
						End If
						sSql = sSql & ")"
						
						' SE NA TELA DE SELEÇÃO O OPERADOR MARCOU PROFISSIONAL
						If dadosSelecaoFuncionario.inTipoMovimentacao = 1 Then
							' inTipoMovimentacao 1 keeps only cessions with inCedido = 1; any
							' other value keeps only those with inCedido = 0.
							sSql = sSql & " AND inCedido = 1"
						Else
							' SE NÃO, ELE MARCOU ENTIDADES
							sSql = sSql & " AND inCedido = 0"
						End If
						
						' PARA IDENTIFICAR QUE HAVERÁ VÍNCULO
						sSql = sSql & String.Format(" AND {0}.cdMatricula = HistoricoCedencia.cdMatricula" & Chr(13) & Chr(10) & "                                 AND {1}.sqContrato  = HistoricoCedencia.sqContrato", PTabela, PTabela)
						
						If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
							' When dismissed contracts are excluded, contracts with no
							' dtCalcRescisao are still kept. The ORs below also keep contracts
							' whose dismissal falls late enough.
							sSql = sSql & String.Format(" AND (" & Chr(13) & Chr(10) & "                                            (" & Chr(13) & Chr(10) & "                                               {0}.dtCalcRescisao IS NULL" & Chr(13) & Chr(10) & "                                            ) ", PTabela)
							
							'SE ESCOLHEU MOSTRA DEMITIDOS E DEMITIDOS MES
							If dadosSelecaoFuncionario.inDemitidosMes Then
								' Se não é por ponto
								If Not bPonto Then
									' With "dismissed in the month" ticked, a contract dismissed
									' on or after the competence start is kept. A contract
									' dismissed on the first day of the start month qualifies.
									sSql = sSql & String.Format(" OR (" & Chr(13) & Chr(10) & "                                                   {0}.dtCalcRescisao >= #{1}# " & Chr(13) & Chr(10) & "                                                )" & Chr(13) & Chr(10) & "                                           )", PTabela, Format6(sDtInicio, "mm/dd/yyyy"))
								Else
									sSql = sSql & String.Format(" OR EXISTS (" & Chr(13) & Chr(10) & "                                                          SELECT cdEscala " & Chr(13) & Chr(10) & "                                                            FROM TabelaEscala" & Chr(13) & Chr(10) & "                                                           WHERE TabelaEscala.cdEscala      = {0}.cdEscalaTrabalho" & Chr(13) & Chr(10) & "                                                             AND dtCalculo                  = #{1}#" & Chr(13) & Chr(10) & "                                                             AND {2}.dtCalcRescisao >=  dtPontoDe" & Chr(13) & Chr(10) & "                                                       )" & Chr(13) & Chr(10) & "                                             )", PTabela, Format6(sDtInicio, "mm/dd/yyyy"), PTabela)
								End If
								
								'caso contrario inclui só os que saiu antes ou depois da competencia
							Else
								' Se não é por ponto
								If Not bPonto Then
									' Without that option, only dismissals after the last day of
									' the start month are kept, so a contract dismissed on that
									' last day is left out.
									sSql = sSql & String.Format(" Or ({0}.dtCalcRescisao > #{1}# ))", PTabela, Format6(DateAdd6("d", -1, DateAdd6("m", 1, sDtInicio)), "mm/dd/yyyy"))
								Else
									sSql = sSql & String.Format(" OR EXISTS (" & Chr(13) & Chr(10) & "                                                          SELECT cdEscala FROM TabelaEscala" & Chr(13) & Chr(10) & "                                                           WHERE TabelaEscala.cdEscala    = {0}.cdEscalaTrabalho" & Chr(13) & Chr(10) & "                                                             AND dtCalculo                = #{1}#" & Chr(13) & Chr(10) & "                                                             AND {2}.dtCalcRescisao > dtPontoAte" & Chr(13) & Chr(10) & "                                                       )" & Chr(13) & Chr(10) & "                                             )", PTabela, Format6(sDtFim, "mm/dd/yyyy"), PTabela)
								End If
							End If
						End If
						
						'INCLUI A EMPRESA
						' Se não é por ponto
						If Not bPonto Then
							' Keeps contracts admitted by the last day of the end month.
							sSql = sSql & String.Format(" AND ({0}.dtAdmissao <= #{1}# )", PTabela, Format6(DateAdd6("d", -1, DateAdd6("m", 1, sDtFim)), "mm/dd/yyyy"))
						Else
							sSql = sSql & String.Format(" AND EXISTS (" & Chr(13) & Chr(10) & "                                                   SELECT cdEscala FROM TabelaEscala" & Chr(13) & Chr(10) & "                                                    WHERE TabelaEscala.cdEscala = {0}.cdEscalaTrabalho" & Chr(13) & Chr(10) & "                                                      AND dtCalculo             = #{1}#" & Chr(13) & Chr(10) & "                                                      AND {2}.dtAdmissao <= dtPontoAte" & Chr(13) & Chr(10) & "                                                 )", PTabela, Format6(sDtFim, "mm/dd/yyyy"), PTabela)
						End If
						
						'está etapa final serve para segregar o que já ta alocado em outra entidade dentro do período.
						' Se não é por ponto
						If Not bPonto Then
							' Keeps cessions whose period overlaps the competence from the start
							' to the end of the end month. The four ORs cover a cession that
							' begins inside it, one that ends inside it, one with no end that
							' began by the last day, and one that spans the whole competence.
							sSql = sSql & " And ((HistoricoCedencia.DtInicio Between #" & Format6(sDtInicio, "mm/dd/yyyy") & "# And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, sDtFim)), "mm/dd/yyyy") & "#)" & Chr(13) & Chr(10) & "                                      Or (HistoricoCedencia.DtFim    Between #" & Format6(sDtInicio, "mm/dd/yyyy") & "# And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, sDtFim)), "mm/dd/yyyy") & "#)" & Chr(13) & Chr(10) & "                                      Or (HistoricoCedencia.DtFim Is null And HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, sDtFim)), "mm/dd/yyyy") & "#)" & Chr(13) & Chr(10) & "                                      Or (HistoricoCedencia.DtFim >= #" & Format6(sDtInicio, "mm/dd/yyyy") & "# And HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, sDtFim)), "mm/dd/yyyy") & "#))"
						Else
							' The scale-based variant checks the same four overlap cases against
							' the dtPontoDe..dtPontoAte period of the TabelaEscala row for the
							' employee's scale, calculated at sDtFim.
							sSql = sSql & String.Format(" AND EXISTS (" & Chr(13) & Chr(10) & "                                                  SELECT cdEscala FROM TabelaEscala" & Chr(13) & Chr(10) & "                                                   WHERE TabelaEscala.cdEscala = {0}.cdEscalaTrabalho" & Chr(13) & Chr(10) & "                                                     AND  dtCalculo            = #{1}#" & Chr(13) & Chr(10) & "                                                     AND (" & Chr(13) & Chr(10) & "                                                            (" & Chr(13) & Chr(10) & "                                                               HistoricoCedencia.DtInicio BETWEEN TabelaEscala.dtPontoDe " & Chr(13) & Chr(10) & "                                                                                              AND TabelaEscala.dtPontoAte" & Chr(13) & Chr(10) & "                                                            )" & Chr(13) & Chr(10) & "                                                            OR " & Chr(13) & Chr(10) & "                                                            (" & Chr(13) & Chr(10) & "                                                               HistoricoCedencia.DtFim BETWEEN TabelaEscala.dtPontoDe " & Chr(13) & Chr(10) & "                                                                                           AND TabelaEscala.dtPontoAte" & Chr(13) & Chr(10) & "                                                            )" & Chr(13) & Chr(10) & "                                                            OR " & Chr(13) & Chr(10) & "                                                            (" & Chr(13) & Chr(10) & "                                                               HistoricoCedencia.DtFim IS NULL " & Chr(13) & Chr(10) & "                                                               AND HistoricoCedencia.DtInicio <= TabelaEscala.dtPontoAte" & Chr(13) & Chr(10) & "                                                            )" & Chr(13) & Chr(10) & "                                                            OR " & Chr(13) & Chr(10) & "                                                            (" & Chr(13) & Chr(10) & "                                                               HistoricoCedencia.DtFim        >= TabelaEscala.dtPontoDe" & Chr(13) & Chr(10) & "                                                               And HistoricoCedencia.DtInicio <= TabelaEscala.dtPontoAte" & Chr(13) & Chr(10) & "                                                            )" & Chr(13) & Chr(10) & "                                                         )" & Chr(13) & Chr(10) & "                                                   )", PTabela, Format6(sDtFim, "mm/dd/yyyy"))
						End If
						
						sSQLSelecao = sSql
						If funSQLSelecao2_IncluiTmpSelecaoMatricula(sSQLTemp, sTmpFuncionario, PTabela, sSQLSelecao) = False Then Exit Function
						
					Case "I" 'SELEÇÃO ATRAVES DE INDICADOR FUNCIONAL
						
						'Declaração da query de selação
						bAtualizaTMPSELECAOMATRICULA = True
						sSql = "Select " & PTabela & ".cdMatricula," & PTabela & ".sqContrato"
						
						sSQL_Aux = sSQL_Aux & " WHERE "
						
						If dadosSelecaoFuncionario.cdFilial = 0 Then
							
							' With cdFilial 0, a contract qualifies when it has an
							' IndicadorFuncionalFuncionario row for indicator nrNivelOrganograma
							' whose nrSequencia is among the chosen values.
							sSQL_Aux = sSQL_Aux & " (exists(Select cdIndicador from IndicadorFuncionalFuncionario "
							
							sSQL_Aux = sSQL_Aux & " WHERE IndicadorFuncionalFuncionario.cdMatricula =" & PTabela & ".cdMatricula"
							sSQL_Aux = sSQL_Aux & " And IndicadorFuncionalFuncionario.sqContrato =" & PTabela & ".sqContrato"
							
							sSQL_Aux = sSQL_Aux & " And cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
							sSQL_Aux = sSQL_Aux & " And ("
							
							For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
								sSQL_Aux = sSQL_Aux & " nrSequencia = " & Val(dadosSelecaoFuncionario.SelecaoLotacao(lContador)) & " Or "
							Next 
							
							' Removes the trailing " Or " (four characters) left by the loop and
							' closes the nrSequencia group.
							sSQL_Aux = Mid(sSQL_Aux, 1, Len6(sSQL_Aux) - 4) & ")"
							
							If dadosSelecaoFuncionario.inTipoSelecao.Value = "1" Then
								' inTipoSelecao "1" also accepts contracts that have no row at all
								' for this indicator.
								sSQL_Aux = sSQL_Aux & " Or Not exists("
								sSQL_Aux = sSQL_Aux & "Select cdIndicador from IndicadorFuncionalFuncionario "
								
								sSQL_Aux = sSQL_Aux & " WHERE IndicadorFuncionalFuncionario.cdMatricula =" & PTabela & ".cdMatricula"
								sSQL_Aux = sSQL_Aux & " And IndicadorFuncionalFuncionario.sqContrato =" & PTabela & ".sqContrato"
								
								sSQL_Aux = sSQL_Aux & " And cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma & ")"
							End If
							
							sSQL_Aux = sSQL_Aux & ")"
							
							sSQL_Aux = sSQL_Aux & ") "
							sSQLSelecao = sSQL_Aux
							If funSQLSelecao2_IncluiTmpSelecaoMatricula(sSQLTemp, sTmpFuncionario, PTabela, sSQLSelecao) = False Then Exit Function
							sSQL_Aux = sSQL_Aux & ") "
						Else
							' cdFilial picks the PTabela column to test (1 vinculo, 2 tipo de
							' cargo, 3 and 6 cdLocal, 5 cdCargo, 7 situação do contrato, 4 local
							' contábil). Each chosen value is sent to the helper as its own
							' single-value IN(...). For example, values "3","8" give two calls,
							' one with cdLocal In(3) and one with cdLocal In(8).
							Select Case dadosSelecaoFuncionario.cdFilial
								Case 1
									sSQL_Aux = sSQL_Aux & " cdVinculoEmpregaticio In("
									For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
										
										' glbParametro is a shared global used here only as
										' scratch space for the current value.
										glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(lContador)
										
										sSQLSelecao = sSQL_Aux & Val(glbParametro) & ")"
										
										If funSQLSelecao2_IncluiTmpSelecaoMatricula(sSQLTemp, sTmpFuncionario, PTabela, sSQLSelecao) = False Then Exit Function
										
									Next 
									
								Case 2
									sSQL_Aux = sSQL_Aux & " cdTipoCargoEmprego In("
									For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
										
										glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(lContador)
										
										sSQLSelecao = sSQL_Aux & Val(glbParametro) & ")"
										
										If funSQLSelecao2_IncluiTmpSelecaoMatricula(sSQLTemp, sTmpFuncionario, PTabela, sSQLSelecao) = False Then Exit Function
									Next 
									
								Case 3
									sSQL_Aux = sSQL_Aux & " cdLocal In("
									For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
										
										glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(lContador)
										
										sSQLSelecao = sSQL_Aux & Val(glbParametro) & ")"
										
										If funSQLSelecao2_IncluiTmpSelecaoMatricula(sSQLTemp, sTmpFuncionario, PTabela, sSQLSelecao) = False Then Exit Function
										
									Next 
								Case 4
									' busca organograma principal para achar o local contábil
									glbParametro = "Select cdOrganogramaContabil from TipoIntegracao"
									glbParametro = glbParametro & " where inIntegracaoPadrao = -1"
									
									If Not supCreateRecordset(glbParametro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenSnapshot, glbPlataforma, ra) Then Exit Function
									glbParametro = glbcdOrganogramaPrincipal
									
									'se a entidade estiver vazia
									If Not ra.EOF Then
										glbParametro = ra("cdOrganogramaContabil").Value
									End If
									ra.Close()
									
									' A contract qualifies when its cdLocal has a Lotacao row in
									' that organogram whose cdLocalContabil is the chosen value.
									sSQL_Aux = sSQL_Aux & " exists(Select Lotacao.cdLocal from Lotacao"
									sSQL_Aux = sSQL_Aux & " where cdOrganograma =" & Val(glbParametro)
									sSQL_Aux = sSQL_Aux & " And " & PTabela & ".cdLocal = Lotacao.cdLocal"
									
									sSQL_Aux = sSQL_Aux & " And Lotacao.cdLocalContabil In("
									
									For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
										glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(lContador)
										sSQLSelecao = sSQL_Aux & Val(glbParametro) & "))"
										If funSQLSelecao2_IncluiTmpSelecaoMatricula(sSQLTemp, sTmpFuncionario, PTabela, sSQLSelecao) = False Then Exit Function
									Next 
								Case 5
									sSQL_Aux = sSQL_Aux & " cdCargo In("
									For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
										glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(lContador)
										sSQLSelecao = sSQL_Aux & Val(glbParametro) & ")"
										If funSQLSelecao2_IncluiTmpSelecaoMatricula(sSQLTemp, sTmpFuncionario, PTabela, sSQLSelecao) = False Then Exit Function
									Next 
								Case 6
									sSQL_Aux = sSQL_Aux & " cdLocal In("
									
									For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
										glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(lContador)
										sSQLSelecao = sSQL_Aux & Val(glbParametro) & ")"
										If funSQLSelecao2_IncluiTmpSelecaoMatricula(sSQLTemp, sTmpFuncionario, PTabela, sSQLSelecao) = False Then Exit Function
									Next 
								Case 7
									sSQL_Aux = sSQL_Aux & " cdSituacaoContrato In("
									For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
										glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(lContador)
										sSQLSelecao = sSQL_Aux & Val(glbParametro) & ")"
										If funSQLSelecao2_IncluiTmpSelecaoMatricula(sSQLTemp, sTmpFuncionario, PTabela, sSQLSelecao) = False Then Exit Function
									Next 
							End Select
						End If
				End Select
				
				'determina matricula
				sSQL_Aux = sSQL_Aux & " WHERE "
				
				' Rebuilds the main select over all contracts with cdMatricula > 0. In modes O, E
				' and I, the rows collected in the work table only take part through the EXISTS
				' condition added below.
				sSQLSelecao = "Select " & PTabela & ".cdMatricula," & PTabela & ".sqContrato"
				sSQLSelecao = sSQLSelecao & " from " & PTabela
				sSQLSelecao = sSQLSelecao & " WHERE cdMatricula > 0 "
				
				'Matricula - Vinculo - Cargo - Categoria - Sit.Funcional - Etapa
				If UBound6(dadosSelecaoFuncionario.SelecaoVinculo, 1) > 0 Then
					sSQLSelecao = sSQLSelecao & " And "
					For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoVinculo, 1)
						If lContador = 1 Then
							sSQLSelecao = sSQLSelecao & " ("
						Else
							sSQLSelecao = sSQLSelecao & " Or "
						End If
						sSQLSelecao = sSQLSelecao & PTabela & ".cdVinculoEmpregaticio = " & Val(dadosSelecaoFuncionario.SelecaoVinculo(lContador))
					Next 
					sSQLSelecao = sSQLSelecao & ") "
				End If
				
				If UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
					sSQLSelecao = sSQLSelecao & " And "
					For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1)
						If lContador = 1 Then
							sSQLSelecao = sSQLSelecao & " ("
						Else
							sSQLSelecao = sSQLSelecao & " Or "
						End If
						
						' The first four characters of an entry are the cargo code. When the entry
						' contains "@", characters 6 to 11 hold a function code that is also
						' matched, unless that text is "Todas". For example, "0012@AB" gives
						' cdCargo = 12 And cdFuncaoCargo = "AB".
						If InStr(dadosSelecaoFuncionario.SelecaoCargo(lContador), "@") Then
							sSQLSelecao = sSQLSelecao & " ("
						End If
						sSQLSelecao = sSQLSelecao & PTabela & ".cdCargo = " & Val(Mid(dadosSelecaoFuncionario.SelecaoCargo(lContador), 1, 4))
						If (InStr(dadosSelecaoFuncionario.SelecaoCargo(lContador), "@") > 0) And (Mid(dadosSelecaoFuncionario.SelecaoCargo(lContador), 6, 6) <> "Todas") Then
							sSQLSelecao = sSQLSelecao & " And " & PTabela & ".cdFuncaoCargo = " & Chr(34) & supDuplicaAspas(Trim(Mid(dadosSelecaoFuncionario.SelecaoCargo(lContador), 6, 6))) & Chr(34) & ")"
						Else
							sSQLSelecao = sSQLSelecao & ") "
						End If
					Next 
					sSQLSelecao = sSQLSelecao & ") "
				End If
				
				If UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo, 1) > 0 Then
					
					glbParametro = ""
					sSQLSelecao = sSQLSelecao & " And "
					
					For lContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo, 1)
						
						' Cargo-group entries with a blank code are skipped; the others are
						' collected into a comma list for a subquery on Cargo.cdCargoGrupo.
						If Trim(Mid(dadosSelecaoFuncionario.SelecaoCargoGrupo(lContador), 1, 4)) <> "" Then
							glbParametro = glbParametro & Val(Mid(dadosSelecaoFuncionario.SelecaoCargoGrupo(lContador), 1, 4)) & ","
						End If
					Next 
					
					sSQLSelecao = sSQLSelecao & " cdCargo In("
					sSQLSelecao = sSQLSelecao & "Select cdCargo from Cargo"
					
					' Removes the trailing comma from the collected list.
					sSQLSelecao = sSQLSelecao & "   where cdCargoGrupo In(" & Mid(glbParametro, 1, Len6(glbParametro) - 1) & ")"
					sSQLSelecao = sSQLSelecao & ") "
				End If
			End If
		End If
		
		' These dismissal rules are the same as in mode E: contracts without a dismissal are kept,
		' plus those dismissed on or after the start (month option) or after the end of the start
		' month.
		If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
			'VERIFICA SE DEVE MOSTRAR DEMITIDOS
			sSQLSelecao = sSQLSelecao & " And ((" & PTabela & ".dtCalcRescisao Is null) "
			
			If dadosSelecaoFuncionario.inDemitidosMes Then
				If Not bPonto Then
					sSQLSelecao = sSQLSelecao & " Or (" & PTabela & ".dtCalcRescisao >= #" & Format6(sDtInicio, "mm/dd/yyyy") & "# ))"
				Else
					sSQLSelecao = sSQLSelecao & " Or exists(Select cdEscala from TabelaEscala"
					sSQLSelecao = sSQLSelecao & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
					sSQLSelecao = sSQLSelecao & "   And  dtCalculo = #" & Format6(sDtInicio, "mm/dd/yyyy") & "#"
					sSQLSelecao = sSQLSelecao & "   And  " & PTabela & ".dtCalcRescisao >=  dtPontoDe))"
				End If
			Else 
				If Not bPonto Then
					sSQLSelecao = sSQLSelecao & String.Format(" Or ({0}.dtCalcRescisao > #{1}# ))", PTabela, Format6(DateAdd6("d", -1, DateAdd6("m", 1, sDtInicio)), "mm/dd/yyyy"))
				Else
					sSQLSelecao = sSQLSelecao & String.Format(" Or EXISTS (" & Chr(13) & Chr(10) & "                                                 SELECT cdEscala " & Chr(13) & Chr(10) & "                                                   FROM TabelaEscala" & Chr(13) & Chr(10) & "                                                  WHERE TabelaEscala.cdEscala    = {0}.cdEscalaTrabalho" & Chr(13) & Chr(10) & "                                                    AND dtCalculo                = #{1}#" & Chr(13) & Chr(10) & "                                                    AND {2}.dtCalcRescisao > dtPontoAte" & Chr(13) & Chr(10) & "                                               ))", PTabela, Format6(sDtFim, "mm/dd/yyyy"), PTabela)
				End If
			End If
		End If
		
		If Not bPonto Then
			' Keeps only contracts admitted by the last day of the end month.
			sSQLSelecao = sSQLSelecao & " AND (" & PTabela & ".dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, sDtFim)), "mm/dd/yyyy") & "# )"
		Else
			sSQLSelecao = sSQLSelecao & String.Format(" AND EXISTS (" & Chr(13) & Chr(10) & "                                         SELECT cdEscala " & Chr(13) & Chr(10) & "                                           FROM TabelaEscala" & Chr(13) & Chr(10) & "                                          WHERE TabelaEscala.cdEscala = {0}.cdEscalaTrabalho" & Chr(13) & Chr(10) & "                                            AND dtCalculo             = #{1}#" & Chr(13) & Chr(10) & "                                            AND {2}.dtAdmissao <= dtPontoAte" & Chr(13) & Chr(10) & "                                         )", PTabela, Format6(sDtFim, "mm/dd/yyyy"), PTabela)
		End If
		
		'SelecaoSituacao
		sSQLSelecao = sSQLSelecao & " AND (" & "inSituacaoFuncional in (" & sSituacoes & ")"
		' Situation flag 4 adds judicial-pension contracts to the situation test.
		If dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
			sSQLSelecao = sSQLSelecao & " or " & PTabela & ".inPensaoJudicial = -1"
		End If
		sSQLSelecao = sSQLSelecao & ")"
		
		If bAtualizaTMPSELECAOMATRICULA Then
			' Every mode that set this flag restricts the final insert to pairs present in the
			' work table for this user.
			sSQLSelecao = sSQLSelecao & String.Format(" AND EXISTS (" & Chr(13) & Chr(10) & "                                          SELECT cdMatricula,sqContrato " & Chr(13) & Chr(10) & "                                            FROM {0}" & Chr(13) & Chr(10) & "                                           WHERE {1}.cdUsuario   = {2}" & Chr(13) & Chr(10) & "                                             AND {3}.nrUsuario   = {4}" & Chr(13) & Chr(10) & "                                             AND {5}.cdMatricula = {6}.cdMatricula" & Chr(13) & Chr(10) & "                                             AND {7}.sqContrato  = {8}.sqContrato" & Chr(13) & Chr(10) & "                                        )", sTmpFuncionario, sTmpFuncionario, glbCdUsuario, sTmpFuncionario, glbNrUsuario, sTmpFuncionario, PTabela, sTmpFuncionario, PTabela)
		End If
		
		' Reuses sSQLSelecao from its first "FROM" (searched case-insensitively) onward, behind a
		' SELECT that adds the user columns. For example, "Select T.cdMatricula,T.sqContrato from
		' T WHERE ..." becomes "INSERT INTO TMPSELECAOMATRICULA SELECT cdUsuario, nrUsuario,
		' T.cdMatricula, T.sqContrato from T WHERE ...".
		sSQLTemp = String.Format("INSERT INTO TMPSELECAOMATRICULA" & Chr(13) & Chr(10) & "                            SELECT {0} AS cdUsuario, {1} AS nrUsuario, {2}.cdMatricula, {3}.sqContrato " & Chr(13) & Chr(10) & "                            {4}", glbCdUsuario, glbNrUsuario, PTabela, PTabela, Mid(sSQLSelecao, InStr(UCase(sSQLSelecao), "FROM")))
		
		If Not supCreateRecordset(sSQLTemp, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then Exit Function
		
		'exclui a tabela temporária que não foi mais utilizada
		If bAtualizaTMPSELECAOMATRICULA Then
			' The work table is dropped only after the INSERT that reads it has run.
			sSQLTemp = "DROP TABLE " & sTmpFuncionario
			
			If Not supCreateRecordset(sSQLTemp, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then Exit Function
		End If
		
		'SE NÃO EXISTIR
		If bSelecionaExceto = -1 Then
			' Except mode works in four steps: remove the picked contracts from the universe
			' table, empty the user's selection, copy back what is left, and drop the universe
			' table. For example, a universe of A, B, C with B picked leaves A and C.
			sSQL_Aux = String.Format("DELETE * FROM {0}" & vbNewLine & "                               WHERE EXISTS (" & vbNewLine & "                                               SELECT cdMatricula " & vbNewLine & "                                                 FROM TMPSELECAOMATRICULA" & vbNewLine & "                                                WHERE TMPSELECAOMATRICULA.cdUsuario   = {1}" & vbNewLine & "                                                  AND TMPSELECAOMATRICULA.nrUsuario   = {2}" & vbNewLine & "                                                  AND TMPSELECAOMATRICULA.cdMatricula = {3}.cdMatricula" & vbNewLine & "                                                  AND TMPSELECAOMATRICULA.sqContrato  = {4}.sqContrato" & vbNewLine & "                                             )", sTabelaOrigemKEY, glbCdUsuario, glbNrUsuario, sTabelaOrigemKEY, sTabelaOrigemKEY)
			
			If Not supCreateRecordset(sSQL_Aux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then Exit Function
			sSQL_Aux = String.Format("DELETE FROM TMPSELECAOMATRICULA" & vbNewLine & "                             WHERE cdUsuario = {0}" & vbNewLine & "                               AND nrUsuario = {1}", glbCdUsuario, glbNrUsuario)
			If Not supCreateRecordset(sSQL_Aux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then Exit Function
			sSQL_Aux = String.Format("INSERT INTO TMPSELECAOMATRICULA" & vbNewLine & "                            SELECT {0} AS cdUsuario, {1} AS nrUsuario, {2}.cdMatricula, {3}.sqContrato " & vbNewLine & "                              FROM {4}", glbCdUsuario, glbNrUsuario, sTabelaOrigemKEY, sTabelaOrigemKEY, sTabelaOrigemKEY)
			If Not supCreateRecordset(sSQL_Aux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then Exit Function
			sSQL_Aux = String.Format("DROP TABLE {0}", sTabelaOrigemKEY)
			If Not supCreateRecordset(sSQL_Aux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then Exit Function
		End If
		' This is the fragment callers append to a WHERE on PTabela. It keeps a row only when
		' TMPSELECAOMATRICULA holds the same contract for this user.
		sSQL_Aux = String.Format(" AND EXISTS (" & Chr(13) & Chr(10) & "                                  SELECT cdMatricula" & Chr(13) & Chr(10) & "                                    FROM TMPSELECAOMATRICULA" & Chr(13) & Chr(10) & "                                   WHERE TMPSELECAOMATRICULA.cdUsuario   = {0}" & Chr(13) & Chr(10) & "                                     AND TMPSELECAOMATRICULA.nrUsuario   = {1}" & Chr(13) & Chr(10) & "                                     AND TMPSELECAOMATRICULA.cdMatricula = {2}.cdMatricula" & Chr(13) & Chr(10) & "                                     AND TMPSELECAOMATRICULA.sqContrato  = {3}.sqContrato" & Chr(13) & Chr(10) & "                               )", glbCdUsuario, glbNrUsuario, PTabela, PTabela)
		funSQLSelecao2 = sSQL_Aux
		
		'Aplicando o filtro
		Dim bAplicaFiltroFuncionario As String = ""
		
		' The filter is applied here in SQL only when every entry's campo10 is Funcionario, Pessoa
		' or empty and no campo1 is one of the listed codes. Any other entry sends the whole
		' filter to AplicaFiltroSelecao instead.
		If UBound6(glbArrayFiltro, 1) > 0 Then
			bAplicaFiltroFuncionario = "S"
			For nroRegs = 1 To UBound6(glbArrayFiltro, 1)
				If glbArrayFiltro(nroRegs).campo10 <> "Funcionario" And glbArrayFiltro(nroRegs).campo10 <> "Pessoa" And glbArrayFiltro(nroRegs).campo10 <> "" Then
					bAplicaFiltroFuncionario = ""
					Exit For
				Else
					Select Case Val(glbArrayFiltro(nroRegs).campo1)
						Case 178, 179, 180, 351, 378, 379, 380, 381, 382
							bAplicaFiltroFuncionario = ""
							Exit For
					End Select
				End If
			Next 
			
			If bAplicaFiltroFuncionario = "S" Then
				
				' Builds a DELETE that removes the user's rows whose contract does not meet the
				' filter conditions on Funcionario joined to Pessoa. The text is left open at "AND
				' (" so the loop can append the conditions.
				bAplicaFiltroFuncionario = String.Format("DELETE FROM TMPSELECAOMATRICULA" & vbNewLine & "                                       WHERE cdUsuario = {0}" & vbNewLine & "                                         AND nrUsuario = {1}" & vbNewLine & "                                         AND cdMatricula NOT IN (SELECT cdMatricula " & vbNewLine & "                                                                   FROM Funcionario, Pessoa" & vbNewLine & "                                                                  WHERE Funcionario.cdPessoa = Pessoa.cdPessoa" & vbNewLine & "                                                                    AND (" & vbNewLine & "                                                                           TMPSELECAOMATRICULA.cdMatricula    = Funcionario.cdMatricula" & vbNewLine & "                                                                           AND TMPSELECAOMATRICULA.sqContrato = Funcionario.sqContrato" & vbNewLine & "                                                                        ) " & vbNewLine & "                                                                    AND (", glbCdUsuario, glbNrUsuario)
				
				'Ajustando o SQL do filtro
				For nroRegs = 1 To UBound6(glbArrayFiltro, 1)
					If glbArrayFiltro(nroRegs).campo10 = "Funcionario" Or glbArrayFiltro(nroRegs).campo10 = "Pessoa" Then
						' campo12 gives the value type: N puts the value as it is after the
						' operator in campo4, A uses LIKE with a quoted value whose quotes are
						' doubled, and D uses a #mm/dd/yyyy# date literal.
						Select Case glbArrayFiltro(nroRegs).campo12
							Case "N"
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & glbArrayFiltro(nroRegs).campo10 & "." & glbArrayFiltro(nroRegs).campo11 & " " & glbArrayFiltro(nroRegs).campo4
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & " " & glbArrayFiltro(nroRegs).campo5
							Case "A"
								If InStr(glbArrayFiltro(nroRegs).campo5, "*") > 0 Then
									bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & glbArrayFiltro(nroRegs).campo10 & "." & glbArrayFiltro(nroRegs).campo11 & " like "
									bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & Chr(34) & supDuplicaAspas(glbArrayFiltro(nroRegs).campo5) & Chr(34)
								Else
									bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & glbArrayFiltro(nroRegs).campo10 & "." & glbArrayFiltro(nroRegs).campo11 & " like "
									bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & Chr(34) & supDuplicaAspas(glbArrayFiltro(nroRegs).campo5) & Chr(34)
								End If
							Case "D"
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & glbArrayFiltro(nroRegs).campo10 & "." & glbArrayFiltro(nroRegs).campo11 & " " & glbArrayFiltro(nroRegs).campo4
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & " #" & Format6(glbArrayFiltro(nroRegs).campo5, "mm/dd/yyyy") & "#"
							Case Else
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & glbArrayFiltro(nroRegs).campo10 & "." & glbArrayFiltro(nroRegs).campo11 & " " & glbArrayFiltro(nroRegs).campo4
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & " " & glbArrayFiltro(nroRegs).campo5
						End Select
						
						' campo6 holds the connector to the next condition ("e" and "ou" mean AND
						' and OR), including the variants that open or close a parenthesis. "fim"
						' marks the last condition.
						Select Case (glbArrayFiltro(nroRegs).campo6)
							Case "e"
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & " AND "
							Case "ou"
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & " OR "
							Case "e ("
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & " AND ("
							Case "ou ("
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & " OR ("
							Case ") e"
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & ") AND "
							Case ") ou"
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & ") OR "
							Case "fim"
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & "  "
							Case ") fim"
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & ")"
							Case ")) fim"
								bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & ") )"
						End Select
					End If
				Next 
				
				' Closes both the "AND (" condition group and the NOT IN subquery opened in the
				' DELETE text.
				bAplicaFiltroFuncionario = bAplicaFiltroFuncionario & "))"
				
				If Not supCreateRecordset(bAplicaFiltroFuncionario, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then
				End If
				
			Else
				' Inicializa Flag de relatório cancelado como False
				glbRelatorioCancelado = False
				
				'Esta rotina complementa a seleção feita em um relatório ou processo, aplicando o filtro selecionado.
				Call AplicaFiltroSelecao(sDtFim, dadosSelecaoFuncionario)
				
				' When the filter step reports a cancellation, the user's whole selection is
				' cleared, so the returned fragment matches no rows.
				If glbRelatorioCancelado Then
					bAplicaFiltroFuncionario = String.Format("DELETE FROM TMPSELECAOMATRICULA" & vbNewLine & "                                           WHERE cdUsuario = {0}" & vbNewLine & "                                             AND nrUsuario = {1}", glbCdUsuario, glbNrUsuario)
					If Not supCreateRecordset(bAplicaFiltroFuncionario, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynamic, glbPlataforma) Then Exit Function
				End If
			End If
		End If
		
		' Reached on every path that did not return early, after the selection and any filter are
		' in place; it receives the same selection data.
		Call LIB_UsuarioLocal_Delete_TMPSELECAOMATRICULA(dadosSelecaoFuncionario)
		
	End Function
End Class
