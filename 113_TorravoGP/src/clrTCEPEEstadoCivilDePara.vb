' Grid editor that pairs each marital status stored in the payroll data with a code picked from a
' combo. InicializaGrade builds the four columns once and fills the combo from
' ObtemListaEstadoCivil. CarregaGrade replaces all grid rows with the result of
' ObtemEstadoCivilGP. Form_Load calls them in that order because CarregaGrade writes into glfGrid,
' which InicializaGrade creates. Grava walks every grid row through glfEstadoCivilDePara and then
' reloads the grid, so the screen shows what was stored.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports Torravo.GP.PrestacaoContas.Controller

''' <summary>
''' Maps each payroll marital status (cdDe) to a SAGRES code (cdPara) chosen from the list of
''' clsSOLLERIOEstadoCivilBLL.
''' </summary>
Public Class clrTCEPEEstadoCivilDePara
	Inherits SUControlador

	''' <summary>
	''' Created in InicializaGrade. Its Dados container holds the rows that CarregaGrade fills and
	''' Grava reads.
	''' </summary>
	Private WithEvents glfGrid As clsGridData
	'Estado Civil
	Private glfEstadoCivilDePara As clsSOLLERIOEstadoCivilGPBLL

	Public Sub sbbButtonBar_Exclui()
		On Error GoTo Trata_Erro
		' Only a No answer stops the deletion.
		If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
		glfEstadoCivilDePara.ID = 0
		If Not glfEstadoCivilDePara.Exclui() Then
			' When Exclui returns False, the value from supVerificaErro decides what happens. With
			' 1 the code resumes. With 2 it resets the pointer, clears the form and exits. Any
			' other value falls through to the grid reload.
			Select Case supVerificaErro(Err)
				Case 1
					Resume
				Case 2
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					supLimpaForm((Me.Form))
					Exit Sub
			End Select
		End If
		CarregaGrade()
		Exit Sub
Trata_Erro:
		supTrataErro(Err, Nothing)
	End Sub
	Public Sub sbbButtonBar_Grava()
		On Error GoTo Trata_Erro
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

		' Rows whose cdDe is 0 or less are skipped. Each saved row carries its hidden ID together
		' with both codes.
		glfGrid.Dados.MoveFirst()
		Do While Not glfGrid.Dados.EOF
			If glfGrid.Dados.Fields("cdDE").AsInteger > 0 Then
				glfEstadoCivilDePara.ID = glfGrid.Dados.Fields("ID").AsInteger
				glfEstadoCivilDePara.cdDe = glfGrid.Dados.Fields("cdDE").AsInteger
				glfEstadoCivilDePara.cdPara = glfGrid.Dados.Fields("cdPara").AsInteger
				If Not glfEstadoCivilDePara.Grava() Then
					Select Case supVerificaErro(Err)
						Case 1
							Resume
						' Exiting here leaves the later rows unsaved and the grid not reloaded.
						Case 2
							VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
							Exit Sub
					End Select

				End If
			End If
			glfGrid.Dados.MoveNext()
		Loop
		CarregaGrade()
		Exit Sub
