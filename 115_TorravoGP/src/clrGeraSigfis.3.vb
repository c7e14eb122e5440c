' Writes a fixed-width text file with one line per bolsista or estagiário contract, as a part of
' the clrGeraSigfis controller. GeraBolsa first reads the employment-link codes marked as
' bolsista, then selects matching contracts of one organogram, sorted by CPF, registration and
' contract. Each contract is kept only if its functional situation, its admission and termination
' months and its external transfer history fit the selected period. The file number, record
' buffer, counters and cancel flag live in shared glf fields, and the progress window is created,
' rebuilt and destroyed around the loop.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrGeraSigfis
	Inherits SULibrary.SUControlador
	
	'------------------------------------------------------------------------------------------------
	Private Function GeraBolsa() As Short
		'------------------------------------------------------------------------------------------------
		
		Dim rsCadastro As VBLibrary.DAORecordset
		Dim rsSelecao As VBLibrary.DAORecordset
		Dim SQL As String
		Dim sqlCdvinculo As String
		
		Try
			
			' The progress window must exist before the loop, because the loop reads its Cancelado
			' flag on every row.
			Call modComum.InstanciaProgressoCria("", 1, True, "Aguarde... Gerando Bolsistas/Estagiários.", " ", " ", " ", False)
			
			' The result is Short, so False is stored as 0 and True as -1; every early Exit
			' Function returns 0.
			GeraBolsa = False
			
			' The default BOLSA.TXT name is always used when any other export option is checked;
			' otherwise a file name already set is reused.
			If chkPessoal.Value = 0 And chkCargos.Value = 0 And chkPensao.Value = 0 And chkProventoPensao.Value = 0 Then
				If glfNmArquivo = "" Then
					glfNmArquivo = "BOLSA.TXT"
				End If
			Else 
				glfNmArquivo = "BOLSA.TXT"
			End If 
			
			' AbreArquivo returns -1 when the file cannot be opened, and the function then stops
			' before any query runs.
			glfNumeroArquivo = AbreArquivo(glfNmArquivo)
			
			If glfNumeroArquivo = -1 Then
				Exit Function
			End If
			
			glfTotalReg = 0
			
			If dadosSelecaoFuncionario.cdOrganograma = 0 Then
				dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
			End If
			
			Call modComum.InstanciaProgressoAtualiza("Aguarde... Selecionando Funcionários.", " ", " ", " ", 0)
			
			' The list starts with 0, so it stays valid SQL even when no link is marked as
			' bolsista.
			sqlCdvinculo = "IN(0, "
			SQL = "SELECT * FROM SigfisbolsistaVinculo WHERE inBolsista = -1"
			
			If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rsCadastro) Then
				Exit Function
			End If
			
			While Not (rsCadastro.EOF)
				sqlCdvinculo = sqlCdvinculo & rsCadastro("cdVinculoEmpregaticio").Value & ", "
				rsCadastro.MoveNext()
			End While
			
			rsCadastro.Close()
			
			' Trim drops the trailing space and the -1 drops the trailing comma, e.g. "IN(0, 5, 7,
			' " becomes "IN(0, 5, 7)", and with no rows "IN(0, " becomes "IN(0)".
			sqlCdvinculo = Mid(sqlCdvinculo, 1, Len6(Trim(sqlCdvinculo)) - 1) & ")"
			
			glfTabelaWork = "Funcionario"
			
			' A temporary Work table named from the timer replaces Funcionario when the start
			' month differs from the reference month or when cedência or função filtering is
			' requested.
			If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
				glfTabelaWork = "Work" & Format6(Timer6, "000000")
				Call subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
			End If
			
			SQL = "SELECT Pessoa.*, Pessoa.cdPessoa AS Pessoa,"
			SQL = SQL & "Funcionario.*, "
			SQL = SQL & " Lotacao.cdOrganograma, "
			SQL = SQL & " Lotacao.CdLotacao, "
			SQL = SQL & " Lotacao.NrNivel , Lotacao.nmLotacao"
			SQL = SQL & " FROM Funcionario, Pessoa , Lotacao "
			SQL = SQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
			SQL = SQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
			SQL = SQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
			SQL = SQL & " AND Funcionario.cdVinculoEmpregaticio " & sqlCdvinculo
			
			' The extra filter clauses are built against the chosen table name, so the table must
			' be set before this call.
			SQL = SQL & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
			
			SQL = SQL & " ORDER BY NrCPF, cdMatricula, sqcontrato "
			
			' The rewrite runs after the full SQL is assembled, so the substitution also covers
			' the filter and ORDER BY clauses.
			If glfTabelaWork <> "Funcionario" Then
				SQL = subTabWorkFuncionarioSubstituicao(glfTabelaWork, SQL)
			End If
			
			If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rsSelecao) Then
				Exit Function
			End If
			
			While Not (rsSelecao.EOF)
				DoEvents6()
				If glbInstanciaProgresso.Cancelado Then
					Call modComum.InstanciaProgressoDestroi()
					If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo) = vbYes Then
						glfCancela = True
						' Jumping to FechaArquivo skips the later InstanciaProgressoDestroi,
						' because the window was already destroyed just above.
						GoTo FechaArquivo
					Else 
						' If the user declines, the window is rebuilt with the current count, and
						' the row is processed normally.
						Call modComum.InstanciaProgressoCria("", 1, True, "Aguarde...Gerando Bolsistas/Estagiários ", glfTotalReg & " de " & rsSelecao.RecordCount, " ", " ", False)
					End If
				End If
				
				' The counter counts rows read, not lines written, and only drives the "n de
				' total" progress text.
				glfTotalReg = glfTotalReg + 1
				Call modComum.InstanciaProgressoAtualiza("Aguarde...Gerando Bolsistas/Estagiários ", glfTotalReg & " de " & rsSelecao.RecordCount, "", "", 0)
				
				' Not of a flag is 0 only when the flag is True (-1), so a contract whose
				' situation is 1 to 4 passes only if that situation's flag is set; other
				' situations always pass.
				If (Not dadosSelecaoFuncionario.inSituacaoFuncional(1)) = 0 OrElse rsSelecao("inSituacaoFuncional").Value <> 1 Then
					If (Not dadosSelecaoFuncionario.inSituacaoFuncional(2)) = 0 OrElse rsSelecao("inSituacaoFuncional").Value <> 2 Then
						If (Not dadosSelecaoFuncionario.inSituacaoFuncional(3)) = 0 OrElse rsSelecao("inSituacaoFuncional").Value <> 3 Then
							If (Not dadosSelecaoFuncionario.inSituacaoFuncional(4)) = 0 OrElse rsSelecao("inSituacaoFuncional").Value <> 4 Then
								
								glfDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
								' The end of the window is one month after dtAte.
								glfDtFim = Format6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte), "dd/mm/yyyy")
								
								' The months are compared as "yyyy/mm" strings, which sort like
								' dates; the admission month must fall within the window.
								If Not (Format6(CDate6(rsSelecao("dtAdmissao").Value), "yyyy/mm") < Format6(CDate6(glfDtInicio), "yyyy/mm") Or Format6(CDate6(rsSelecao("dtAdmissao").Value), "yyyy/mm") > Format6(CDate6(glfDtFim), "yyyy/mm")) Then
									' A contract with no termination date passes, and one with a
									' termination date passes only when that month is inside the
									' window.
									If Not (IsDate6(rsSelecao("dtRescisao").Value)) OrElse Format6(CDate6(rsSelecao("dtRescisao").Value), "yyyy/mm") >= Format6(CDate6(glfDtInicio), "yyyy/mm") And Format6(CDate6(rsSelecao("dtRescisao").Value), "yyyy/mm") <= Format6(CDate6(glfDtFim), "yyyy/mm") Then
										
										' Only external (E) transfers with inServico L to another
										' company, in the start year, are checked.
										SQL = "SELECT  DtTransferencia, inTransferencia "
										SQL = SQL & " FROM HistoricoLotacao "
										SQL = SQL & " WHERE HistoricoLotacao.cdmatricula = " & rsSelecao("cdMatricula").Value
										SQL = SQL & " AND HistoricoLotacao.sqContrato = " & rsSelecao("Sqcontrato").Value
										SQL = SQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(glfDtInicio))
										SQL = SQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
										SQL = SQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
										SQL = SQL & " AND HistoricoLotacao.inServico = ""L"""
										
										If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rsCadastro) Then
											Exit Function
										End If
										
										While Not (rsCadastro.EOF)
											' For a D transfer the query already fixes the year,
											' so the row is skipped when the transfer month is
											' after the start month, e.g. start 03, transfer 05;
											' it is also skipped when the transfer falls after the
											' end month.
											If rsCadastro("inTransferencia").Value = "D" Then
												If Year(CDate6(rsCadastro("DtTransferencia").Value)) <= Year(CDate6(glfDtInicio)) Then
													If Year(CDate6(rsCadastro("DtTransferencia").Value)) < Year(CDate6(glfDtInicio)) OrElse Month(CDate6(rsCadastro("DtTransferencia").Value)) > Month(CDate6(glfDtInicio)) Then
														' GoTo proximo skips the whole contract, not just
														' this transfer row.
														GoTo proximo
													End If
												End If
												If Year(CDate6(rsCadastro("DtTransferencia").Value)) > Year(CDate6(glfDtFim)) Then
													GoTo proximo
												ElseIf Year(CDate6(rsCadastro("DtTransferencia").Value)) >= Year(CDate6(glfDtFim)) Then 
													If Month(CDate6(rsCadastro("DtTransferencia").Value)) <= Month(CDate6(glfDtFim)) Then
														
													Else 
														GoTo proximo
													End If
												End If
											ElseIf rsCadastro("inTransferencia").Value = "O" Then 
												' For an O transfer the contract is skipped when the
												' transfer month comes after the start month or
												' after the end month of the window.
												If Year(CDate6(glfDtInicio)) <= Year(CDate6(rsCadastro("DtTransferencia").Value)) Then
													If Year(CDate6(glfDtInicio)) < Year(CDate6(rsCadastro("DtTransferencia").Value)) OrElse Month(CDate6(glfDtInicio)) < Month(CDate6(rsCadastro("DtTransferencia").Value)) Then
														GoTo proximo
													End If
												End If
												If Year(CDate6(glfDtFim)) <= Year(CDate6(rsCadastro("DtTransferencia").Value)) Then
													If Year(CDate6(glfDtFim)) < Year(CDate6(rsCadastro("DtTransferencia").Value)) OrElse Month(CDate6(glfDtFim)) < Month(CDate6(rsCadastro("DtTransferencia").Value)) Then
														GoTo proximo
													End If
												End If
											End If
											
											rsCadastro.MoveNext()
											
										End While
										
										rsCadastro.Close()
										
										If glfCancela = 0 Then
											Call Month(CDate(glfDtCompetencia))
											
											' Val takes the leading number of the location text,
											' and it is zero-padded to 4 digits as the first
											' field.
											glfNome = BuscaLocalizacao(rsSelecao("cdlocal").Value)
											
											glfRegistro = Format6(Val(glfNome), "0000")
											
											' Each text field is cut to its width and then padded
											' with spaces, so every line keeps the same field
											' positions.
											glfRegistro = glfRegistro & Mid(rsSelecao("nrConcurso").Value, 1, 16) & Space(16 - Len6(Mid(rsSelecao("nrConcurso").Value, 1, 16)))
											
											glfRegistro = glfRegistro & Format6(rsSelecao("dtAdmissao").Value, "ddmmyyyy")
											
											If IsDate6(rsSelecao("dtFimContrato").Value) Then
												glfRegistro = glfRegistro & Format6(rsSelecao("dtFimContrato").Value, "ddmmyyyy")
											Else 
												glfRegistro = glfRegistro & Space(8)
											End If
											
											glfRegistro = glfRegistro & Space(100)
											
											' The CPF is zero-padded to 11 digits.
											glfRegistro = glfRegistro & Format6(Format6(rsSelecao("NrCpf").Value, "00000000000"), "@@@@@@@@@@@")
											
											glfNome = funTiraAcentuacao(rsSelecao("nmFuncionario").Value)
											glfNome = LimpaDados(glfNome, 1)
											' The name is uppercased with accents and special
											' characters removed; the lotação name below is not
											' uppercased.
											glfNome = UCase(Trim(VB.Left(glfNome, 50)))
											
											glfRegistro = glfRegistro & Mid(glfNome, 1, 50) & Space(50 - Len6(Mid(glfNome, 1, 50)))
											
											glfRegistro = glfRegistro & String6(30, "0") 'Refectorio
											glfRegistro = glfRegistro & Space(8) 'CPF do Responsável pelo Programa - Antigo
											glfRegistro = glfRegistro & "1" '1-Estágio
											glfRegistro = glfRegistro & Space(40) 'Nome do Responsável pelo Programa
											
											glbItemSelect = BuscaFaixasCargo(rsSelecao("cdCargo").Value)
											' The value is scaled by 100 and zero-padded to 16
											' digits, e.g. 1234.56 becomes 0000000000123456.
											glfRegistro = glfRegistro & Format6(glbItemSelect * 100, "0000000000000000")
											glfRegistro = glfRegistro & Space(6)
											
											glbItemSelect = BuscaCargoFuncao(rsSelecao("cdCargo").Value, 0)
											
											' An empty cargo or função result is written as blanks
											' instead of text.
											If glbItemSelect <> "" Then
												glfRegistro = glfRegistro & Mid(glbItemSelect, 1, 30) & Space(30 - Len6(Mid(glbItemSelect, 1, 30)))
											Else 
												glfRegistro = glfRegistro & Space(50)
											End If
											
											If IsDate6(rsSelecao("dtRescisao").Value) Then
												glfRegistro = glfRegistro & Format6(rsSelecao("dtRescisao").Value, "ddmmyyyy")
											Else 
												glfRegistro = glfRegistro & Space(8)
											End If
											
											glfRegistro = glfRegistro & Space(50) 'Motivos da Rescisão
											
											glfRegistro = glfRegistro & Space(50) 'Tarefas
											
											glfNome = funTiraAcentuacao(rsSelecao("nmLotacao").Value)
											glfNome = LimpaDados(glfNome, 1)
											glfNome = Trim(VB.Left(glfNome, 50))
											
											glfRegistro = glfRegistro & Mid(glfNome, 1, 50) & Space(50 - Len6(Mid(glfNome, 1, 50)))
											
											' Each record is written as a single line in the file.
											FilePrintLine6(glfNumeroArquivo, glfRegistro)
										Else
											' A set cancel flag ends the row loop, so the file is
											' closed and the result stays 0.
											Exit While
										End If
									End If
								End If
							End If
						End If
					End If
				End If
' proximo advances past a contract that was skipped by the transfer checks.
proximo: 
				rsSelecao.MoveNext()
			End While
			
			Call modComum.InstanciaProgressoDestroi()
			
FechaArquivo: 
			' The file is closed on both normal end and cancellation, before the result is set.
			FileClose6(glfNumeroArquivo)
			
			' The function returns True only when the loop ended without a cancellation.
			If Not (glfCancela) Then
				GeraBolsa = True
			End If
			
		Finally
			' Finally closes any recordset still assigned, including after an early Exit Function.
			If Not rsCadastro Is Nothing Then
				rsCadastro.Close()
			End If
			
			If Not rsSelecao Is Nothing Then
				rsSelecao.Close()
			End If
		End Try
		
	End Function
End Class
