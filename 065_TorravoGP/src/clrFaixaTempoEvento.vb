' Drives a grid screen whose rows pair an event code with an occurrence code and a level code. It
' passes lookups, validation, loading, saving and deletion to a clsEventoFxtempo object, while a
' clsGridData wrapper binds its data container to the trgEvento grid. Form_Load creates both
' objects and builds the grid; sbbButtonBar_Limpa empties the container, and subLeitura reloads it
' and appends a blank row. Cell edits go through the ValidateCell, DepoisValidateCell and
' CellWillChange handlers, which share two fields so the cursor can be sent back to an earlier
' column after a failed check. New rows are flagged in a hidden FL_NUMERAR_PKID field and numbered
' from the business object's last key, and saving and deleting each run in a transaction before
' the form is cleared.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class clrFaixaTempoEvento
	Inherits SUControlador


#Region " Classe "

#Region " Propriedades do Form "
	''' <summary>
	''' Set in Form_Load and cleared by the first Form_Paint, so supLimpaForm runs on the first
	''' paint only.
	''' </summary>
	Private glfIdPrimeiraVez As Boolean
#End Region

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'---------------- Variáveis Globais --------------------------------------
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Dim glfColunaValidarAntes As Short
	''' <summary>
	''' Paired with glfColunaValidarAntes. When an occurrence or level check names an earlier column
	''' to fix, that column and this row are kept until CellWillChange redirects the cursor there
	''' and resets both to zero. While this row is nonzero, DepoisInserir skips numbering.
	''' </summary>
	Dim glfLinhaValidarAntes As Integer
	''' <summary>
	''' Business object that supplies column names, lookups and validation rules. Form_Load creates
	''' it and Form_Unload releases it, so the other methods assume it is set.
	''' </summary>
	Dim glfEventoFaixaTempo As clsEventoFxtempo

	''' <summary>
	''' Wraps trgEvento and its data container; declared WithEvents so the handlers below receive
	''' its insert, delete, validate and button events.
	''' </summary>
	Private WithEvents glfGridEvento As clsGridData

#End Region

	''' <summary>
	''' Checks every row before saving and skips rows whose event code is zero, such as the trailing
	''' blank line. On the first row that fails the event, occurrence or level check, it puts the
	''' grid cursor on that row at column 2, 4 or 6 and returns False with the reason in
	''' parMensagem. Only after all rows pass does it check the whole container for duplicates. Any
	''' exception is reported and treated as a failure.
	''' </summary>
	Private Function funValidaDados(ByRef parMensagem As String) As Boolean
		Try

			glfGridEvento.Dados.MoveFirst()
			Do Until glfGridEvento.Dados.EOF

				If glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdEvento).AsInteger > 0 Then
					If Not glfEventoFaixaTempo.ValidaEvento( _
						glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdEvento).AsInteger, _
						parMensagem) Then
						' The failing row's index is copied to the grid so the message shown by
						' sbbButtonBar_Grava matches the highlighted cell.
						glfGridEvento.Grid.RowIndex = glfGridEvento.Dados.Index
						glfGridEvento.Grid.ColumnIndex = 2
						funValidaDados = False
						Exit Function
					End If

					If Not glfEventoFaixaTempo.ValidaOcorrencia( _
								glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdEvento).AsInteger, _
								glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdOcorrencia).AsInteger, _
								0, _
								parMensagem) Then
						glfGridEvento.Grid.RowIndex = glfGridEvento.Dados.Index
						glfGridEvento.Grid.ColumnIndex = 4
						funValidaDados = False
						Exit Function
					End If

					If glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdEvento).AsInteger > 0 Then
						If Not glfEventoFaixaTempo.ValidaNivel( _
									glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdEvento).AsInteger, _
									glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdOcorrencia).AsInteger, _
									glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdNivel).AsInteger, _
									0, _
									parMensagem) Then
							glfGridEvento.Grid.RowIndex = glfGridEvento.Dados.Index
							glfGridEvento.Grid.ColumnIndex = 6
							funValidaDados = False
							Exit Function
						End If
					End If

				End If
				glfGridEvento.Dados.MoveNext()
			Loop

			If Not glfEventoFaixaTempo.ValidaLinhaDuplicada(parMensagem, glfGridEvento.Dados, 0) Then
				funValidaDados = False
				Exit Function
			End If

			funValidaDados = True

		Catch ex As Exception
			supTrataErro(Err, Nothing)
			funValidaDados = False
		End Try
	End Function

	''' <summary>
	''' Asks the business object, by sequence number, whether each row may be deleted, and stops at
	''' the first refusal. On a refusal it shows the message, returns focus to the grid at column 2
	''' and returns False. With no refusal, including an empty grid, it returns True.
	''' </summary>
	Private Function funVerificaIntegridade() As Boolean
		Dim vbsMsgErro As String = ""
		Dim vbsExibeErro As Boolean = False
		Try
			With glfGridEvento.Dados
				.MoveFirst()
				Do Until .EOF
					If Not glfEventoFaixaTempo.VerificaIntegridadeExclusao( _
								.Fields(glfEventoFaixaTempo.nmColuna_Sequencia).AsInteger, _
								vbsMsgErro) Then
						vbsExibeErro = True
						Exit Do

					End If
					.MoveNext()
				Loop
			End With
			If vbsExibeErro = True Then
				supSMsgBox(vbsMsgErro, 48)
				glfGridEvento.Grid.RowIndex = glfEventoFaixaTempo.Dados.Index
				glfGridEvento.Grid.ColumnIndex = 2
				supVoltaCampo(glfGridEvento.Grid)
				funVerificaIntegridade = False
				Exit Function
			End If
			funVerificaIntegridade = True
		Catch ex As Exception
			supTrataErro(Err, Nothing)
			funVerificaIntegridade = False
		End Try
	End Function

	''' <summary>
	''' Gives the row at parNrLinhaAtual a sequence number if it has none yet. A zero sequence flags
	''' the row with -1 and renumbers all flagged rows; rows that already have a number are only
	''' redrawn.
	''' </summary>
	Private Sub subAssinalarNumerarLinha(ByVal parNrLinhaAtual As Integer)
		Try
			If glfGridEvento.Dados.Index <> parNrLinhaAtual Then
				glfGridEvento.Dados.Index = parNrLinhaAtual
			End If
			If glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_Sequencia).AsInteger = 0 Then
				glfGridEvento.Dados.Fields("FL_NUMERAR_PKID").AsInteger = -1
				subNumerarPKID()
			End If
			trgEvento.Refresh(parNrLinhaAtual)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Adds an empty row and runs the after-insert handler on its index, so the row is flagged and
	''' numbered like one inserted from the grid.
	''' </summary>
	Private Sub subInsereNovaLinha()
		glfGridEvento.Dados.Insert()
		glfGridEvento_DepoisInserir(glfGridEvento.Dados.Index)
	End Sub

	''' <summary>
	''' Numbers flagged rows in container order, continuing from UltimoPKID. With UltimoPKID 12 and
	''' flagged rows at positions 2 and 5, those rows become 13 and 14. Flags are never cleared, so
	''' each call renumbers every flagged row from the same base. For example, after the middle one
	''' of rows 13, 14 and 15 is deleted, the remaining two become 13 and 14.
	''' </summary>
	Private Sub subNumerarPKID()
		Dim vbsContainer As New clsContainer
		Dim vbiNumero As Object

		Try

			vbiNumero = glfEventoFaixaTempo.UltimoPKID
			' At 9999 nothing is numbered: the cursor goes back to row 1 and the grid stops
			' accepting new rows.
			If vbiNumero = 9999 Then
				With glfGridEvento.Dados
					.Index = .Count
					If vbsContainer.Fields(glfEventoFaixaTempo.nmColuna_Sequencia).AsString = "" Then
						.Delete()
						.Index = 1
					End If
					.Index = 1
					glfGridEvento.PermiteInserirRegistros = False
				End With
				Exit Sub
			End If

			vbsContainer = glfGridEvento.Dados
			With vbsContainer

				' SaveIndex and LoadIndex put the container back on the caller's current row after
				' the full scan.
				.SaveIndex()
				.MoveFirst()
				Do Until .EOF
					' The flag is read as a Boolean, so the -1 set by the insert and edit paths
					' counts as set and 0 as unset.
					If .Fields("FL_NUMERAR_PKID").AsInteger Then
						vbiNumero += 1
						.Fields(glfEventoFaixaTempo.nmColuna_Sequencia).AsInteger = vbiNumero
					End If
					.MoveNext()
				Loop

				.LoadIndex()
			End With
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub


	''' <summary>
	''' The flag is cleared before supLimpaForm runs, so later repaints do nothing even if that call
	''' throws.
	''' </summary>
	Public Overloads Sub Form_Paint()
		Try
			'''' Quando o formulário é exibido pela primeira vez, o grid SOEME deve ser inicializado.
			If glfIdPrimeiraVez Then
				glfIdPrimeiraVez = False
				supLimpaForm(Form)
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Only drops the business object reference; Cancel is never set, so unloading is not blocked
	''' here.
	''' </summary>
	Public Overloads Sub Form_Unload(ByRef Cancel As Short)
		Try
			glfEventoFaixaTempo = Nothing
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Handles a code column's lookup button. The container is first moved to the grid row so that
	''' field reads match the clicked row. An occurrence lookup needs an event code, and a level
	''' lookup needs an occurrence code; without one, the cursor moves to the missing column and the
	''' lookup is skipped. A non-empty glbItemSelect is then written into the cell, a TAB is sent to
	''' leave it, and glbItemSelect is reset so a later lookup does not reuse it.
	''' </summary>
	Public Sub glfGridEvento_ButtonClick(ByVal ColumnName As String) Handles glfGridEvento.ClickButton
		Try
			glfGridEvento.Dados.Index = glfGridEvento.Grid.RowIndex
			Select Case ColumnName
				Case glfEventoFaixaTempo.nmColuna_cdEvento
					glfEventoFaixaTempo.ConsultaBotaoEvento()
				Case glfEventoFaixaTempo.nmColuna_cdOcorrencia
					If glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdEvento).AsInteger = 0 Then
						supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
						glfGridEvento.Grid.ColumnIndex = 2
						Exit Sub
					End If
					glfEventoFaixaTempo.ConsultaBotaoOcorrencia(glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdEvento).AsInteger)
				Case glfEventoFaixaTempo.nmColuna_cdNivel
					' With no occurrence the cursor goes to column 4; the message appears only
					' when the event is missing as well.
					If glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdOcorrencia).AsInteger = 0 Then
						If glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdEvento).AsInteger = 0 Then
							supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
						End If
						glfGridEvento.Grid.ColumnIndex = 4
						Exit Sub
					End If
					glfEventoFaixaTempo.ConsultaBotaoNivel( _
						glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdEvento).AsInteger, _
						glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdOcorrencia).AsInteger)
			End Select

			supConsultaTabela("", Nothing)
			supVoltaCampo(glfGridEvento.Grid)

			If glbItemSelect <> "" Then
				glfGridEvento.Grid.Text = glbItemSelect
				modRotinas.SendKeys("{TAB}", False)
				glbItemSelect = VB6VariantMethods.Null6
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Renumbers after a removal so flagged rows stay consecutive from UltimoPKID.
	''' </summary>
	Public Sub glfGridEvento_DepoisExcluir(ByVal Row As Integer) Handles glfGridEvento.DepoisExcluir
		Try
			subNumerarPKID()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Flags the new row for numbering and ignores indexes below 1. While a redirect to an earlier
	''' row is pending, numbering and refresh are put off; the flag stays set, so a later
	''' subNumerarPKID still numbers the row.
	''' </summary>
	Public Sub glfGridEvento_DepoisInserir(ByVal Row As Integer) Handles glfGridEvento.DepoisInserir
		Try
			If Row < 1 Then
				Exit Sub
			End If
			glfGridEvento.Dados.Index = Row
			glfGridEvento.Dados.Fields("FL_NUMERAR_PKID").AsInteger = -1
			If glfLinhaValidarAntes > 0 Then
				Exit Sub
			End If
			subNumerarPKID()
			trgEvento.Refresh(Row)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' If glfColunaValidarAntes is still nonzero after ValidateCell, this sets the validated
	''' column's field on that row to zero, so the value is not kept while the cursor is sent to the
	''' earlier column.
	''' </summary>
	Public Sub glfGridEvento_DepoisValidateCell( _
				ByVal Row As Integer, _
				ByVal col As Short, _
				ByVal ColumnName As String, _
				ByVal Value As String, _
				ByRef Cancel As Boolean) Handles glfGridEvento.DepoisValidateCell
		Try
			If glfColunaValidarAntes > 0 Then
				glfGridEvento.Dados.Index = Row
				glfGridEvento.Dados.Fields(ColumnName).AsInteger = 0
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub


	''' <summary>
	''' Validates the edited code and copies its description from the business object's Dados into
	''' the row. On failure it shows the message and then either cancels the edit or, when the check
	''' names an earlier column, lets the edit end and records the row for CellWillChange. Both
	''' redirect fields are reset first so a value from an earlier edit is not reused.
	''' </summary>
	Public Sub glfGridEvento_CellValidate( _
				ByVal Row As Integer, _
				ByVal col As Short, _
				ByVal ColumnName As String, _
				ByVal Value As String, _
				ByRef Cancel As Boolean) Handles glfGridEvento.ValidateCell
		Dim vbsMsgErro As String = ""

		Try
			VB6Methods.Screen6.MousePointer = 11
			' When the generic field check fails, the method returns with no message and no
			' cancel; Finally still restores the pointer.
			If Not supValidaCampo(glfGridEvento.Grid) Then
				trgEvento.Refresh(Row)
				Exit Sub
			End If
			With glfGridEvento.Dados
				.Index = Row
				glfColunaValidarAntes = 0
				glfLinhaValidarAntes = 0
				Select Case ColumnName
					Case glfEventoFaixaTempo.nmColuna_cdEvento
						If Not glfEventoFaixaTempo.ValidaEvento( _
									Value, _
									vbsMsgErro) Then
							supSMsgBox(vbsMsgErro, 48)
							Cancel = True
							trgEvento.Refresh(Row)
							Exit Sub
						End If

						' The description is read from the business object's Dados right after
						' ValidaEvento, so it depends on that call having filled Dados for this
						' code.
						.Fields(glfEventoFaixaTempo.nmColuna_cdEvento).AsInteger = Value
						.Fields(glfEventoFaixaTempo.nmColuna_dsEvento).AsString = _
							glfEventoFaixaTempo.Dados.Fields(glfEventoFaixaTempo.nmColuna_dsEvento).AsString

					Case glfEventoFaixaTempo.nmColuna_cdOcorrencia

						If Not glfEventoFaixaTempo.ValidaOcorrencia( _
								glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdEvento).AsInteger, _
								Value, _
								glfColunaValidarAntes, _
								vbsMsgErro) Then
							supSMsgBox(vbsMsgErro, 48)
							' A positive column means the error lies in an earlier column: the
							' edit is not cancelled and the row is kept for CellWillChange.
							' Otherwise Cancel keeps the cell in edit.
							If glfColunaValidarAntes > 0 Then
								glfLinhaValidarAntes = Row
							Else
								Cancel = True
							End If
							trgEvento.Refresh(Row)
							Exit Sub
						End If

						.Fields(ColumnName).AsInteger = Value
						.Fields(glfEventoFaixaTempo.nmColuna_dsOcorrencia).AsString = _
							glfEventoFaixaTempo.Dados.Fields(glfEventoFaixaTempo.nmColuna_dsOcorrencia).AsString

					Case glfEventoFaixaTempo.nmColuna_cdNivel

						If Not glfEventoFaixaTempo.ValidaNivel( _
									glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdEvento).AsInteger, _
									glfGridEvento.Dados.Fields(glfEventoFaixaTempo.nmColuna_cdOcorrencia).AsInteger, _
									Value, _
									glfColunaValidarAntes, _
									vbsMsgErro) Then
							supSMsgBox(vbsMsgErro, 48)
							' The cell text is blanked so the rejected level is not left on
							' screen.
							trgEvento.Text = ""
							If glfColunaValidarAntes > 0 Then
								glfLinhaValidarAntes = Row
							Else
								Cancel = True
							End If
							trgEvento.Refresh(Row)
							Exit Sub
						End If

						.Fields(ColumnName).AsInteger = Value
						.Fields(glfEventoFaixaTempo.nmColuna_dsNivel).AsString = _
							glfEventoFaixaTempo.Dados.Fields(glfEventoFaixaTempo.nmColuna_dsNivel).AsString

						' The duplicate check runs once the level is stored. On a duplicate, the
						' level and its description are cleared and the edit is cancelled.
						If Not glfEventoFaixaTempo.ValidaLinhaDuplicada(vbsMsgErro, glfGridEvento.Dados, Row) Then
							supSMsgBox(vbsMsgErro, 48)
							trgEvento.Text = ""
							.Fields(ColumnName).AsInteger = 0
							.Fields(glfEventoFaixaTempo.nmColuna_dsNivel).AsString = ""
							Cancel = True
							trgEvento.Refresh(Row)
							Exit Sub
						End If

				End Select
			End With
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = 0
		End Try
	End Sub

	''' <summary>
	''' Deletes the data after three checks in this order: confirmation, integrity of every row, and
	''' authorization; any failed check ends the action. The menu and button name go into the
	''' business object's Dados for the user log. A False from Exclui rolls back, and an exception
	''' rolls back and is rethrown to the outer handler, which reports it. The form is cleared only
	''' after a commit.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()
		Dim vbsMsgErro As String = ""

		Try

			If Not supConfirmaExclusao() Then
				Exit Sub
			End If
			' Verificando integridade dos dados
			If Not funVerificaIntegridade() Then
				Exit Sub
			End If

			' Verificando autorização
			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Excluir") Then
				Exit Sub
			End If

			With glfEventoFaixaTempo
				' Carregar as propriedades necessárias para gerar UserLog
				.Dados.Fields("Menu").AsObject = sbbButtonBar.Menu
				.Dados.Fields("ActiveButtonName").AsString = "Excluir"

				supBeginTrans()
				Try
					If Not glfEventoFaixaTempo.Exclui(vbsMsgErro) Then
						supRollback()
						Exit Sub
					End If
					supCommitTrans()
				Catch Ex As Exception
					supRollback()
					Throw
				End Try

				supLimpaForm(Form)

			End With

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Validates all rows, shows the first error and returns focus to the grid. Otherwise it copies
	''' into the business object only rows whose event code is above zero, which leaves out the
	''' trailing blank line. It then saves with the same rollback and rethrow rules as
	''' sbbButtonBar_Exclui. Unlike the delete path, the menu and button name are set as properties.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		Dim vbsMsgErro As String = ""

		Try
			If Not funValidaDados(vbsMsgErro) Then
				supSMsgBox(vbsMsgErro, 48)
				supVoltaCampo(glfGridEvento.Grid)
				Exit Sub
			End If

			With glfEventoFaixaTempo
				.Dados.LoadFromContainer( _
							glfGridEvento.Dados, _
							glfEventoFaixaTempo.nmColuna_cdEvento & " > 0", _
							False)

				.Menu = sbbButtonBar.Menu
				.ActiveButtonName = "Grava"

				supBeginTrans()
				Try
					If Not glfEventoFaixaTempo.Grava(vbsMsgErro) Then
						supRollback()
						Exit Sub
					End If
					supCommitTrans()
				Catch Ex As Exception
					supRollback()
					Throw
				End Try

				supLimpaForm(Form)

			End With

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Empties the grid, reloads it and puts the cursor on column 1 of the last row, which is the
	''' blank line subLeitura appends.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		Try
			glfGridEvento.Dados.DeleteAll()
			glfGridEvento.Atualiza()
			subLeitura()
			glfGridEvento.Grid.ColumnIndex = 1
			glfGridEvento.Grid.RowIndex = glfGridEvento.Dados.Count
			glfGridEvento.Grid.Enabled = False
			glfGridEvento.Grid.Enabled = True
			supVoltaCampo(glfGridEvento.Grid)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' The business object must exist before subInicializaGrid, which reads its column names.
	''' </summary>
	Public Sub Form_Load()
		Try
			glfIdPrimeiraVez = True
			ajustaPropriedadesPadrao(Me.Form)
			glfEventoFaixaTempo = New clsEventoFxtempo

			subInicializaGrid()

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

