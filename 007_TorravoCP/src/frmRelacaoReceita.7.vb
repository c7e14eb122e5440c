Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmRelacaoReceita
	Inherits SUControls.SUForm


	' **********************************************************************************
	'	Libera Formulário da Memória ao ser Fechado
	' **********************************************************************************
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

		Me.Hide()
		' Drops the reference to the unit group helper when the form unloads.
		clsGrupoUnidadeGestora = Nothing

	End Sub

	Private Sub mskcdFonteRecurso_ButtonClick() Handles mskcdFonteRecurso.ButtonClick

		Call funConsultaTabela("FonteRecurso", True)

		'==> Um Item foi selecionado no Grid
		If glbItemSelect <> "" Then
			mskcdFonteRecurso.Text = glbItemSelect '==> Fonte de Recurso Selecionada através do Grid
			' Clearing the shared value lets the check above tell a real pick from a grid closed
			' without one.
			glbItemSelect = VB6VariantMethods.Null6 '==> Inicializa o Parâmetro

			'==> Simula o <TAB> para acionar o Evento Validate
			Call modRotinas.SendKeys("{TAB}", False)

		End If

	End Sub


	Private Sub mskcdFonteRecurso_Leave() Handles mskcdFonteRecurso.Leave

		'==> Verifica preenchimento do Campo
		If supValidaCampo(mskcdFonteRecurso) = True Then

			'==> Opção Todos
			If chkListaFonteRecurso.Value = VBRUN.CheckBoxConstants.vbUnchecked Then

				' An unchecked box forces the "all" value over whatever was typed.
				mskcdFonteRecurso.Text = locTodasFonteRecurso
				mskcdFonteRecurso.Description = "Todos"

				Me.Refresh()
				' Leaving here skips the lookup, because the "all" value has no funding source
				' description.
				Exit Sub

			Else

				'==> Mesmo quando marcado, permite que seja clique em todos
				If Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso Then
					mskcdFonteRecurso.Description = "Todos"
					Exit Sub
				End If

			End If

			'==> Verifica preenchimento do Campo
			If mskcdFonteRecurso.Text = "" Then
				Call supSMsgBox("M2606 - Este campo tem conteúdo obrigatório!", vbExclamation)
				Call supVoltaCampo(mskcdFonteRecurso)
				Exit Sub
			End If

			'==> Apresenta a Descrição da Fonte de Recurso/Critica Fonte de Recurso
			mskcdFonteRecurso.Description = funBuscaFonteRecurso(mskcdFonteRecurso.Text, True, False, 0, "")

			If mskcdFonteRecurso.Description = "" Then
				Call supVoltaCampo(mskcdFonteRecurso)
				Exit Sub
			End If

		End If 'supvalidacampo

	End Sub


	Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

		'==> Função de Navegação de Unidade Gestora
		Call clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

	End Sub


	Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

		'==> Crítica Unidade Gestora
		If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) = False Then
			Exit Sub
		End If

		'==> Verifica se existe Receita
		glbSQL = "SELECT * FROM Receita"
		If clsGrupoUnidadeGestora.Consolidado = False Then
			' When the group is consolidated there is no WHERE, so revenue for any unit passes the
			' check.
			glbSQL = glbSQL & " WHERE " & "Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
		End If

		If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SnapShot, glbPlataforma)) = 0 Then
			If glbSnapShot.EOF Then
				Call supSMsgBox("M1216 - Não existe nenhuma Receita cadastrada para esta Unidade Gestora.", vbInformation)
				' The recordset is closed before focus goes back to the field.
				glbSnapShot.Close()
				Call supVoltaCampo(mskcdUG)
				Exit Sub
			End If
			glbSnapShot.Close()

			'==> Verifica se usuário possui atribuição de U.G.
			If glbPermissaoUG <> 9999 Then
				' 9999 means no unit restriction; any other value allows only that single unit.
				If Val(mskcdUG.Text) <> glbPermissaoUG Then
					Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
					Call supVoltaCampo(mskcdUG)
					Exit Sub
				End If
			End If
		End If

	End Sub

	Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick

		'==> Data de Entrada que o Arquiduca possui
		glbDtCalendario = locdtFinal

		'==> Guarda a Posição da Coordenada TOP
		glbTopCalendario = mskdtFinal.Top + Top + 1260

		'==> Guarda a Posição da Coordenada LEFT
		glbLeftCalendario = mskdtFinal.Left + mskdtFinal.Width + Left + 100

		'==> Não aparecer cortando a tela
		If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
			glbLeftCalendario = glbLeftCalendario - 2655
		End If

		' Show(1) is modal, so glbDtCalendario is read only after the calendar closes and holds
		' the picked date.
		CPGeral.frmCalendario.Show(1)

		'==> Verifica se a data foi selecionada
		If VB6Methods.IsDate6(glbDtCalendario) Then

			mskdtFinal.Text = glbDtCalendario

		End If

	End Sub

	Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave

		'==> Verifica preenchimento do Campo
		If supValidaCampo(mskdtFinal) Then

			'==> Verifica preenchimento do Campo
			If supCampoPreenchido(mskdtFinal) Then

				'==> Verifica se é uma data válida
				If Not supValidaData(mskdtFinal, locdtFinal) Then
					Call supVoltaCampo(mskdtFinal)
					Exit Sub
				End If

				'==> Verifica se Data Final maior que a Inicial
				If CDate(locdtInicial) > CDate(locdtFinal) Then
					Call supSMsgBox("M1625 - Data Final do Movimento maior que a Data Inicial!", vbInformation)
					mskdtFinal.Text = ""
					Call supVoltaCampo(mskdtFinal)
					Exit Sub
				End If

				'==> Verifica Relacionamento entre Data Inicial e Final
				If DateDiff("d", locdtInicial, locdtFinal) < 0 Then
					Call supSMsgBox("M1625 - Data Final Inválida!", vbExclamation)
					mskdtFinal.Text = ""
					Call supVoltaCampo(mskdtFinal)
					Exit Sub
				End If

				'==> Verifica ano da data  Movimento
				If Year(CDate(locdtInicial)) <> Year(CDate(locdtFinal)) Then
					Call supSMsgBox("M1625 - Ano da Data Final do Movimento diferente do Ano da Data Inicial!", vbInformation)
					mskdtFinal.Text = ""
					Call supVoltaCampo(mskdtFinal)
				End If

			End If

		End If

	End Sub

	Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick

		'==> Data de Entrada que o Arquiduca possui
		glbDtCalendario = locdtDiaPrimeiro

		'==> Guarda a Posição da Coordenada TOP
		glbTopCalendario = mskdtInicial.Top + Top + 1260

		'==> Guarda a Posição da Coordenada LEFT
		glbLeftCalendario = mskdtInicial.Left + mskdtInicial.Width + Left + 100

		'==> Não aparecer cortando a tela
		If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
			glbLeftCalendario = glbLeftCalendario - 2655
		End If

		CPGeral.frmCalendario.Show(1)

		'==> Verifica se a data foi selecionada
		If VB6Methods.IsDate6(glbDtCalendario) Then

			mskdtInicial.Text = glbDtCalendario

		End If

	End Sub

	Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave

		If supValidaCampo(mskdtInicial) Then

			'==> Verifica preenchimento do Campo
			If supCampoPreenchido(mskdtInicial) Then

				'==> Verifica se é uma data válida
				If Not supValidaData(mskdtInicial, locdtInicial) Then
					Call supVoltaCampo(mskdtInicial)
					Exit Sub
				End If

				'==> Verifica se é o ano de Movimento
				If Year(CDate(locdtInicial)) <> Year(VariaveisGlobais.glbDtMovimento) Then
					Call supSMsgBox("M1601 - Ano inválido!", vbInformation)
					Call supVoltaCampo(mskdtInicial)
					Exit Sub
				End If

				'==> Agrega o primeiro dia do Mês !
				locdtDiaPrimeiro = locdtInicial
				' Keeps "/mm/yyyy" from a dd/mm/yyyy value and puts day 01 in front, so the
				' calendar for the end date opens on the first day of the start month.
				locdtDiaPrimeiro = CDate("01" & Mid(locdtInicial, 3, 8))

			End If

		End If

	End Sub

End Class