Trata_Erro:
		supTrataErro(Err, Nothing)
	End Sub
	Public Sub sbbButtonBar_Limpa()
		Try

			Limpa_form()

		Catch objException As Exception

			supTrataErro(Err, Nothing)

		End Try
	End Sub

	Private Sub InicializaGrade()
		Me.trgEstadoCivilDePara.Clear()
		glfGrid = New clsGridData()
		glfGrid.Grid = Me.trgEstadoCivilDePara

		' Rows can be edited but not added or removed, so the grid only ever holds what
		' CarregaGrade loads.
		glfGrid.PermiteInserirRegistros = False
		glfGrid.PermiteExcluirRegistros = False
		glfGrid.ExcluirLinhaVaziaAoSair = False
		glfGrid.Editavel = True
		If supAmbienteDesktop() = True Then
			CObj(Me.trgEstadoCivilDePara).ExitMode = SUControls.SUGridSelectionExitMode.sueMoveFocus
		End If
		With glfGrid

			.AdicionaColuna("cdDe", enuGridColumnType.sueInteger, "Código")
			With .ColunaPorNome("cdDe")
				.Editavel = False
				.ExibirBotaoConsulta = False
				.Obrigatorio = False
				.Tamanho = 10
				.TipoColuna = enuGridColumnType.sueInteger
				.AlinhamentoTitulo = 1
				.AlinhamentoConteudo = 1
			End With

			glfGrid.AdicionaColuna("dsDe", enuGridColumnType.sueTextoLivre, "Descrição")
			With .ColunaPorNome("dsDe")
				.Editavel = False
				.ExibirBotaoConsulta = False
				.Obrigatorio = False
				.Tamanho = 25
				.TipoColuna = enuGridColumnType.sueTextoLivre
				.AlinhamentoTitulo = 0
				.AlinhamentoConteudo = 0
			End With

			.AdicionaColuna("cdPara", enuGridColumnType.sueCombo, "Código SAGRES")
			With .ColunaPorNome("cdPara")
				.Editavel = True
				.ExibirBotaoConsulta = False
				.Obrigatorio = False
				.Tamanho = 30
				.TipoColuna = enuGridColumnType.sueCombo
				.AlinhamentoTitulo = 0
				.AlinhamentoConteudo = 0
			End With
			Dim objCadastro As New clsSOLLERIOEstadoCivilBLL
			Dim vlData As New clsContainer
			vlData = objCadastro.ObtemListaEstadoCivil
			' The blank item with key "0" comes first so a row can be left without a mapping. The
			' other items are keyed by CODIGO and shown as "CODIGO - DESCRICAO", e.g. code 2 with
			' description "Casado" displays "2 - Casado".
			.ColunaPorNome("cdPara").AdicionaItemCombo("0", "")
			vlData.MoveFirst()
			While Not vlData.EOF()
				.ColunaPorNome("cdPara").AdicionaItemCombo(vlData.Fields("CODIGO").AsString, vlData.Fields("CODIGO").AsString & " - " & vlData.Fields("DESCRICAO").AsString)
				vlData.MoveNext()
			End While
			vlData = Nothing

			' Hidden column that keeps each row's ID for Grava.
			.AdicionaColuna("ID", enuGridColumnType.sueInteger, "ID")
			With .ColunaPorNome("ID")
				.Editavel = False
				.Visivel = False
				.ExibirBotaoConsulta = False
				.Obrigatorio = False
				.TipoColuna = enuGridColumnType.sueInteger
			End With

			.MontaGrid()

			Me.trgEstadoCivilDePara.Enabled = True

		End With
	End Sub
	Private Sub CarregaGrade()
		Dim vlData As New clsContainer

		' Emptying the rows first stops each reload from adding duplicates.
		glfGrid.Dados.DeleteAll()
		vlData = glfEstadoCivilDePara.ObtemEstadoCivilGP
		vlData.MoveFirst()
		While Not vlData.EOF
			glfGrid.Dados.Insert()
			glfGrid.Dados.Fields("ID").AsInteger = vlData.Fields("ID").AsInteger
			glfGrid.Dados.Fields("cdDe").AsInteger = vlData.Fields("cdDe").AsInteger
			glfGrid.Dados.Fields("dsDe").AsString = vlData.Fields("dsDe").AsString
			' cdPara is written as text, the same form as the combo keys added in InicializaGrade.
			glfGrid.Dados.Fields("cdPara").AsString = vlData.Fields("cdPara").AsString

			vlData.MoveNext()
		End While
		glfGrid.Atualiza()

		supVoltaCampo(Me.trgEstadoCivilDePara)
		Me.trgEstadoCivilDePara.RowIndex = 1
		Me.trgEstadoCivilDePara.ColumnIndex = 2
	End Sub
	Public Sub Form_Load()
		Try

			ajustaPropriedadesPadrao(Me.Form)

			glfEstadoCivilDePara = New clsSOLLERIOEstadoCivilGPBLL
			Call InicializaGrade()
			Call CarregaGrade()

			' Both buttons are enabled as soon as the form loads, without any row being selected.
			sbbButtonBar.Buttons("Grava").Enabled = True
			sbbButtonBar.Buttons("Exclui").Enabled = True

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Catch objException As Exception

			supTrataErro(Err, Nothing)

		End Try
	End Sub
	Private Sub Limpa_form()
		Try

			' Clearing the form just reloads the grid from storage, which drops any unsaved combo
			' changes.
			CarregaGrade()

		Catch objException As Exception

			supTrataErro(Err, Nothing)

		End Try
	End Sub
	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)
	End Sub

	Public WithEvents sbbButtonBar As ISUButtonBar
	Public WithEvents trgEstadoCivilDePara As ISUGrid
End Class