#Region " Inicialização do Grid "
	''' <summary>
	''' Adds the columns in a fixed order: sequence, event, description, occurrence, description,
	''' level, description. With the sequence at column 1, as sbbButtonBar_Limpa assumes, the code
	''' columns are 2, 4 and 6, the numbers other methods use directly, so reordering columns would
	''' misdirect them.
	''' </summary>
	Private Sub subInicializaGrid()
		Try
			trgEvento.Clear()
			glfGridEvento = New clsGridData
			glfGridEvento.Grid = trgEvento
			glfGridEvento.Grid.LineInsertType = SUGridLineInsertType.LeaveEmptyLine
			glfGridEvento.PermiteInserirRegistros = True
			glfGridEvento.PermiteExcluirRegistros = True
			glfGridEvento.Editavel = True
			glfGridEvento.ExcluirLinhaVaziaAoSair = False

			'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
			' --- EXIBIÇÃO DAS COLUNAS DO GRID ---
			'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

			'SEQ - Controle de Linha
			glfGridEvento.AdicionaColuna(glfEventoFaixaTempo.nmColuna_Sequencia, enuGridColumnType.Numerica, "")
			With glfGridEvento.ColunaPorNome(glfEventoFaixaTempo.nmColuna_Sequencia)
				.Titulo = "Seq."
				.Editavel = False
				.Visivel = True
				.Obrigatorio = False
				.Largura = 6
				.AlinhamentoConteudo = SUGridAlignment.CenterAlign
				.AlinhamentoTitulo = SUGridAlignment.CenterAlign
			End With

			' Código
			glfGridEvento.AdicionaColuna(glfEventoFaixaTempo.nmColuna_cdEvento, enuGridColumnType.Numerica, "")
			With glfGridEvento.ColunaPorNome(glfEventoFaixaTempo.nmColuna_cdEvento)
				.Titulo = "Evento"
				.Editavel = True
				.ExibirBotaoConsulta = True
				.Visivel = True
				.Obrigatorio = True
				.Mascara = "####" ' formato nnnn
				.Largura = 8
				.AlinhamentoConteudo = SUGridAlignment.CenterAlign
				.AlinhamentoTitulo = SUGridAlignment.CenterAlign
			End With

			glfGridEvento.AdicionaColuna(glfEventoFaixaTempo.nmColuna_dsEvento, enuGridColumnType.Alfanumerica, "")
			With glfGridEvento.ColunaPorNome(glfEventoFaixaTempo.nmColuna_dsEvento)
				.Titulo = "Descrição"
				.Editavel = False
				.Visivel = True
				.Obrigatorio = False
				.Largura = 30
				.AlinhamentoConteudo = SUGridAlignment.LeftAlign
				.AlinhamentoTitulo = SUGridAlignment.LeftAlign
			End With

			' Código
			glfGridEvento.AdicionaColuna(glfEventoFaixaTempo.nmColuna_cdOcorrencia, enuGridColumnType.Numerica, "")
			With glfGridEvento.ColunaPorNome(glfEventoFaixaTempo.nmColuna_cdOcorrencia)
				.Titulo = "Ocorrência"
				.Editavel = True
				.ExibirBotaoConsulta = True
				.Visivel = True
				.Obrigatorio = True
				.Mascara = "####" ' formato nnnn
				.Largura = 10
				.AlinhamentoConteudo = SUGridAlignment.CenterAlign
				.AlinhamentoTitulo = SUGridAlignment.CenterAlign
			End With

			glfGridEvento.AdicionaColuna(glfEventoFaixaTempo.nmColuna_dsOcorrencia, enuGridColumnType.Alfanumerica, "")
			With glfGridEvento.ColunaPorNome(glfEventoFaixaTempo.nmColuna_dsOcorrencia)
				.Titulo = "Descrição"
				.Editavel = False
				.Visivel = True
				.Obrigatorio = False
				.Largura = 30
				.AlinhamentoConteudo = SUGridAlignment.LeftAlign
				.AlinhamentoTitulo = SUGridAlignment.LeftAlign
			End With

			' Código
			glfGridEvento.AdicionaColuna(glfEventoFaixaTempo.nmColuna_cdNivel, enuGridColumnType.Numerica, "")
			With glfGridEvento.ColunaPorNome(glfEventoFaixaTempo.nmColuna_cdNivel)
				.Titulo = "Nível"
				.Editavel = True
				.Visivel = True
				.ExibirBotaoConsulta = True
				.Obrigatorio = False
				.Mascara = "####" ' formato nnnn
				.Largura = 8
				.AlinhamentoConteudo = SUGridAlignment.CenterAlign
				.AlinhamentoTitulo = SUGridAlignment.CenterAlign
			End With

			glfGridEvento.AdicionaColuna(glfEventoFaixaTempo.nmColuna_dsNivel, enuGridColumnType.Alfanumerica, "")
			With glfGridEvento.ColunaPorNome(glfEventoFaixaTempo.nmColuna_dsNivel)
				.Titulo = "Descrição"
				.Editavel = False
				.Visivel = True
				.Obrigatorio = False
				.Largura = 30
				.AlinhamentoConteudo = SUGridAlignment.LeftAlign
				.AlinhamentoTitulo = SUGridAlignment.LeftAlign
			End With

			glfGridEvento.MontaGrid()
			glfGridEvento.Grid.LineInsertType = SUGridLineInsertType.LeaveEmptyLine

			trgEvento.Column(2).ValidateWithClick = False
			trgEvento.Column(4).ValidateWithClick = False
			trgEvento.Column(6).ValidateWithClick = False
			trgEvento.Column(2).LeaveIfZero = True
			trgEvento.Column(2).LeaveIfEmpty = True

			' FL_NUMERAR_PKID is added to the container only, not as a grid column; the numbering
			' code reads it on every row.
			glfGridEvento.Dados.AddField("FL_NUMERAR_PKID", enuContainerDataType.Numerica)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
