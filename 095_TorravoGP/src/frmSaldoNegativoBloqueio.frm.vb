' Runs a screen that keeps one discount parameter: an option picked in a combo box and an ordered
' list of discount-category verbas edited in a grid. Form_Load builds the grid and fills the
' combo. CarregaDados then reads the stored rows through the BLL into the grid and saves a
' snapshot of those rows and of the combo index. Grava and Exclui work inside one transaction,
' rewrite or remove the stored records, log the action and call DeletaCalculo with both the
' current rows and the snapshot before committing. Change detection compares the screen with the
' snapshot, plus a flag set by typing and by row deletions.
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrSaldoNegativoBloqueio
	Inherits SUControlador

#Region "Métodos Privados"

	''' <summary>
	''' Grid wrapper whose Dados container holds the rows. Its delete, button and cell-validation
	''' events are handled below.
	''' </summary>
	Private WithEvents glfGrid As clsGridData
	Private glfSaldoNegativoBloqueioBLL As clsSaldoNegativoBloqueioBLL
	''' <summary>
	''' Combo ListIndex as of the last load, compared in AlterouAlgumaInformacaoNaTela.
	''' </summary>
	Private locOpcaoAnterior As Short
	''' <summary>
	''' Snapshot of the grid rows as loaded, handed to DeletaCalculo together with the current rows.
	''' </summary>
	Private locContainerAnterior As clsContainer = New clsContainer
	''' <summary>
	''' Set by grid key events and by confirmed row deletions, and cleared at the end of
	''' CarregaDados.
	''' </summary>
	Private glfAlterou As Boolean

	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents trgGrade As SUControls.ISUGrid
	Public WithEvents cboOpcaodeDesconto As SUControls.ISUComboBox


	''' <summary>
	''' A count of 1 means the grid holds only the blank entry row added by CarregaDados. Otherwise
	''' both buttons follow the form's write permission, and both are switched off when
	''' VerificaCalculoFechado(0, 9) returns True.
	''' </summary>
	Private Sub HabilitaBotoes()

		If glfGrid.Dados.Count = 1 Then
			sbbButtonBar.Buttons("Exclui").Enabled = False
		Else
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Me.Form)
		End If

		sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form)

		If VerificaCalculoFechado(0, 9) Then
			sbbButtonBar.Buttons("Grava").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False
		End If

	End Sub

	''' <summary>
	''' Sets up three columns: the verba code, which has a lookup button; a read-only description
	''' filled by lookups; and a hidden ID. MontaGrid must run after every column is defined.
	''' </summary>
	Private Sub InicializaGrade()

		trgGrade.Clear()
		glfGrid = New clsGridData

		glfGrid.Grid = trgGrade
		glfGrid.PermiteInserirRegistros = True
		glfGrid.PermiteExcluirRegistros = True
		glfGrid.ExcluirLinhaVaziaAoSair = False
    glfGrid.Editavel = True


		' ExitMode is set late-bound through CObj and only in the desktop environment.
		If supAmbienteDesktop() Then
      CObj(trgGrade).ExitMode = SUGridSelectionExitMode.ExitExtend
		End If

		glfGrid.Grid = trgGrade

    glfGrid.AdicionaColuna("ID_VERBA", enuGridColumnType.Inteiro, "Verba")
		With glfGrid.ColunaPorNome("ID_VERBA")
			.ExibirBotaoConsulta = True
			.Editavel = True
      .Visivel = True
      .Largura = 14
      .Mascara = "####"
      .AlinhamentoConteudo = SUGridAlignment.General
      .AlinhamentoTitulo = SUGridAlignment.General
		End With

		glfGrid.AdicionaColuna("DsVerba", enuGridColumnType.String, "Descrição")
		With glfGrid.ColunaPorNome("DsVerba")
			.Editavel = False
			.Visivel = True
			.Largura = 40
			.AlinhamentoConteudo = SUGridAlignment.General
			.AlinhamentoTitulo = SUGridAlignment.General
		End With


		glfGrid.AdicionaColuna("ID", enuGridColumnType.Inteiro, "")

		With glfGrid.ColunaPorNome("ID")
			.Editavel = False
			.Visivel = False
			.Obrigatorio = False
		End With

		glfGrid.MontaGrid()

	End Sub

	''' <summary>
	''' Stops with a message if the BLL cannot read. Otherwise it rebuilds the grid from the BLL
	''' cursor and looks up each verba's description, leaving it empty when the verba is not found.
	''' </summary>
	Private Sub CarregaDados()

		Dim lclVerba As clsVerbaBLL = New clsVerbaBLL()
		Dim lclContainer As clsContainer = New clsContainer

		If Not glfSaldoNegativoBloqueioBLL.Obtem() Then
			supSMsgBox(glfSaldoNegativoBloqueioBLL.ObtemErro, MsgBoxStyle.Exclamation)
			Exit Sub
		End If

		' Selects the combo item whose ItemData matches the stored OPCAO_DESCONTO.
		glfSaldoNegativoBloqueioBLL.DefinirComboBoxIndexPorItemData(cboOpcaodeDesconto, glfSaldoNegativoBloqueioBLL.OPCAO_DESCONTO)

		trgGrade.Clear()
		glfGrid.Dados.DeleteAll()

		glfSaldoNegativoBloqueioBLL.MoveFirst()

		Do While Not glfSaldoNegativoBloqueioBLL.EOF

			glfGrid.Dados.Insert()
			glfGrid.Dados.FieldByName("ID").AsInteger = glfSaldoNegativoBloqueioBLL.ID
			glfGrid.Dados.FieldByName("ID_VERBA").AsInteger = glfSaldoNegativoBloqueioBLL.ID_VERBA

			If lclVerba.Obtem(glfSaldoNegativoBloqueioBLL.ID_VERBA) Then
				glfGrid.Dados.FieldByName("DSVerba").AsString = lclVerba.DsVerba
			Else
				glfGrid.Dados.FieldByName("DSVerba").AsString = ""
			End If

			glfSaldoNegativoBloqueioBLL.MoveNext()

		Loop

		' The snapshot and the grid each get one extra row at 125 and 130. With 3 stored verbas,
		' both hold 4 rows, so the counts match right after loading.
		locContainerAnterior.LoadFromContainer(glfGrid.Dados, "", False)
		locContainerAnterior.Insert()
		locOpcaoAnterior = cboOpcaodeDesconto.ListIndex

		lclVerba = Nothing

		glfGrid.Dados.Insert()

		HabilitaBotoes()

		cboOpcaodeDesconto.Enabled = True

		glfAlterou = False

	End Sub

	''' <summary>
	''' Returns True when the row counts differ, the combo index changed, any row's ID_Verba differs
	''' from the snapshot row in the same position, or glfAlterou is set. If none of these hold, the
	''' function ends without assigning a result and returns the Boolean default, False.
	''' </summary>
	Private Function AlterouAlgumaInformacaoNaTela() As Boolean

		Dim llgRetorno As Boolean = False

		locContainerAnterior.MoveFirst()
		glfGrid.Dados.MoveFirst()

		If locContainerAnterior.Count <> glfGrid.Dados.Count Then
			Return True
		End If

		If locOpcaoAnterior <> cboOpcaodeDesconto.ListIndex Then
			Return True
		End If

		' The row-by-row comparison only runs when the snapshot has fields.
		If locContainerAnterior.FieldCount > 0 Then

			Do While Not glfGrid.Dados.EOF

				If glfGrid.Dados.FieldByName("ID_Verba").AsInteger <> locContainerAnterior.FieldByName("ID_Verba").AsInteger Then
					Return True
				End If

				glfGrid.Dados.MoveNext()
				locContainerAnterior.MoveNext()

			Loop

		End If

		If glfAlterou Then
			Return True
		End If

	End Function

