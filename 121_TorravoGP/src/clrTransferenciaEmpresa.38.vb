' Handles the employee-row grid of a company transfer screen. Each row's cells are stored as
' Campo1 to Campo11 in the shared glfMatricula array. The button-click handler picks a lookup by
' column, fills the shared glb* query globals, points glbConnect at the company or
' destination-company database and calls supConsultaTabela. Afterwards it restores the company
' connection and writes any glbItemSelect result into the grid. The Fetch handler reads cells from
' glfMatricula and fills in destination branch and location from the origin values; row insert and
' delete are handed to separate routines.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Class clrTransferenciaEmpresa
	Inherits SUControlador
	
	'---------------------------------------------------------
	'| Variaveis relativas a Transferencia de Matriculas/CPF |
	'---------------------------------------------------------
	'---------------------------------------
	
	'-------------------------------
	'| Controle txtCdMatriculaIni |
	'-------------------------------
	
	'----------------------------------
	'| Propriedades do controle - trgMatricula |
	'----------------------------------
	
	'-----------------------------------
	'| Evento ButtonClick - trgMatricula |
	'-----------------------------------
	Public Sub trgMatricula_ButtonClick()
		' Holds the row's matricula with its hyphen and leading zeros removed; it is used only to
		' build the contract lookup SQL.
		Dim lCdMatricula As String
		
		Try
			lCdMatricula = ""
			
			'========================================
			'| Verifica se foi informada a empresa. |
			'========================================
			If glfCdEmpresa = 0 Then
				' A destination company must be chosen first. A glfCdEmpresa of zero means none,
				' and columns 6, 7 and 9 query that company's database.
				supSMsgBox("Falta informar a Empresa Destino!", 48)
				Exit Sub
			End If
			
			' The grid button's column decides the lookup. Columns with no case here go straight
			' to the common tail, which restores the connection and applies any pending selection.
			Select Case TrgMatricula.ColumnIndex
				
				Case 1 'Matrícula
					' The name is cleared so that Campo11 only receives a name set by this lookup,
					' not one left from an earlier search.
					glbnmFuncionario = ""
					
					Objeto_cmdBotaoConsultaMatricula(CType(Form, VB6Form), 0, "Grid")
					
					' Leaves only when a matricula came back and GlbDarExitSub is empty. Otherwise
					' the common tail still runs.
					If glbCdMatricula <> "" And GlbDarExitSub = "" Then
						TrgMatricula.Text = glbCdMatricula
						glfMatricula(TrgMatricula.RowIndex).Campo11 = glbnmFuncionario
						
						TrgMatricula.Refresh(TrgMatricula.RowIndex)
						Exit Sub
					End If
					
					'--------------------------------------------------------------------------------------------------------------------------------
				Case 2 'Contrato
					'-----------------------------------------------------------------------------------------------------
					glbTituloConsulta = "Consulta de Funcionários " 'Titulo para tela de consulta
					glbNomeTabela = "Funcionario" 'Tabela a ser consultada
					glbCampo = "cdMatricula sqContrato DtAdmissao NmFuncionario"
					glbNomeColunas = "[Matrícula] [Contrato] [Dt.Admissão] [Nome]" 'Nome das colunas a ser exibidas
					glbRetorno = "SqContrato" 'Campo de retorno da consulta
					
					' A hyphenated value drops its last two characters and re-appends the final
					' one, removing a hyphen before a single check digit. For example, "1234-5"
					' becomes "1234" & "5" = "12345".
					If InStr(glfMatricula(TrgMatricula.RowIndex).Campo1, "-") <> 0 Then
						lCdMatricula = Mid(glfMatricula(TrgMatricula.RowIndex).Campo1, 1, Len(glfMatricula(TrgMatricula.RowIndex).Campo1) - 2) & Mid(glfMatricula(TrgMatricula.RowIndex).Campo1, Len(glfMatricula(TrgMatricula.RowIndex).Campo1), 1)
					Else
						lCdMatricula = glfMatricula(TrgMatricula.RowIndex).Campo1
					End If
					
					' Val and CLng normalise the number, so "0012345" becomes "12345". Empty or
					' non-numeric text becomes "0".
					lCdMatricula = CStr(CLng(Val(lCdMatricula)))
					
					glbSQL = "SELECT cdMatricula, sqcontrato, DtAdmissao, nmFuncionario"
					glbSQL = glbSQL & " FROM funcionario, Pessoa"
					glbSQL = glbSQL & " WHERE funcionario.cdPessoa = Pessoa.cdPessoa"
					glbSQL = glbSQL & "   and cdmatricula = " & lCdMatricula
					
					glbNomeDatabase = ""
					
					' The column 2 contract lookup runs against the company database, not the
					' destination one.
					glbConnect = glbDatabaseEmpresaODBC.Connect
					
					supConsultaTabela("", Nothing)
				Case 5
					' MatriculaLivre is given the row and the starting matricula from
					' txtCdMatriculaIni; Val turns empty text into 0. Its result is stored in
					' glbRetorno.
					glbRetorno = MatriculaLivre(0, TrgMatricula.RowIndex, True, Val(txtCdMatriculaIni.Text))
					
					glbNomeDatabase = ""
					
					glbConnect = glbDatabaseEmpresaODBC.Connect
					
					'===================================================
					'| Se foi escolhida uma matricula, calcula o digito. |
					'===================================================
					If glbItemSelect <> "" Then
						'============================================================
						'| Para esta inscricao o digito e calculado pelo modulo 11  |
						'| fixo, sem usar a formula da tabela Empresa.              |
						'============================================================
						If glfNroInscricaoTalraTor = "76002641000147" Then
							' For this one inscription number, the digit comes from the last five
							' characters of the selection only, and glfPesos and glfInDVResto are
							' ignored.
							glfDigito = supCalculaDigitoModulo11(Right(glbItemSelect, 5), False)
							'====================================================
							'| Calcula Dígito conforme o modulo da empresa.     |
							'====================================================
						ElseIf glfInModuloCalculoDigito = 10 Then
							' Otherwise glfInModuloCalculoDigito chooses the method. A value of 10
							' uses modulo 10, and any other value uses modulo 11, both with the
							' company's weights and remainder setting.
							glfDigito = CalculaDigitoModulo10(glbItemSelect, glfPesos, glfInDVResto, 0)
						Else
							glfDigito = CalculaDigitoModulo11(glbItemSelect, glfPesos, glfInDVResto, 0)
						End If
						
						supTGItemSelect(TrgMatricula)
						
						' The chosen number is typed into the cell with its digit appended
						' directly, with no hyphen, followed by TAB to move on.
						SendKeys(glbItemSelect & glfDigito & "{TAB}", False)
						
						glbItemSelect = VB6VariantMethods.Null6 'Zera Item selecionado
					End If
					
					' Returns before the common tail. This case has already set glbConnect back to
					' the company database and cleared glbItemSelect.
					Return 
					'--------------------------------------------------------------------------------------------------------------------------------
				Case 6 'Contrato
					'-------------------------------------------------------------------------------------------------------------------------------
					glbTituloConsulta = "Consulta de Funcionários " & "(Empresa: " & CStr(glfCdEmpresa) & ")" 'Titulo para tela de consulta
					glbNomeTabela = "Funcionario" 'Tabela a ser consultada
					glbCampo = "cdMatricula sqContrato DtAdmissao NmFuncionario"
					glbNomeColunas = "[Matrícula] [Contrato] [Dt.Admissão] [Nome]" 'Nome das colunas a ser exibidas
					glbRetorno = "SqContrato" 'Campo de retorno da consulta
					
					' Works like column 2 but reads Campo5, and the query runs on the destination
					' company's database.
					If InStr(glfMatricula(TrgMatricula.RowIndex).Campo5, "-") <> 0 Then
						lCdMatricula = Mid(glfMatricula(TrgMatricula.RowIndex).Campo5, 1, Len(glfMatricula(TrgMatricula.RowIndex).Campo5) - 2) & Mid(glfMatricula(TrgMatricula.RowIndex).Campo5, Len(glfMatricula(TrgMatricula.RowIndex).Campo5), 1)
					Else
						lCdMatricula = glfMatricula(TrgMatricula.RowIndex).Campo5
					End If
					
					lCdMatricula = CStr(CLng(Val(lCdMatricula)))
					
					glbSQL = "SELECT cdMatricula, sqcontrato, DtAdmissao, nmFuncionario"
					glbSQL = glbSQL & " FROM funcionario, Pessoa"
					glbSQL = glbSQL & " WHERE funcionario.cdPessoa = Pessoa.cdPessoa"
					glbSQL = glbSQL & "   and cdmatricula = " & lCdMatricula
					
					glbNomeDatabase = ""
					
					glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
					
					supConsultaTabela("", Nothing)
					'--------------------------------------------------------------------------------------------------------------------------------
				Case 7 'Filial Destino
					'----------------------------------------------------------------------------------------------------------------
					glbTituloConsulta = "Filial " & "(Empresa: " & CStr(glfCdEmpresa) & ")" 'Titulo para tela de consulta
					
					glbNomeTabela = "Filial" 'Tabela a ser consultada
					
					' glbSQL is cleared so that query text left in the shared global by an earlier
					' lookup is not carried into this one.
					glbCampo = "[cdFilial][NmFilial]"
					glbNomeColunas = "[Código] [Nome]" 'Nome das colunas a ser exibidas
					glbRetorno = "cdFilial" 'Campo de retorno da consulta
					
					glbSQL = ""
					
					glbNomeDatabase = ""
					
					glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
					
					supConsultaTabela("", Nothing)
					'--------------------------------------------------------------------------------------------------------------------------------
				Case 9 'Local Destino
					'------------------------------------------------------------------------------------------------------------------------------------------------------------------------
					'| Consulta na Tabela Local da empresa destino                                                                                                                          |
					'-----------------------------------------------------------------------------------------------------------------------------------------------------------------------
					glbTituloConsulta = "Local " & "(Empresa: " & CStr(glfCdEmpresa) & ")" 'Titulo para tela de consulta
					
					' Same pattern as the branch lookup, but against the Local table of the
					' destination company.
					glbNomeTabela = "Local" 'Tabela a ser consultada
					
					glbCampo = "[cdLocal][DsLocal]"
					glbNomeColunas = "[Código] [Descrição]" 'Nome das colunas a ser exibidas
					glbRetorno = "cdLocal" 'Campo de retorno da consulta
					
					glbSQL = ""
					
					glbNomeDatabase = ""
					
					glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
					
					supConsultaTabela("", Nothing)
					'--------------------------------------------------------------------------------------------------------------------------------
			End Select
			
			' Sends later database work back to the company database after any lookup that
			' switched to the destination connection.
			glbNomeDatabase = ""
			
			glbConnect = glbDatabaseEmpresaODBC.Connect
			
			'===================================================
			'| Verifica se foi selecionado um item na consulta |
			'===================================================
			If glbItemSelect <> "" Then
				' Writes the selected value into the current cell, tabs out, then clears
				' glbItemSelect so a later event does not apply it again.
				supTGItemSelect(TrgMatricula)
				
				SendKeys("{TAB}", False)
				
				glbItemSelect = VB6VariantMethods.Null6 'Zera Item selecionado
			End If
		Catch ex As Exception
			' Every exception is passed to supTrataErro through the VB Err object rather than
			' rethrown.
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' The grid calls this for each cell's text. Columns 1 to 11 map one-to-one onto Campo1 to
	''' Campo11 of glfMatricula(Row).
	''' </summary>
	Public Sub trgMatricula_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TrgMatricula.Fetch
		Try
			'-----------------------------
			'| Verifica se está excluindo |
			'-----------------------------
			If Row < 0 Then
				' Value is left untouched for negative rows.
				Exit Sub
			End If
			
			'------------------------------------------------------
			'| Verifica se vai se obter valor default no rodapé |
			'------------------------------------------------------
			If (TrgMatricula.RowIndex) = 0 Then
				' When the grid's current row index is zero, Value is also left untouched.
				Exit Sub
			End If
			
			Select Case Col
				Case 1
					Value = Trim(glfMatricula(Row).Campo1)
					
				Case 2
					Value = Trim(glfMatricula(Row).Campo2)
					
				Case 3
					Value = Trim(glfMatricula(Row).Campo3)
					
				Case 4
					Value = Trim(glfMatricula(Row).Campo4)
					
				Case 5
					Value = Trim(glfMatricula(Row).Campo5)
					
				Case 6
					Value = Trim(glfMatricula(Row).Campo6)
					
				Case 7
					If glfMatricula(Row).Campo1 <> "" And glfMatricula(Row).Campo7 = "" Then
						' A row with a matricula but no destination branch gets the origin branch,
						' so 12 becomes "12". Campo8 is filled with its name. The shared
						' glfCdFilialDestino is also overwritten each time this default is
						' applied.
						glfMatricula(Row).Campo7 = VB6Methods.Format6(glfCdFilialOrigem, "###0", 0, 0)
						glfCdFilialDestino = glfCdFilialOrigem
						glfMatricula(Row).Campo8 = LeituraFilialDestino(glfCdFilialDestino)
					End If
					Value = Trim(glfMatricula(Row).Campo7)
					
				Case 8
					Value = Trim(glfMatricula(Row).Campo8)
					
				Case 9 'Local Destino
					If glfMatricula(Row).Campo1 <> "" And glfMatricula(Row).Campo9 = "" Then
						' The destination location defaults to the origin location in the same
						' way. ProcuraLocalDestino fills its description in Campo10, and
						' glfCdLocalDestino is overwritten.
						glfMatricula(Row).Campo9 = VB6Methods.Format6(glfCdLocalOrigem, "###0", 0, 0)
						glfCdLocalDestino = glfCdLocalOrigem
						glfMatricula(Row).Campo10 = ProcuraLocalDestino(glfCdLocalDestino)
					End If
					Value = Trim(glfMatricula(Row).Campo9)
					
				Case 10 'Local Destino
					Value = Trim(glfMatricula(Row).Campo10)
					
				Case 11 'Nome Funcionário
					Value = Trim(glfMatricula(Row).Campo11)
			End Select
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	'-----------------------------
	'| Evento ENTER - trgMatricula |
	'-----------------------------
	Public Sub trgMatricula_Enter()
		Try
			' Focus entry is passed to the shared grid routine supTGGotFocus.
			supTGGotFocus(TrgMatricula)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub trgMatricula_RowInsert(ByVal Row As Integer)
		Try
			' The Row argument is not passed on; the new line is added by
			' IncluiNovaLinhaMatricula.
			IncluiNovaLinhaMatricula()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub trgMatricula_RowDelete(ByVal Row As Integer)
		Try
			' As with insert, Row is not passed on, and ExcluiLinhaMatricula decides which line to
			' remove.
			ExcluiLinhaMatricula()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