#End Region

#Region " Leitura "
	''' <summary>
	''' Loads saved rows with Carrega and copies any it finds into the grid container. A False from
	''' Carrega returns before the blank row is added and before the buttons are set. Otherwise it
	''' appends a numbered blank row, redraws, and enables Grava and Exclui from the form's
	''' permissions.
	''' </summary>
	Private Sub subLeitura()
		Try
			VB6Methods.Screen6.MousePointer = 11

			If Not glfEventoFaixaTempo.Carrega() Then
				Exit Sub
			End If

			If glfEventoFaixaTempo.Dados.Count > 0 Then
				glfGridEvento.Dados.LoadFromContainer(glfEventoFaixaTempo.Dados, "", False)
			End If

			subInsereNovaLinha()

			glfGridEvento.Atualiza()

			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = 0
		End Try
	End Sub

	''' <summary>
	''' Each cell change makes sure the current row has a sequence number.
	''' </summary>
	Public Sub trgEvento_CellChange()
		Try
			subAssinalarNumerarLinha(trgEvento.RowIndex)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Deletion is allowed again on every call and refused only for a row with an event code that
	''' the business object will not delete, so one refusal does not block later deletes. Rows with
	''' no event code always pass. The pointer is set before Try but is still restored by Finally.
	''' </summary>
	Public Sub trgEvento_RowDelete(ByVal Row As Integer)
		Dim vbsMsgErro As String = ""
		VB6Methods.Screen6.MousePointer = 11
		Try

			glfGridEvento.PermiteExcluirRegistros = True

			With glfGridEvento.Dados
				.Index = Row
				If .Fields(glfEventoFaixaTempo.nmColuna_cdEvento).AsInteger = 0 Then
					Exit Sub
				End If

				If Not glfEventoFaixaTempo.VerificaIntegridadeExclusao( _
								.Fields(glfEventoFaixaTempo.nmColuna_Sequencia).AsInteger, _
								vbsMsgErro) Then
					glfGridEvento.PermiteExcluirRegistros = False
					supSMsgBox(vbsMsgErro, 48)
				End If

			End With
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = 0
		End Try
	End Sub

	''' <summary>
	''' Uses up a pending redirect: when a check recorded an earlier column, the ByRef target
	''' becomes that row and column, and both fields are cleared so the redirect happens once.
	''' Entering column 1 of row 1 when it is the only row numbers that row, which covers the blank
	''' line of an empty grid.
	''' </summary>
	Public Overloads Sub trgEvento_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)
		Try
			Dim vbiColTrataAntes As Short = glfColunaValidarAntes
			Dim vbiLinTrataAntes As Integer = glfLinhaValidarAntes

			glfColunaValidarAntes = 0
			glfLinhaValidarAntes = 0

			If vbiColTrataAntes > 0 Then
				col = vbiColTrataAntes
				lin = vbiLinTrataAntes
			End If

			If lin = 1 And col = 1 Then
				If glfGridEvento.Dados.Count = 1 Then
					subAssinalarNumerarLinha(lin)
				End If
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

#End Region

#Region " Construtores "
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
#End Region

#Region " Propriedades de Controles Visuais "
	''' <summary>
	''' subInicializaGrid binds trgEvento to glfGridEvento; sbbButtonBar supplies the menu and
	''' button states used by the save, delete and load paths.
	''' </summary>
	Public WithEvents trgEvento As SUControls.ISUGrid
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

#End Region

End Class
