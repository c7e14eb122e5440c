' Switches the form between three selection modes (a single employee by registration number, an
' entry grid by position exercised, and a batch selection) and reshapes frames, grids and toolbar
' buttons to match. Each option Click handler sizes the form against mdiPrincipal and then calls
' Limpa_form to reset state for the chosen mode. Leaving the contract field runs ReabreArquivo,
' which loads data for the active mode and locks the mode options until the form is reset. In
' batch mode the rows live in a work table named by LocNomeTabela: TabelaTempCria creates it,
' MontaGridDatacontrol shows it in trgDataControl, and TabelaTempDestroi drops it together with
' LocNomeTabela2. LocMovimento holds the rows of trgMovimento, indexed as (field, row).
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Friend Class frmRMIPManutCadastral
	Inherits frmBase

	''' <summary>
	''' Resets the form to the initial state of whichever option is selected. It clears the cancel
	''' flag, the position combos, both grids and their recordsets. It re-enables the three mode
	''' options and the Seleciona button and sets focus for the mode. Every option Click handler
	''' calls it after sizing the form.
	''' </summary>
	Private Sub Limpa_form()

		locCancelaProcesso = 0

		cboExerceCargo.ListIndex = -1
		cboExerceCargoPara.ListIndex = -1

		'------------- Se o Tipo==Matricula
		If optMatricula.Value = True Then

			FraMatricula.Visible = True
			fraDados.Visible = False

			chkgera.Value = 0
			chkSubstitui.Value = 0

			chkgera.Enabled = False
			chkSubstitui.Enabled = False
			fraGera.Enabled = False

			trgMovimento.Visible = True
			trgDataControl.Visible = False

			'---------- Se o Tipo==Exerce Cargo                       
		ElseIf optExerceCargo.Value = True Then

			FraMatricula.Visible = False
			fraDados.Visible = True

			chkgera.Value = 0
			chkSubstitui.Value = 0

			chkgera.Enabled = False
			chkSubstitui.Enabled = False
			fraGera.Enabled = False

			' These are the same styles optExerceCargo_Click gives columns 1 and 2.
			trgMovimento.ColumnStyle(1) = 34
			trgMovimento.ColumnStyle(2) = 34

			trgMovimento.Visible = True
			trgDataControl.Visible = False

			'------------- Se o Tipo==Seleciona            
		ElseIf optSeleciona.Value = True Then

			cboExerceCargoPara.Visible = True
			lblPara.Visible = True

			FraMatricula.Visible = False
			fraDados.Visible = True
			fraGera.Enabled = True
			chkgera.Enabled = True
			chkSubstitui.Enabled = True

			trgMovimento.Visible = False
			trgDataControl.Visible = True

		End If

		sbbButtonBar.ButtonEnabled("Grava") = False
		sbbButtonBar.ButtonEnabled("Exclui") = False
		sbbButtonBar.ButtonEnabled("Seleciona") = True

		optMatricula.Enabled = True
		optSeleciona.Enabled = True
		optExerceCargo.Enabled = True

		'------------ Cria o array usados para controle de inclusão no Grid
		ReDim LocMovimento(5, 0)
		trgMovimento.Rows = 0
		trgMovimento.Refresh(0)

		' Desabilita rotina de erro
		On Error Resume Next

		If optSeleciona.Value = True Then
			snpDataControl.Close()
			snpVerbaMVFixo.Close()
			trgDataControl.Clear()
			If trgDataControl.Rows > 0 Then trgDataControl.RowIndex = 0
			trgDataControl.Refresh(0)
		Else
			snpMovimento.Close()
		End If

		snpMovimento.Close()

		If optMatricula.Value = True Then
			' When both name and number fields are enabled, no employee has been loaded yet, so
			' only the fields are blanked. Otherwise ReabreArquivo locked them, so they and the
			' navigation buttons are re-enabled and focus returns to the number field.
			If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then

				txtNmFuncionario.Text = ""
				txtCdMatricula.Text = ""
				mskSqContrato.Text = ""
				txtNmFuncionario.Enabled = True
				supVoltaCampo(txtNmFuncionario)
			Else
				txtNmFuncionario.Enabled = True
				txtCdMatricula.Enabled = True
				mskSqContrato.Enabled = True
				cmdPessoaAnterior.Enabled = True
				cmdPessoaProxima.Enabled = True
				cmdPessoaUltima.Enabled = True
				cmdFuncionarioAnterior.Enabled = True
				cmdFuncionarioPrimeiro.Enabled = True
				cmdFuncionarioProximo.Enabled = True
				cmdFuncionarioUltimo.Enabled = True
				supVoltaCampo(txtCdMatricula)
			End If
		End If

		'Define o foco default
		If optExerceCargo.Value Or optSeleciona.Value Then
			' In both non-registration modes the cursor starts on the position combo.
			supVoltaCampo(cboExerceCargo)
		End If

		glbCdAtivo = 0

	End Sub

	Private Sub mskSqContrato_Enter() Handles mskSqContrato.Enter

		Try
			Call Objeto_mskSqContrato_Enter(Me)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub



	Private Sub msksqContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskSqContrato.KeyDown

		Try
			Call Objeto_msksqContrato_KeyDown(Me, KeyCode)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Leaving the contract field triggers the load. It is skipped when focus moves to the
	''' specific-query button, or when Objeto_msksqContrato_Leave rejects the value.
	''' </summary>
	Private Sub mskSqContrato_Leave() Handles mskSqContrato.Leave

		Try
			If ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub

			If Not Objeto_msksqContrato_Leave(Me, "MV Contrato") Then
				Exit Sub
			End If

			' A zero or non-numeric registration gives 0, which skips both status checks but still
			' reloads.
			LoccdMatricula = Val(glbCdMatricula)

			If LoccdMatricula Then

				' A non-empty termination date only produces a warning; the employee is still
				' loaded.
				If BuscaInformacaoFuncionario(LoccdMatricula, CStr(glbSqContrato), "dtRescisao") <> "" Then
					supSMsgBox("Funcionário demitido !", 48)
				End If

				' glbDtRef is passed as both start and end, so only absence on that single
				' reference date is checked.
				If VerificaFuncAfastamento(LoccdMatricula, glbSqContrato, glbDtRef, glbDtRef) = False Then
					supSMsgBox("Funcionário Afastado!", 48)
				End If

			End If

			Call ReabreArquivo()
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub


	Private Sub cmdPessoaPrimeira_Click() Handles cmdPessoaPrimeira.Click

		Try
			Call Objeto_cmdPessoaPrimeira(Me, 0)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Switches to single-employee mode. FraMatricula is placed exactly where fraDados sits, so the
	''' two frames swap in place. Only grid columns 4 and 5 are shown.
	''' </summary>
	Private Sub optMatricula_Click() Handles optMatricula.Click

		'Sempre que mudar o tipo de seleção deve destruir o grid

		Try
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			'-------------Desabilita os Checkbox e o Frame de geração 
			fraGera.Enabled = False
			chkgera.Value = 0
			chkSubstitui.Value = 0
			chkgera.Enabled = False
			chkSubstitui.Enabled = False

			'-------------Habilita o Botão Seleciona                                                         
			sbbButtonBar.ButtonEnabled("Seleciona") = True

			'----------Coloca o painel Matricula na posição anterior.
			FraMatricula.Top = fraDados.Top
			FraMatricula.Left = fraDados.Left

			FraMatricula.Visible = True
			fraDados.Visible = False

			trgMovimento.ColumnVisible(1) = False
			trgMovimento.ColumnVisible(2) = False
			trgMovimento.ColumnVisible(3) = False
			trgMovimento.ColumnVisible(4) = True
			trgMovimento.ColumnVisible(5) = True
			trgMovimento.ColumnStyle(1) = 8226
			trgMovimento.ColumnStyle(2) = 8226
			trgMovimento.ColumnStyle(4) = 34

			' GetSystemMetrics(0) is the primary screen width in pixels. It decides which margin
			' is taken off the MDI width below.
			Dim iWidth = GetSystemMetrics(0)

			Left = 1

			' The form only grows when the MDI window is taller than it. For example, an MDI
			' height of 9000 gives a form height of 7300, and the grid then fills down to 500
			' short of that.
			If mdiPrincipal.Height > Height Then
				Height = mdiPrincipal.Height - 1700
				trgMovimento.Height = Height - trgMovimento.Top - 500
			End If

			If iWidth > 800 Then
				Width = mdiPrincipal.Width - 2000
			Else
				Width = mdiPrincipal.Width - 203
			End If

			trgMovimento.Width = Width - 100

			trgDataControl.Width = Width - 200

			' trgDataControl gets the same rectangle as trgMovimento so the two grids overlay each
			' other. Limpa_form decides which one is visible.
			trgDataControl.Top = trgMovimento.Top
			trgDataControl.Left = trgMovimento.Left
			trgDataControl.Width = trgMovimento.Width
			trgDataControl.Height = trgMovimento.Height

			Call Limpa_form()

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Validation is skipped when focus moves to the sibling option, so switching modes is not
	''' blocked by validating this one.
	''' </summary>
	Private Sub optMatricula_Leave() Handles optMatricula.Leave

		Try
			' Caso o botão esteja ativado, não permite que se saia do campo
			If ActiveControl6 Is optSeleciona Then
				Exit Sub
			End If

			Call supValidaCampo(optMatricula)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Switches to batch-selection mode. The generation frame, its check boxes and the destination
	''' position combo become usable here only.
	''' </summary>
	Private Sub optSeleciona_Click() Handles optSeleciona.Click

		' Altera o tipo de seleção

		Try
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			'-------------Habilita os Checkbox e o Frame de geração    
			fraGera.Enabled = True
			chkgera.Enabled = True
			chkSubstitui.Enabled = True

			cboExerceCargoPara.Visible = True
			lblPara.Visible = True

			sbbButtonBar.ButtonEnabled("Seleciona") = True

			FraMatricula.Visible = False
			fraDados.Visible = True
			trgDataControl.Visible = True

			Dim iWidth = GetSystemMetrics(0)

			If mdiPrincipal.Height > Height Then
				Height = mdiPrincipal.Height - 1700
				trgMovimento.Height = Height - trgMovimento.Top - 500
			End If

			If iWidth > 800 Then
				Width = mdiPrincipal.Width - 250
			Else
				Width = mdiPrincipal.Width - 203
			End If

			trgMovimento.Width = Width - 200

			trgDataControl.Width = Width - 200

			trgDataControl.Top = trgMovimento.Top
			trgDataControl.Left = trgMovimento.Left
			trgDataControl.Width = trgMovimento.Width
			trgDataControl.Height = trgMovimento.Height

			Call Limpa_form()

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

			' This runs after Limpa_form, which had put focus on the position combo, so the
			' generation check box ends up with focus.
			SULibrary.supVoltaCampo(chkgera)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub optSeleciona_Leave() Handles optSeleciona.Leave

		Try
			' Caso o botão esteja ativado, não permite que se saia do campo
			If ActiveControl6 Is optMatricula Then
				Exit Sub
			End If

			Call supValidaCampo(optSeleciona)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Switches to the position entry grid. Columns 1 to 4 are shown and column 4 is made editable.
	''' </summary>
	Private Sub optExerceCargo_Click() Handles optExerceCargo.Click

		' Altera o tipo de seleção

		Try
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			'-------------Desabilita os Checkbox e o Frame de geração
			fraGera.Enabled = False
			chkgera.Enabled = False
			chkSubstitui.Enabled = False

			cboExerceCargoPara.Visible = False
			lblPara.Visible = False

			sbbButtonBar.ButtonEnabled("Seleciona") = False

			FraMatricula.Visible = False
			fraDados.Visible = True

			trgMovimento.ColumnVisible(1) = True
			trgMovimento.ColumnVisible(2) = True
			trgMovimento.ColumnVisible(3) = True
			trgMovimento.ColumnVisible(4) = True
			trgMovimento.ColumnStyle(1) = 34
			trgMovimento.ColumnStyle(2) = 34
			trgMovimento.ColumnStyle(4) = 8226
			trgMovimento.ColumnEditable(4) = True

			Dim iWidth = GetSystemMetrics(0)

			If mdiPrincipal.Height > Height Then
				Height = mdiPrincipal.Height - 1700
				trgMovimento.Height = Height - trgMovimento.Top - 500
			End If

			If iWidth > 800 Then
				Width = mdiPrincipal.Width - 250
			Else
				Width = mdiPrincipal.Width - 203
			End If

			trgMovimento.Width = Width - 200

			trgDataControl.Width = Width - 200

			trgDataControl.Top = trgMovimento.Top
			trgDataControl.Left = trgMovimento.Left
			trgDataControl.Width = trgMovimento.Width
			trgDataControl.Height = trgMovimento.Height

			Call Limpa_form

			'------------ Coloca o Grid na posição inicial
			trgMovimento.ColumnIndex = 1

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

			supVoltaCampo(cboExerceCargo)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Moving to either of the other two options skips validation.
	''' </summary>
	Private Sub optExerceCargo_Leave() Handles optExerceCargo.Leave

		Try
			' Caso o botão esteja ativo, não permite que se saia do campo
			If ActiveControl6 Is optSeleciona Then
				Exit Sub
			End If

			If ActiveControl6 Is optMatricula Then
				Exit Sub
			End If

			Call supValidaCampo(optExerceCargo)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Loads data for the active mode and then locks the mode choice. In single-employee mode,
	''' FuncionarioEspecifico fills the data. In batch mode, FuncionarioGeralTabela runs behind a
	''' wait panel. Otherwise, a fresh entry grid with one new line is prepared.
	''' </summary>
	Private Sub ReabreArquivo()

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		'-------------Desabilita os Checkbox e o Frame de geração
		chkgera.Enabled = False
		chkSubstitui.Enabled = False

		' -----------No caso da matricula especifica, filtra o arquivo com
		' o codigo da matricula digitada.
		If optMatricula.Value Then
			FuncionarioEspecifico()
			' -----------No caso da seleção por exercer Cargo faz um select por todos
			' as matriculas desejadas e resume as movimentações
		ElseIf optSeleciona.Value Then
			sbbButtonBar.ButtonEnabled("Seleciona") = False
			sbbButtonBar.ButtonEnabled("Limpa") = False
			pnlAviso.Caption = "Aguarde... Processando "
			pnlAviso.Visible = True
			' Lets the wait panel paint before the long-running load starts.
			VB6Methods.DoEvents6()
			FuncionarioGeralTabela()
			pnlAviso.Visible = False
			cmdCancelaProcesso.Visible = False
			locCancelaProcesso = 0
			' A non-empty glbItemSelect returns before the common locking below. Seleciona and
			' Limpa stay disabled as set above.
			If glbItemSelect <> "" Then
				Exit Sub
			End If
		Else
			' --------------Zera o Grid
			ReDim LocMovimento(5, 0)
			ReDim ArrayAnterior(5, 0)
			Call IncluiNovaLinha()
			'------------------Habilita a gravação dependendo das permissões
			sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
			' The row count is the upper bound of the row dimension, so slot 0 is not counted; an
			' upper bound of 1 gives one grid row.
			trgMovimento.Rows = UBound(LocMovimento, 2)

			If UBound(LocMovimento, 2) > 0 Then
				Call supTGPosicionaUltimaLinha(trgMovimento)
			End If
		End If

		' The mode options and employee fields stay locked while data is loaded; Limpa_form
		' reverses this.
		sbbButtonBar.ButtonEnabled("Seleciona") = False
		sbbButtonBar.ButtonEnabled("Limpa") = True

		optMatricula.Enabled = False
		txtNmFuncionario.Enabled = False
		txtCdMatricula.Enabled = False
		mskSqContrato.Enabled = False

		cmdPessoaAnterior.Enabled = False
		cmdPessoaProxima.Enabled = False
		cmdPessoaUltima.Enabled = False
		cmdFuncionarioAnterior.Enabled = False
		cmdFuncionarioPrimeiro.Enabled = False
		cmdFuncionarioProximo.Enabled = False
		cmdFuncionarioUltimo.Enabled = False
		optSeleciona.Enabled = False
		optExerceCargo.Enabled = False
		VB6Methods.DoEvents6()

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

	End Sub

	''' <summary>
	''' Creates the batch work table with one row per registration and contract pair. It returns -1
	''' on success and 0 on failure; once it is set to 0, nothing sets it back.
	''' </summary>
	Private Function TabelaTempCria() As Short
		'Rotina para criação da tabela temporária
		TabelaTempCria = -1

		' Habilita rotina de controle de erro
		On Error GoTo Erro_TabelaTempCria

		glbSQL = "CREATE TABLE " & LocNomeTabela & " ("
		glbSQL = glbSQL & "cdMatricula long NOT NULL ,"
		glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
		glbSQL = glbSQL & "nmFuncionario varchar(50) NOT NULL, "
		glbSQL = glbSQL & "cdCargo SMALLINT,"
		glbSQL = glbSQL & "dsCargo VARCHAR(70)"
		glbSQL = glbSQL & ")"

		' Caso ocorra erro na criação, sai fora.
		If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, _
			DADOS_INSERIR, glbPlataforma) = False Then

			GoTo Erro_TabelaTempCria
		End If

		' The new table is made visible in the TableDefs collection before the key is added.
		If glbPlataforma = DB_MICROSOFT Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If

		' Adds the primary key on (cdMatricula, sqContrato) using syntax that depends on the
		' platform. A duplicate pair inserted later is rejected by the database.
		If glbPlataforma = DB_MICROSOFT Then
			glbSQL = ("CREATE INDEX PrimaryKey ON " & LocNomeTabela) & ""
			glbSQL = glbSQL & "(cdMatricula, sqContrato) WITH PRIMARY"
		ElseIf glbPlataforma = DB_SQLSERVER Then
			glbSQL = "ALTER TABLE " & LocNomeTabela & " WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_" & LocNomeTabela & " PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdMatricula, sqContrato)"
		Else
			glbSQL = "ALTER TABLE " & LocNomeTabela & " ADD PRIMARY KEY (cdMatricula, sqContrato)"
		End If

		If supCreateRecordset(glbSQL, DADOS_EXECSQL, glbDatabaseWork, glbDataBaseWorkODBC, _
		   DADOS_INSERIR, glbPlataforma) = False Then
			TabelaTempCria = 0
		End If

		Exit Function

Erro_TabelaTempCria:
		TabelaTempCria = 0
		' After the handler, execution resumes at the statement following the one that failed, so
		' later steps still run.
		Resume Next

	End Function

	''' <summary>
	''' Drops both work tables. Results are not checked, so a table that is already missing does not
	''' stop the second drop.
	''' </summary>
	Private Sub TabelaTempDestroi()
		'Rotina para destruição da tabela temporária
		glbSQL = "Drop Table " & LocNomeTabela
		If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, _
				   DADOS_INSERIR, glbPlataforma) Then
		End If

		glbSQL = "Drop Table " & LocNomeTabela2
		If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, _
				   DADOS_INSERIR, glbPlataforma) Then
		End If

	End Sub

	Private Sub trgDataControl_CellChange() Handles trgDataControl.CellChange

		Try
			' Acerta o campo da máscara quando a mudança de célula está
			' associado a um objeto Mask oculto (Recordset=Nothing)
			Call supTGCellChange(trgDataControl)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub trgDataControl_Enter() Handles trgDataControl.Enter

		Try
			Call supTGGotFocus(trgDataControl)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Deletes the work-table row matching the grid row's columns 1, 2, 4 and 5, then rebuilds the
	''' grid from the table.
	''' </summary>
	Private Sub trgDataControl_RowDelete(ByVal Row As Integer) Handles trgDataControl.RowDelete

		Try
			glbSQL = "DELETE FROM " & LocNomeTabela & " WHERE"
			' Val turns non-numeric cell text into 0, which then matches no row.
			glbSQL = glbSQL & " CdMatricula = " & Val(trgDataControl.ColumnText(1))
			glbSQL = glbSQL & " AND SqContrato = " & Val(trgDataControl.ColumnText(2))
			glbSQL = glbSQL & " AND cdCargo = " & Val(trgDataControl.ColumnText(4))
			' The position text is wrapped in double quotes with inner quotes doubled, e.g.
			' Gerente "A" becomes "Gerente ""A""".
			glbSQL = glbSQL & " AND dsCargo = " & """" & Replace(trgDataControl.ColumnText(5), """", """""") & """"

			If supCreateRecordset(glbSQL, DADOS_EXECSQL + DADOS_NAOEXIBE_MSG_ERRO, _
					glbDatabaseWork, glbDataBaseWorkODBC, _
					 DADOS_INSERIR, glbPlataforma) = False Then
			End If


			If MontaGridDatacontrol() = False Then
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Rebinds trgDataControl to the whole work table ordered by registration and contract. It
	''' returns -1 on success, or 0 if the query fails or finds no rows.
	''' </summary>
	Public Function MontaGridDatacontrol() As Short

		MontaGridDatacontrol = -1

		' Desabilita tratamento de erro
		On Error Resume Next

		' Fecha os Recordset
		snpDataControl.Close()
		trgDataControl.Clear()

		glbSQL = "Select * from " & LocNomeTabela
		glbSQL = glbSQL & " ORDER BY cdMatricula,sqContrato"


		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, _
					DADOS_SELECIONAR, glbPlataforma, snpDataControl) = False Then
			MontaGridDatacontrol = 0
		End If

		MousePointer = VBRUN.MousePointerConstants.vbDefault

		'Se não encontrou nenhum registro, encerra a função
		If snpDataControl.EOF Then
			supSMsgBox("Não há dados a serem consultados!", 48)
			snpDataControl.Close()
			MontaGridDatacontrol = 0
			Exit Function
		End If


		trgDataControl.Recordset = snpDataControl

		trgDataControl.Refresh(0)
		VB6Methods.DoEvents6()

	End Function


	''' <summary>
	''' Outside single-employee mode, a row whose field 1 is empty or zero pulls the cursor back to
	''' column 1. Field 1 must be filled before the other columns.
	''' </summary>
	Private Sub trgMovimento_Click() Handles trgMovimento.Click

		Try
			If optMatricula.Value = False Then
				If LocMovimento(1, trgMovimento.RowIndex) = "" Or Val(LocMovimento(1, trgMovimento.RowIndex)) = 0 Then
					trgMovimento.ColumnIndex = 1
				End If
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub


End Class
