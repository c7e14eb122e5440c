' Checks and loads personnel-expense report data for the form, kept in RelLRFDespesaPessoal and,
' for one option, RelLRFRecDespPrevidenciarias. The rows are keyed by power (locIdPoder), entity,
' year, month, type and account code. funVerificaNivelSupInfCadastrado asks whether an expense
' nature conflicts with year-level rows already stored for related natures. The two Leave handlers
' act in order: the year handler validates the year against glbDtMovimento and the chosen table,
' then locks the header fields. The month handler reuses those locked values to query stored rows,
' copies each row into control arrays indexed by cdConta, and enables the delete and save buttons.
' All queries share glbSQL, and results arrive in glbSnapShot or snpRelTabela.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports SUControls

Partial Public Class frmRelLRF560DespesaPessoal
	Inherits SUControls.SUForm
	
	
	'--------------------------------------------------------------
	' Procedures que verificam se a natureza de despesa escolhida possui nivel superior ou inferior cadastrado
	'--------------------------------------------------------------
	Function funVerificaNivelSupInfCadastrado(ByRef parNaturezaDespesa As String) As Boolean
		
		' Will hold the ids of the related natures, joined with commas, so they can be dropped
		' into an SQL IN clause.
		Dim loc_ItemSup As String
		loc_ItemSup = ""
		glbSQL = "Select cdNivel FROM RelLRFDespesaPessoal "
		
		Dim lngIdNaturezaDespesa As Integer
		' Turns the nature text into its id, using the vigência id currently loaded in
		' glfNaturezaDespesa; the fixed date is passed as the third argument.
		lngIdNaturezaDespesa = fugRetornaidNaturezaDespesa(parNaturezaDespesa, VB6SpecialMethods.ByVal6(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(PPANaturezaDespesa.idNaturezaDespesaVigencia).AsInteger), #1/1/1900#)
		
		funVerificaNivelSupInfCadastrado = False
		' The ids from NaturezaDespesaPai are joined with commas; for example, ids 10 and 25
		' become "10,25".
		loc_ItemSup = glfNaturezaDespesa.NaturezaDespesaPai(lngIdNaturezaDespesa).FieldByName("idNaturezaDespesa").Join(",")
		
		' Only rows with month 0 and type 1 are checked, for the power, year and entity currently
		' on the form.
		glbSQL = glbSQL & " WHERE idPoder = " & locIdPoder & " AND dtMes = 0 AND dtAno = " & Val(mskdtAno.Text)
		glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1 "
		
		'As contas 11, 12 e 13 são tabela de Minas Gerais
		If glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
			' For MG with the previous-years expense account chosen, account 13 is used instead of
			' the combo position.
			glbSQL = glbSQL & " AND cdConta = 13"
		Else
			' Otherwise the account code is the combo position plus one, so the third item
			' (ListIndex 2) gives cdConta 3.
			glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 1
		End If
		
		glbSQL = glbSQL & " AND idNaturezaDespesa in (" & loc_ItemSup & ")"
		
		' The result is read from glbSnapShot afterwards, so this call fills that shared
		' recordset; a failure jumps to the error label, which returns False.
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
			GoTo Errotrap_cm
		End If
		
		' Any stored row for a related nature counts as a conflict: the user is warned and True is
		' returned.
		If Not glbSnapShot.EOF Then
			If Not glbSnapShot.EOF Then
				Call supSMsgBox("A Natureza da Despesa escolhida tem nível superior cadastrado.", 48)
				glbSnapShot.Close()
				funVerificaNivelSupInfCadastrado = True
				Exit Function
			End If
		Else
			' Closed before glbSnapShot is reused for the second query.
			glbSnapShot.Close()
			
			'***************************************************************************
			'Verifica cadastro de nivel inferior
			'***************************************************************************
			
			Dim loc_ItemInf As String
			' This time glbSnapShot is filled from the rows returned for this id, and their ids
			' feed the lower-level check.
			loc_ItemInf = glfNaturezaDespesa(lngIdNaturezaDespesa).FieldByName("idNaturezaDespesa").Join(",")
			'Verificacao de cadastro inferior para a natureza da receita
			If loc_ItemInf = "" Then
				' An empty list is replaced by "0" so the IN clause is still valid SQL.
				loc_ItemInf = "0"
			End If
			glbSQL = "Select cdNivel FROM RelLRFDespesaPessoal "
			
			glbSQL = glbSQL & " WHERE idPoder = " & locIdPoder & " AND dtMes = 0 AND dtAno = " & Val(mskdtAno.Text)
			glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1 "
			
			'As contas 11, 12 e 13 são tabela de Minas Gerais
			If glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
				glbSQL = glbSQL & " AND cdConta = 13"
			Else
				glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 1
			End If
			
			glbSQL = glbSQL & " AND idNaturezaDespesa in (" & loc_ItemInf & ")"
			
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				GoTo Errotrap_cm
			End If
			
			' Only the first returned row is compared. A conflict needs its cdNivel to be above
			' the typed level: a first row with level 3 and typed level 2 returns True, while
			' typed level 3 returns False.
			If Not glbSnapShot.EOF AndAlso glbSnapShot.Item("cdNivel").Value > VB.Val(mskcdNivel.Text) Then
				Call supSMsgBox("A Natureza da Despesa escolhida tem nível inferior cadastrado.", 48)
				glbSnapShot.Close()
				funVerificaNivelSupInfCadastrado = True
				Exit Function
			Else
				glbSnapShot.Close()
			End If
		End If
		
		
		Exit Function
' Reached only when a query fails; the result is False, the same as finding no conflict.
Errotrap_cm: 
		
		funVerificaNivelSupInfCadastrado = False
		Exit Function
		
	End Function
	Private Sub mskdtAno_Leave() Handles mskdtAno.Leave
		' Nothing happens unless the field is valid and filled. For power index 2 outside SP, the
		' entity must also be filled.
		If supValidaCampo(mskdtAno) Then
			If supCampoPreenchido(mskdtAno) Then
				mskdtAno.Text = mskdtAno.Text
				If (If(cmbidPoder.ListIndex = 2 And glbUFPrefeitura <> "SP", supCampoPreenchido(mskcdEntidade), True)) Then
					' Table option 1 falls back to option 0 when the year is before the movement
					' year.
					If cmbTabela.ListIndex = 1 And Val(mskdtAno.Text) < Year(glbDtMovimento) Then
						cmbTabela.ListIndex = 0
					End If
					
					' Accepted years are the movement year Y or Y-1; anything else returns the
					' focus to the field.
					If Val(mskdtAno.Text) > Year(glbDtMovimento) Or Val(mskdtAno.Text) < Year(glbDtMovimento) - 1 Then
						Call supSMsgBox("M1601 - Ano inválido!", 48)
						Call supVoltaCampo(mskdtAno)
						Exit Sub
					End If
					
					' Options 3 and 4 need exactly Y-1. Option 2 accepts Y-1 or Y.
					If cmbTabela.ListIndex = 3 Or cmbTabela.ListIndex = 4 Then
						If Val(mskdtAno.Text) <> Year(glbDtMovimento) - 1 Then
							Call supSMsgBox("M1546 - Ano inválido para opção selecionada. Informar ano anterior!", 48)
							Call supVoltaCampo(mskdtAno)
							Exit Sub
						End If
					ElseIf cmbTabela.ListIndex = 2 Then
						If Val(mskdtAno.Text) <> Year(glbDtMovimento) - 1 And Val(mskdtAno.Text) <> Year(glbDtMovimento) Then
							Call supSMsgBox("Ano inválido para opção selecionada!", 48)
							Call supVoltaCampo(mskdtAno)
							Exit Sub
						End If
					End If
					
					
					'----------------------------------------------------------------------------------------------
					'Campo despesa de exercicios anteriores para Minas Gerais
					'TCE - Ofício nº 48/ 2009-GCMS
					'----------------------------------------------------------------------------------------------
					cmbidPoder.Enabled = False
					' After a valid year the header fields are locked, so later month queries and
					' saves use fixed keys.
					mskcdEntidade.Enabled = False
					cmbTabela.Enabled = False
					mskdtAno.Enabled = False
					' The previous-years field is shown only for MG, and only when both the
					' movement year and the typed year are 2008 or later.
					If Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG" And Val(mskdtAno.Text) >= 2008 Then
						lblDespesaAnterior.Visible = True
						txtvlLiquidadoAnt.Visible = True
					Else
						lblDespesaAnterior.Visible = False
						txtvlLiquidadoAnt.Visible = False
					End If
					'----------------------------------------------------------------------------------------------
					
				End If
			End If
		End If
	End Sub
	Private Sub mskdtMes_Leave() Handles mskdtMes.Leave
		If supValidaCampo(mskdtMes) Then
			If supCampoPreenchido(mskdtMes) Then
				' Only months above 12 are rejected here.
				If Val(mskdtMes.Text) > 12 Then
					Call supSMsgBox("M1604 - Mês Inválido!", 48)
					Call supVoltaCampo(mskdtMes)
					Exit Sub
				End If
				' The fixation fields appear for December in exercises up to 2017; this handler
				' never hides them again.
				If Val(mskdtMes.Text) = 12 And glbExercicio <= 2017 Then
					lblFixacao.Visible = True
					txtvlFixacao.Visible = True
					lblSinalFixacao.Visible = True
				End If
				If cmbTabela.ListIndex = 3 Or cmbTabela.ListIndex = 4 Then
					
					' The choice depends on the item text, so renaming that combo item changes
					' which table is loaded.
					If cmbTabela.List(cmbTabela.ListIndex) <> "5-Contribuição Patronal Exercício Anterior" Then
						glbSQL = "Select * FROM RelLRFRecDespPrevidenciarias "
						' Previdenciary rows are filtered only by type, month and year, not by
						' power or entity.
						glbSQL = glbSQL & "WHERE idTipo = 2 AND dtMes = " & Val(mskdtMes.Text) & " AND dtAno = " & Val(mskdtAno.Text) & " "
						glbSQL = glbSQL & " ORDER BY idTipo, cdConta"
						
						If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpRelTabela) Then
							GoTo Errotrap_cm
						End If
						'Se a tabela existir
						If Not snpRelTabela.EOF Then 
							'Libera botao de exclusao
							sbbButtonBar.ButtonEnabled("Exclui") = True
							
							' Each row's cdConta selects the element of the control arrays, so
							' every stored code needs a matching control.
							Do While Not snpRelTabela.EOF
								'Preenche o Relatorio LRF560.xls
								If snpRelTabela.Item("vlRealizado").Value < 0 Then
									' A negative value is shown as its magnitude, with "-" in the
									' separate sign label; -1500.5 becomes "1,500.50" under this
									' mask.
									txtVlPrevidenciaria.Item(snpRelTabela.Item("cdConta").Value).Text = Format6(snpRelTabela.Item("vlRealizado").Value * -1, "###,###,###,##0.00", 0, 0)
									lblSinalPrev.Item(snpRelTabela.Item("cdConta").Value).Caption = "-"
								Else
									txtVlPrevidenciaria.Item(snpRelTabela.Item("cdConta").Value).Text = Format6(snpRelTabela.Item("vlRealizado").Value, "###,###,###,##0.00", 0, 0)
								End If
								snpRelTabela.MoveNext()
							Loop 
						End If
						'Fecha o arquivo
						snpRelTabela.Close()
						
					Else
						' Contribution rows use idTipo 3 and are filtered by power, month, year
						' and entity.
						glbSQL = "Select * FROM RelLRFDespesaPessoal WHERE idPoder = " & locIdPoder & " AND dtMes = " & Val(mskdtMes.Text) & " AND dtAno = " & Val(mskdtAno.Text)
						glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 3 "
						glbSQL = glbSQL & " ORDER BY idTipo, cdConta"
						
						If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpRelTabela) Then
							GoTo Errotrap_cm
						End If
						'Se a tabela existir
						If Not snpRelTabela.EOF Then 
							'Libera botao de exclusao
							sbbButtonBar.ButtonEnabled("Exclui") = True
							
							Do While Not snpRelTabela.EOF
								'Preenche o Relatorio LRF560.xls
								If snpRelTabela.Item("vlMes").Value < 0 Then
									txtVlContribuicao.Item(snpRelTabela.Item("cdConta").Value).Text = Format6(snpRelTabela.Item("vlMes").Value * -1, "###,###,###,##0.00", 0, 0)
									lblSinalcon.Item(snpRelTabela.Item("cdConta").Value).Caption = "-"
								Else
									txtVlContribuicao.Item(snpRelTabela.Item("cdConta").Value).Text = Format6(snpRelTabela.Item("vlMes").Value, "###,###,###,##0.00", 0, 0)
								End If
								snpRelTabela.MoveNext()
							Loop 
						End If
						'Fecha o arquivo
						snpRelTabela.Close()
					End If
					
				ElseIf cmbTabela.ListIndex = 0 Then 
					
					'----------------------------------------------------------------------------------------------
					'Libera campo A Liquidar para o exercicio 2008
					'----------------------------------------------------------------------------------------------
					If Year(glbDtMovimento) >= 2008 And Val(mskdtMes.Text) = 12 Then
						lblALiquidar.Visible = True
						If glbExercicio <= 2017 Then
							For locContador = 1 To If(cmbidPoder.ListIndex = 0, 10, 11)
								txtvlALiquidar.Item(locContador).Visible = True
							Next 
						Else
							For locContador = 1 To 7
								txtvlALiquidar.Item(locContador).Visible = True
							Next 
						End If						
						txtvlALiquidar.Item(10).Visible = False
					End If
					
					'----------------------------------------------------------------------------------------------
					'Campo despesas aliquidar de exercícios anteriores para Minas Gerais
					'TCE - Ofício nº 48/ 2009-GCMS
					'----------------------------------------------------------------------------------------------
					If Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG" And Val(mskdtMes.Text) = 12 Then
						txtvlALiquidarAnt.Visible = True
					End If
					
					'Rio de Janeiro (A Liquidar e Liquidado para o PASEP)
					If funIsPrefeituraRioJaneiro AndAlso Val(mskdtMes.Text) = 12 And glbExercicio <= 2017 Then
						txtValorLiquidarPASEP.Visible = True
					End If
					
					'Carrega a tabela do banco
					glbSQL = "Select * FROM RelLRFDespesaPessoal "
					glbSQL = glbSQL & " WHERE idPoder = " & locIdPoder & " AND dtMes = " & Val(mskdtMes.Text) & " AND dtAno = " & Val(mskdtAno.Text)
					' Only level-0 rows of type 1 fill the main grid.
					glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1 AND cdNivel = 0 "
					glbSQL = glbSQL & " ORDER BY idTipo, cdConta"
					
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpRelTabela) Then
						GoTo Errotrap_cm
					End If
					'Se a tabela existir
					If Not snpRelTabela.EOF Then 
						'Libera botao de exclusao
						sbbButtonBar.ButtonEnabled("Exclui") = True
						
						Do While Not snpRelTabela.EOF
							'Preenche o Relatorio LRF560.xls
							'Inclusao campo "A Liquidar"
							If snpRelTabela.Item("cdConta").Value = 12 Then
								If snpRelTabela.Item("vlMes").Value < 0 Then
									txtvlFixacao.Text = Format6(snpRelTabela.Item("vlMes").Value, "###,###,###,##0.00", 0, 0)
									lblSinalFixacao.Caption = "-"
								Else
									txtvlFixacao.Text = Format6(snpRelTabela.Item("vlMes").Value, "###,###,###,##0.00", 0, 0)
								End If
								
								'Rio de Janeiro (A Liquidar e Liquidado para o PASEP)
							ElseIf funIsPrefeituraRioJaneiro And snpRelTabela.Item("cdConta").Value = 14 Then 'Pasep
								txtValorPASEP.Text = Format6(snpRelTabela.Item("vlMes").Value, "###,###,###,##0.00", 0, 0)
								If snpRelTabela.Item("dtMes").Value = 12 Then
									txtValorLiquidarPASEP.Text = Format6(snpRelTabela.Item("vlEmpenhado").Value, "###,###,###,##0.00", 0, 0)
								End If
								'Conta nova despesa de exercicios anteriores para Minas Gerais
							ElseIf (Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG") And snpRelTabela.Item("cdConta").Value = 13 Then 'Minas - Despesa de Exercicios Anteriores
								txtvlLiquidadoAnt.Text = Format6(snpRelTabela.Item("vlMes").Value, "###,###,###,##0.00", 0, 0)
								If snpRelTabela.Item("dtMes").Value = 12 Then
									txtvlALiquidarAnt.Text = Format6(snpRelTabela.Item("vlEmpenhado").Value, "###,###,###,##0.00", 0, 0)
								End If
							Else
								' Every other account fills txtvlDespesa at the index given by its
								' cdConta.
								If snpRelTabela.Item("vlMes").Value < 0 Then
									txtvlDespesa.Item(snpRelTabela.Item("cdConta").Value).Text = Format6(snpRelTabela.Item("vlMes").Value * -1, "###,###,###,##0.00", 0, 0)
									lblSinal.Item(snpRelTabela.Item("cdConta").Value).Caption = "-"
								Else
									txtvlDespesa.Item(snpRelTabela.Item("cdConta").Value).Text = Format6(snpRelTabela.Item("vlMes").Value, "###,###,###,##0.00", 0, 0)
								End If
								'Inclusao campo "A Liquidar"
								If Year(glbDtMovimento) >= 2008 And snpRelTabela.Item("dtMes").Value = 12 Then
									txtvlALiquidar.Item(snpRelTabela.Item("cdConta").Value).Text = Format6(snpRelTabela.Item("vlEmpenhado").Value, "###,###,###,##0.00", 0, 0)
								End If
								txtvlALiquidar.Item(10).Visible = False
							End If
							snpRelTabela.MoveNext()
						Loop 
					End If
					'Fecha o arquivo
					snpRelTabela.Close()
				ElseIf cmbTabela.ListIndex = 2 Then 
					'Carrega a tabela do banco
					glbSQL = "Select * FROM RelLRFDespesaPessoal WHERE idPoder = " & locIdPoder & " AND dtMes = " & Val(mskdtMes.Text) & " AND dtAno = " & Val(mskdtAno.Text)
					' Option 2 loads deduction rows (idTipo 2) into txtVlDeducao.
					glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 2 "
					glbSQL = glbSQL & " ORDER BY idTipo, cdConta"
					
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpRelTabela) Then
						GoTo Errotrap_cm
					End If
					'Se a tabela existir
					If Not snpRelTabela.EOF Then 
						'Libera botao de exclusao
						sbbButtonBar.ButtonEnabled("Exclui") = True
						
						Do While Not snpRelTabela.EOF
							'Preenche o Relatorio LRF560.xls
							If snpRelTabela.Item("vlMes").Value < 0 Then
								txtVlDeducao.Item(snpRelTabela.Item("cdConta").Value).Text = Format6(snpRelTabela.Item("vlMes").Value * -1, "###,###,###,##0.00", 0, 0)
								lblSinalDed.Item(snpRelTabela.Item("cdConta").Value).Caption = "-"
							Else
								txtVlDeducao.Item(snpRelTabela.Item("cdConta").Value).Text = Format6(snpRelTabela.Item("vlMes").Value, "###,###,###,##0.00", 0, 0)
							End If
							snpRelTabela.MoveNext()
						Loop 
					End If
					'Fecha o arquivo
					snpRelTabela.Close()
				End If
				' Runs after any branch, even when nothing was loaded, such as option 1. It
				' enables saving, shows the month name and locks the month so the keys stay fixed.
				sbbButtonBar.ButtonEnabled("Grava") = True
				lbldsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMes.Text))))
				mskdtMes.Enabled = False
				SpndtMes.Enabled = False
			End If
		End If
		Exit Sub
' A failed query lands here, leaving the month editable and the save button unchanged.
Errotrap_cm: 
		
	End Sub
End Class