#End Region

#Region "Eventos do Form"

	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub

	Public Sub Form_Load()

		Try

			ajustaPropriedadesPadrao(Me.Form)

			InicializaGrade()

			glfSaldoNegativoBloqueioBLL = New clsSaldoNegativoBloqueioBLL()

			glfSaldoNegativoBloqueioBLL.CarregaItensCombo(cboOpcaodeDesconto)

			CarregaDados()
			glfGrid.Atualiza()

			If VerificaCalculoFechado(-1, 9) Then
			End If

		Catch ex As System.Exception
			supTrataErro(Err)
		End Try
	End Sub

	''' <summary>
	''' Never sets Cancel. It only disables Grava when nothing on the screen has changed.
	''' </summary>
	Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

		Try

			If Not AlterouAlgumaInformacaoNaTela() Then
				Me.sbbButtonBar.Buttons("Grava").Enabled = False
			End If

		Catch ex As System.Exception
			supTrataErro(Err)
		End Try
	End Sub

	''' <summary>
	''' Pointing Dados at the row lets the grid delete that row and marks the screen as changed.
	''' Declining sets Cancel, which keeps the row.
	''' </summary>
	Public Sub glfGrid_AntesExcluirExt(ByVal Row As Integer, ByRef Cancel As Boolean) Handles glfGrid.AntesExcluirExt

		Try

			If supConfirmaExclusao() Then
				glfGrid.Dados.Index = Row
				glfAlterou = True
			Else
				Cancel = True
			End If

		Catch ex As System.Exception
			supTrataErro(Err)
		End Try
	End Sub

	''' <summary>
	''' Each failing step shows the BLL error and rolls back. The log entry records the ItemData of
	''' the selected option. After commit the form is cleared.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()

		Try

			If Not supConfirmaExclusao() Then Exit Sub

			supBeginTrans()

			If Not glfSaldoNegativoBloqueioBLL.Exclui() Then
				supSMsgBox(glfSaldoNegativoBloqueioBLL.ObtemErro, MsgBoxStyle.Exclamation)
				supRollback()
				Exit Sub
			End If

			supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC Bloqueio Saldo Negativo - Opção: " & cboOpcaodeDesconto.ItemData(cboOpcaodeDesconto.ListIndex))

			If Not glfSaldoNegativoBloqueioBLL.DeletaCalculo(glfGrid.Dados, locContainerAnterior) Then
				supSMsgBox(glfSaldoNegativoBloqueioBLL.ObtemErro, MsgBoxStyle.Exclamation)
				supRollback()
				Exit Sub
			End If

			supCommitTrans()

			supSMsgBox("Exclusão efetuada com sucesso.", MsgBoxStyle.Information)

			supLimpaForm(Me.Form)

		Catch ex As System.Exception
			supTrataErro(Err)
		End Try
	End Sub

	Public Sub sbbButtonBar_Limpa()

		Try

			CarregaDados()
			glfGrid.Atualiza()

			supVoltaCampo(cboOpcaodeDesconto)

		Catch ex As System.Exception
			supTrataErro(Err)
		End Try
	End Sub

	''' <summary>
	''' Requires an option and at least one verba. A grid holding only the blank row, where Count is
	''' 1 and ID_VERBA is 0, is rejected.
	''' </summary>
	Public Sub sbbButtonBar_Grava()

		Dim s As String = ""

		Try

			If cboOpcaodeDesconto.ListIndex = -1 Then
				supSMsgBox("Informe a Opção de Desconto.", MsgBoxStyle.Exclamation)
				Return
			End If

			glfGrid.Dados.MoveFirst()

			If glfGrid.Dados.EOF Then
				supSMsgBox("Informe a Verba de Desconto.", MsgBoxStyle.Exclamation)
				Return
			End If

			If glfGrid.Dados.Count = 1 And glfGrid.Dados.FieldByName("ID_VERBA").AsInteger = 0 Then
				supSMsgBox("Informe a Verba de Desconto.", MsgBoxStyle.Exclamation)
				Return
			End If

			supBeginTrans()

			' Stored records are removed first, inside the same transaction, so the save replaces
			' the list rather than adding to it.
			glfSaldoNegativoBloqueioBLL.Exclui()

			glfSaldoNegativoBloqueioBLL.ID_PARAMETRO = 1
			glfSaldoNegativoBloqueioBLL.OPCAO_DESCONTO = cboOpcaodeDesconto.ItemData(cboOpcaodeDesconto.ListIndex)
			If Not glfSaldoNegativoBloqueioBLL.GravaParametro() Then
				supSMsgBox(glfSaldoNegativoBloqueioBLL.ObtemErro, MsgBoxStyle.Exclamation)
				supRollback()
				Exit Sub
			End If

			' Only rows with ID_VERBA > 0 are saved, and they are numbered in grid order. For
			' example, rows 12, blank, 40 become priority 1 for 12 and priority 2 for 40. ID is
			' set to the verba code.
			glfGrid.Dados.MoveFirst()
			Dim lclNrPrioridade As Short = 0

			Do While Not glfGrid.Dados.EOF
				If glfGrid.Dados.FieldByName("ID_VERBA").AsInteger > 0 Then
					lclNrPrioridade += 1
					With glfSaldoNegativoBloqueioBLL
						.ID = glfGrid.Dados.FieldByName("ID_VERBA").AsInteger
						.ID_PARAMETRO = 1
						.ID_VERBA = glfGrid.Dados.FieldByName("ID_VERBA").AsInteger
						.NR_PRIORIDADE = lclNrPrioridade
					End With

					If Not glfSaldoNegativoBloqueioBLL.GravaVerba() Then
						supSMsgBox(glfSaldoNegativoBloqueioBLL.ObtemErro, MsgBoxStyle.Exclamation)
						supRollback()
						Exit Sub
					End If

				End If

				glfGrid.Dados.MoveNext()

			Loop

			' Collects the saved codes in grid order, for example "12, 40, ".
			s = ""

			glfGrid.Dados.MoveFirst()

			Do While Not glfGrid.Dados.EOF
				If glfGrid.Dados.FieldByName("ID_VERBA").AsInteger > 0 Then
					s = s & glfGrid.Dados.FieldByName("ID_VERBA").AsInteger & ", "
				End If
				glfGrid.Dados.MoveNext()
			Loop

			supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT Bloqueio Saldo Negativo - Opção de Desconto: " + cboOpcaodeDesconto.List(cboOpcaodeDesconto.ListIndex))

			' Receives the current rows and the load-time snapshot. On failure it shows a fixed
			' message and rolls back.
			If Not glfSaldoNegativoBloqueioBLL.DeletaCalculo(glfGrid.Dados, locContainerAnterior) Then
				supSMsgBox("Ocorreu erro na exclusão do cálculo.", MsgBoxStyle.Exclamation)
				supRollback()
				Exit Sub
			End If

			supCommitTrans()

			supSMsgBox("Gravação efetuada com sucesso.", MsgBoxStyle.Information)

			supLimpaForm(Me.Form)

		Catch ex As System.Exception
			supTrataErro(Err)
		End Try
	End Sub

	''' <summary>
	''' Fills the global settings that supConsultaTabela reads, with the query limited to category
	''' 'D' verbas. A chosen cdVerba goes into the active cell, then a TAB keystroke moves focus on.
	''' </summary>
	Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton

		Try

			glfGrid.Dados.Index = trgGrade.RowIndex

			If ColumnName = "ID_VERBA" Then

				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

				glbTituloConsulta = "Consulta de Verba"
				glbNomeTabela = "Verba"
        glbTamanhoColunas = "7 47"
        glbCampo = "[cdVerba][dsVerba]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdVerba"

        glbSQL = "SELECT cdVerba, dsVerba"
				glbSQL = glbSQL + "  FROM Verba "
				glbSQL = glbSQL + " WHERE tpCategoria = 'D' "
				glbSQL = glbSQL + " ORDER BY dsVerba"
				glbNomeDatabase = ""

				glbConnect = glbDatabaseEmpresaODBC.Connect

				supConsultaTabela("", Nothing)

				If glbItemSelect <> "" Then
					glfGrid.PreencheCelulaAtiva(supRetiraRetorno())
					SendKeys("{TAB}", True)
				End If

				' Restores the mouse pointer on the normal path after the lookup.
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

			End If

		Catch ex As System.Exception
			supTrataErro(Err)
		End Try

	End Sub

	''' <summary>
	''' The description is cleared first, so a failed check leaves it blank. Cancel is set for a
	''' duplicate, an unknown verba or one outside category 'D'. AtualizaLinha redraws the row in
	''' every case.
	''' </summary>
	Public Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

		Dim lclVerba As clsVerbaBLL = New clsVerbaBLL()

		Try

			glfGrid.Dados.Index = Row

			If ColumnName = "ID_VERBA" Then
				glfGrid.Dados.Fields("dsVerba").AsString = ""

				If glfSaldoNegativoBloqueioBLL.VerificaVerbaInformada(glfGrid.Dados, Row, Value) Then
					supSMsgBox("Verba já está informada!", MsgBoxStyle.Information)
					Cancel = True
					Exit Sub
				End If

				If Not lclVerba.Obtem(Value) Then
					supSMsgBox("Verba não cadastrada!", MsgBoxStyle.Exclamation)
					Cancel = True
					Exit Sub
				End If

				If lclVerba.TpCategoria <> "D" Then
					supSMsgBox("Verba deve ser da categoria de Desconto!", MsgBoxStyle.Exclamation)
					Cancel = True
					Exit Sub
				End If

				' The index is set again before the description is written.
				glfGrid.Dados.Index = Row
				glfGrid.Dados.Fields("dsVerba").AsString = lclVerba.DsVerba

			End If

			glfGrid.AtualizaLinha(Row)

			lclVerba = Nothing

		Catch ex As System.Exception
			supTrataErro(Err)
		End Try
	End Sub

	''' <summary>
	''' Looks up a verba by code in the VERBA table and returns True when a row exists. It reads
	''' both fields whether or not a row was found.
	''' </summary>
	Private Function ObtemDescricaoVerba(ByVal parcdVerba As Short, _
																		ByRef pardsVerba As String, _
																		ByRef partpCategoria As String) As Boolean

		Dim s As String = "SELECT dsVerba, tpCategoria "
		Dim lclContainer As clsContainer = New clsContainer

		pardsVerba = ""
		partpCategoria = ""

		s = s + "  FROM VERBA "
		s = s + " WHERE cdVerba = " + CStr(parcdVerba)

		lclContainer.LoadFromSQL(s, glbDatabaseEmpresaODBC)

		ObtemDescricaoVerba = Not lclContainer.EOF
		pardsVerba = lclContainer.FieldByName("dsVerba").AsString
		partpCategoria = lclContainer.FieldByName("tpCategoria").AsString

		lclContainer = Nothing

	End Function

	''' <summary>
	''' Any keystroke in the grid counts as a change for AlterouAlgumaInformacaoNaTela.
	''' </summary>
	Public Sub trgGrade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			glfAlterou = True
		Catch ex As System.Exception
			supTrataErro(Err)
		End Try
	End Sub

	Public Sub trgGrade_KeyPress(ByRef KeyAscii As Short)
		Try
			glfAlterou = True
		Catch ex As System.Exception
			supTrataErro(Err)
		End Try
	End Sub

	Public Sub trgGrade_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			glfAlterou = True
		Catch ex As System.Exception
			supTrataErro(Err)
		End Try
	End Sub

#End Region

End Class
