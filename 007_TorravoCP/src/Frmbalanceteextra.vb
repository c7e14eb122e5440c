' Prints an extra-budgetary trial balance for one management unit (UG) over a date range inside
' the current exercise year. On load the form is tagged so that its first paint clears it. The
' Limpa handler then fills the defaults and reads the UG group record that later travels to the
' data loaders. The date and UG Leave handlers keep the dates inside the exercise year and in
' order, and keep the UG within the user's permission. Printing logs the query and then calls
' ImprimeStimulSoft. That method loads the ingress and outlay containers through the companion
' receipt and expense forms and hands them to a report built from a template.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.DadosDecorator
Imports GARMETIX.Financeira.FM.Dominio
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class frmBalanceteExtra
	Inherits SUForm

	Private snpContaContabil As DAORecordset
	Private locLinha As String = ""
	Dim TotalDebitoAnterior As Decimal
	Dim TotalGeralDebitoAnterior As Decimal
	Dim TotalDebitoPeriodo As Decimal
	Dim TotalGeralDebitoPeriodo As Decimal
	Dim TotalDebitoAtual As Decimal
	Dim TotalGeralDebitoAtual As Decimal
	Dim TotalCreditoAnterior As Decimal
	Dim TotalGeralCreditoAnterior As Decimal
	Dim TotalCreditoPeriodo As Decimal
	Dim TotalGeralCreditoPeriodo As Decimal
	Dim TotalCreditoAtual As Decimal
	Dim TotalGeralCreditoAtual As Decimal
	Dim locExercicio As String = ""
	Dim snpConfiguracaoRelatorio As DAORecordset
	''' <summary>
	''' Report code, set to 98 by Limpa. It is copied into the report globals by cmdConfigura and
	''' used to create the report and to look up its signatories.
	''' </summary>
	Dim loccdRelatorio As Short
	Dim locdsTitulo1 As String = ""
	Dim locdsTitulo2 As String = ""
	Dim glfContasRealizavel As String = ""
	Dim glfContasRestosAPagar As String = ""
	Dim glfContasTransFinRec As String = ""
	Dim glfContasTransFinConc As String = ""
	Dim glfContasCancelamentoPassFin As String = ""
    ''' <summary>
    ''' UG group object shared by the whole form. Limpa sets its code and reads its record, the UG
    ''' Leave handler validates against it, and the print routine passes it to both loaders.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
	''' <summary>
	''' Parsed start and end dates. Limpa sets them from the default text, and the Leave handlers
	''' pass them to supValidaData before comparing them. The calendar buttons also seed the
	''' calendar popup from them.
	''' </summary>
	Private locdtInicial, locdtFinal As Object


	''' <summary>
	''' Resets the report globals and loads them with the report code and both titles, using widths
	''' 50 and 80. It then opens the configuration form modally with monthly period selection and
	''' returns focus to the UG field.
	''' </summary>
	Private Sub cmdConfigura_Click()


		Call supLimpaVariaveisRelatorio()

		'Carga das variáveis globais do relatório
		glbcdRelatorio = loccdRelatorio
		glbdsTitulo1.Value = locdsTitulo1
		glbnrTitulo1 = 50
		glbdsTitulo2.Value = locdsTitulo2
		glbnrTitulo2 = 80
        Dim frm = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
		frm.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
		supAbreFormModal(frm, "", True)
		supVoltaCampo(mskcdUG)

	End Sub

	Private Sub chkDespesaDispendio_Click() Handles chkDespesaDispendio.Click

		' Outlays can only be selected when the start date is not 1 January. For example, a start
		' of 01/01 with the box checked warns and unchecks it, while 01/02 is accepted.
		If Month(CDate(mskDtInicial.Text)) = 1 And DateAndTime.Day(CDate(mskDtInicial.Text)) = 1 And chkDespesaDispendio.Value Then
			supSMsgBox("Esta opção está disponível apenas se o período informado for superior ao inicial.", vbExclamation + vbOKOnly)
			chkDespesaDispendio.Value = CheckBoxConstants.vbUnchecked
		End If

	End Sub

	Private Sub Form_Load() Handles MyBase.Load
		subPoeHelpContexIdObjetos(Me)

		supAtribuiPermissaoBotoes(Me)
		supCentralizaForm(Me)

		supTornaLabelTransparente(Me)
		' The tag defers clearing until the form is first painted.
		Me.Tag = "#LIMPAR#"

	End Sub

	Private Sub Form_Paint() Handles MyBase.Paint

		' Paint fires many times, so the tag is emptied first and supLimpaForm runs only on the
		' first paint.
		If Me.Tag = "#LIMPAR#" Then
			Me.Tag = ""
			supLimpaForm(Me)
			Me.KeyPreview = True

		End If

	End Sub

	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

		Me.Hide()
		clsGrupoUnidadeGestora = Nothing

	End Sub

	''' <summary>
	''' Builds a comma-separated list of main-class subject group descriptions from a
	''' comma-separated id string. Only numeric items are kept, each normalised through CLng, so "
	''' 3, x,07" becomes "3,7" in the IN clause. Matching descriptions are joined with ", ".
	''' </summary>
	Private Function funRetornaDescricaoGrupoAssunto(ByVal parIdGrupoAssunto As String)

		Dim snpGrAssunto As New clsContainer

		Dim strSql As String
		Dim locIds As New List(Of String)
		For Each locId As String In Split(parIdGrupoAssunto, ",")
			If IsNumeric(Trim(locId)) Then locIds.Add(CStr(CLng(Trim(locId))))
		Next
		strSql = "SELECT dsGrupoAssunto FROM PPAGrupoAssunto WHERE idTipoGrupoAssunto = " & enuTipoGrupoAssunto.ClassePrincipal
		strSql = strSql & " AND idGrupoAssunto IN (" & String.Join(",", locIds) & ")"

		funRetornaDescricaoGrupoAssunto = ""

		CarregaSQL_PA(strSql, snpGrAssunto, False)
		While Not snpGrAssunto.EOF
			' The first description is assigned as it is, and each later one is appended after a
			' comma and space.
			If Trim(funRetornaDescricaoGrupoAssunto) = "" Then
				funRetornaDescricaoGrupoAssunto = snpGrAssunto.FieldByName("dsGrupoAssunto").AsString
			Else
				funRetornaDescricaoGrupoAssunto = funRetornaDescricaoGrupoAssunto & ", " & snpGrAssunto.FieldByName("dsGrupoAssunto").AsString

			End If
			snpGrAssunto.MoveNext()

		End While

		snpGrAssunto = Nothing

	End Function

	''' <summary>
	''' Writes the column header as fixed-position text lines, up to 132 columns wide. Each
	''' supMontaLinha call places a text with a width, an alignment and a starting column into
	''' locLinha. The unit line is printed only when the code is not 9999.
	''' </summary>
	Private Sub ImprimeCabecalho()

		If Val(mskcdUG.Text) <> 9999 Then
			supMontaLinha(locLinha, "Unidade Gestora :", 17, "E", 2)
			supMontaLinha(locLinha, mskcdUG.Description, 40, "E", 20)

			supImprimeLinha(locLinha, "")
		End If

		supMontaLinha(locLinha, "Saldo Anterior", 14, "D", 41)
		supMontaLinha(locLinha, "Movimento do Período", 20, "D", 71)
		supMontaLinha(locLinha, "Saldo Atual", 11, "D", 111)
		supImprimeLinha(locLinha, "")

		locLinha = VB6Methods.String6(132, " ")
		supMontaLinha(locLinha, "Descrição", 9, "D", 1)
		supMontaLinha(locLinha, "---- Devedor --- ---- Credor ----", 33, "D", 31)
		supMontaLinha(locLinha, "---- Débito ---- ---- Crédito ---", 33, "D", 65)
		supMontaLinha(locLinha, "---- Devedor --- ---- Credor ----", 33, "D", 100)
		supImprimeLinha(locLinha, "")

		locLinha = VB6Methods.String6(132, " ")

		' Prints the blank buffer as a spacer before the sub-heads for realised assets, financial
		' liabilities, expense and revenue.
		supImprimeLinha(locLinha, "")
		supMontaLinha(locLinha, "Ativo Realizado", 15, "D", 32)
		supMontaLinha(locLinha, "Pass.Financeiro", 15, "D", 49)
		supMontaLinha(locLinha, "Despesa", 7, "D", 74)
		supMontaLinha(locLinha, "Receita", 7, "D", 91)
		supMontaLinha(locLinha, "Ativo Realizado", 15, "D", 101)
		supMontaLinha(locLinha, "Pass.Financeiro", 15, "D", 118)
		supImprimeLinha(locLinha, "")

		locLinha = VB6Methods.String6(132, " ")

	End Sub

	Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

    End Sub

	Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        ' Applies only when the group check passes and the user is not allowed every unit (9999).
        ' Any other code shows a message and returns focus to the field.
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", 64)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If
        End If

    End Sub

	Private Sub mskDtFinal_ButtonClick() Handles mskDtFinal.ButtonClick

		glbDtCalendario = locdtFinal
		' Places the popup beside the field, then pulls it back 2655 units when the computed left
		' passes the limit tested.
		glbTopCalendario = mskDtFinal.Top + Me.Top + 1260
		glbLeftCalendario = mskDtFinal.Left + mskDtFinal.Width + Me.Left + 270
		If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
        CPGeral.frmCalendario.Show(1, Nothing)
        ' Only a valid date picked in the calendar replaces the text. The TAB then moves focus
        ' out, so the Leave validation runs.
        If VB6Methods.IsDate6(glbDtCalendario) Then mskDtFinal.Text = glbDtCalendario
        modRotinas.SendKeys("{TAB}", False)

    End Sub

	Private Sub mskDtFinal_Leave() Handles mskDtFinal.Leave

		' Parses the end date into locdtFinal and rejects a year other than glbExercicio. An end
		' before the start clears the field, so a start of 10/03 with an end of 05/03 gives a
		' DateDiff of -5 and is refused.
		If supValidaCampo(mskDtFinal) Then
			If supCampoPreenchido(mskDtFinal) Then
					If supValidaCampo(mskDtFinal) Then
						If Not supValidaData(mskDtFinal, locdtFinal) Then
							supVoltaCampo(mskDtFinal)
							Exit Sub

						End If
					End If
					If mskDtFinal.Text <> "" Then
						' The year is compared as formatted text against the exercise year.
						If VB6Methods.Format6(locdtFinal, "yyyy", 0, 0) <> glbExercicio Then
							supSMsgBox("Ano Inválido.", vbExclamation + vbOKOnly)
							supVoltaCampo(mskDtFinal)
							Exit Sub
						End If
					End If

					If mskDtInicial.Text <> "" And mskDtFinal.Text <> "" Then
						If VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
							supSMsgBox("Data final não pode ser inferior à data inicial.", 48)
							mskDtFinal.Text = ""
							supVoltaCampo(mskDtFinal)
							Exit Sub

						End If

					End If

			End If

		End If

	End Sub

	Private Sub mskDtInicial_ButtonClick() Handles mskDtInicial.ButtonClick

		glbDtCalendario = locdtInicial
		glbTopCalendario = mskDtInicial.Top + Me.Top + 1260
		glbLeftCalendario = mskDtInicial.Left + mskDtInicial.Width + Me.Left + 270
		If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
        CPGeral.frmCalendario.Show(1, Nothing)
        If VB6Methods.IsDate6(glbDtCalendario) Then mskDtInicial.Text = glbDtCalendario
        modRotinas.SendKeys("{TAB}", False)

    End Sub

	Private Sub mskDtInicial_Leave() Handles mskDtInicial.Leave

		' Validates the start date the same way as the end date. A start later than the end is not
		' refused; the end is moved to the last day of the start's month instead. For example, an
		' end of 28/02 and a new start of 15/03 sets the end to 31/03 of the exercise year.
		If supCampoPreenchido(mskDtInicial) Then
			If supValidaCampo(mskDtInicial) Then
				If Not supValidaData(mskDtInicial, locdtInicial) Then
					supVoltaCampo(mskDtInicial)
					Exit Sub

				End If
			End If
			If mskDtInicial.Text <> "" Then
				If VB6Methods.Format6(locdtInicial, "yyyy", 0, 0) <> glbExercicio Then
					supSMsgBox("Ano Inválido.", vbExclamation + vbOKOnly)
					supVoltaCampo(mskDtInicial)
					Exit Sub
				End If
			End If


			If mskDtInicial.Text <> "" And mskDtFinal.Text <> "" Then
				If VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
					mskDtFinal.Text = fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & Month(CDate(mskDtInicial.Text)) & "/" & glbExercicio))
				End If

			End If

		End If

	End Sub

	''' <summary>
	''' Needs both dates filled. A blank UG falls back to the creation UG, and the permission check
	''' runs again. The button is disabled, the query is logged, the report is printed, and the form
	''' is cleared afterwards.
	''' </summary>
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

		VB6Methods.DoEvents6()

		If supCampoPreenchido(mskDtInicial) Then
			If supCampoPreenchido(mskDtFinal) Then

				If Trim(mskcdUG.Text) = "" Then
					mskcdUG.Text = glbCdUgCriacao
					mskcdUG.Description = glbdsUGCriacao
				End If
				Call mskcdUG_Leave()

				sbbButtonBar.ButtonEnabled("Imprime") = False

				glbFuncao = Me.Caption
				' The log text carries the UG formatted to four digits, so 12 becomes "0012".
				glbServico = "Relatório: Período de " & VB6Methods.Format6(mskDtInicial.Text, "DD/MM/YYYY", 0, 0) & " até " & VB6Methods.Format6(mskDtFinal.Text, "DD/MM/YYYY", 0, 0) & " UG: " & VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
				If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
					ImprimeStimulSoft()

					supLimpaForm(Me)
				End If

			End If
		End If

	End Sub

	''' <summary>
	''' Defaults to the whole exercise year. The UG comes from the user's permission, or from the
	''' creation UG when the permission is 9999. Ingresses and reversals start checked, outlays
	''' unchecked, and ordering is by account description.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

		mskDtInicial.Text = "01/01/" & glbExercicio
		locdtInicial = mskDtInicial.Text
		mskDtFinal.Text = "31/12/" & glbExercicio
		locdtFinal = mskDtFinal.Text

		If glbPermissaoUG = 9999 Then
			mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
			mskcdUG.Description = glbdsUGCriacao
		Else
			mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
			mskcdUG.Description = glbdsPermissaoUG
		End If

		' The group code must be set before funLeRegistro reads the record.
		clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text

		clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

		loccdRelatorio = 98
		locdsTitulo1 = "Balancete Extra Orçamentário"
		locdsTitulo2 = ""
		chkDespesaIngresso.Value = CheckBoxConstants.vbChecked
		chkDespesaDispendio.Value = CheckBoxConstants.vbUnchecked
		chkEstorno.Value = CheckBoxConstants.vbChecked
		optOrdenacaoDescricaoContaContabil.Value = True

		sbbButtonBar.ButtonEnabled("Imprime") = True

		supVoltaCampo(mskcdUG)

	End Sub

	''' <summary>
	''' Routes the "Configura" button to cmdConfigura and shows any exception as a translated error
	''' message.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

		Try
			Select Case parEvento

				Case "Configura"
					Call cmdConfigura_Click()

			End Select
		Catch excp As Exception
			supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
		End Try

	End Sub

	''' <summary>
	''' Loads ingresses and outlays through the shared functions of the two companion forms, using
	''' the same dates, reversal flag and UG group. The ingress flag goes to the first loader and
	''' the outlay flag to the second. The routine stops when both containers are empty. Otherwise
	''' it creates the report from template CPRE038.mrt, checks its signatories, sets the variables
	''' and adds both containers before showing the result.
	''' </summary>
	Private Sub ImprimeStimulSoft()
		On Error GoTo Trata_Erro

		Dim rel As clsRelatorioDesenvolvimento
		Dim snpIngressosExtraOrcamentarios = New clsContainer
		Dim snpDispendiosExtraOrcamentarios = New clsContainer

		'Validações----------------------------------
		If Not supCampoPreenchido(mskDtInicial) OrElse Not supCampoPreenchido(mskDtFinal) Then
			Exit Sub
		End If
		'-------------------------------------------

		If Trim(mskcdUG.Text) = "" Then
			mskcdUG.Text = glbCdUgCriacao
			mskcdUG.Description = glbdsUGCriacao
		End If
		Call mskcdUG_Leave()

		glbFuncao = Me.Caption
		glbServico = "Relatório: De " & VB6Methods.Format6(mskDtInicial.Text, "DD/MM/YYYY", 0, 0) & " até " & VB6Methods.Format6(mskDtFinal.Text, "DD/MM/YYYY", 0, 0)
		If Not funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then GoTo Libera_Memoria

		sbbButtonBar.ButtonEnabled("Imprime") = False
		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		snpIngressosExtraOrcamentarios = frmBalanceteReceitaExtra.funCarregaIngressos(CDate(mskDtInicial.Text), CDate(mskDtFinal.Text), chkDespesaIngresso.Value, chkEstorno.Value, clsGrupoUnidadeGestora)
		snpDispendiosExtraOrcamentarios = frmBalanceteDespesaExtra.funCarregaDispendios(CDate(mskDtInicial.Text), CDate(mskDtFinal.Text), chkDespesaDispendio.Value, chkEstorno.Value, clsGrupoUnidadeGestora)

		' The report goes ahead as long as at least one container has rows.
		If snpIngressosExtraOrcamentarios.EOF And snpDispendiosExtraOrcamentarios.EOF Then
			supSMsgBox("Não existem dados a serem impressos para os filtros informados.", vbExclamation + vbOKOnly)
			VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			GoTo Libera_Memoria
		End If

		rel = fugCreateDevReport(loccdRelatorio,
								 "CPRE038.mrt",
								 CShort(mskcdUG.Text),
								 CDate(mskDtInicial.Text),
								 CDate(mskDtFinal.Text),
								 "",
								 enuOrientacao.Retrato,
								 False,
								 0,
								 0,
								 #1/1/1900#)

		'Verificando se todos os destinatários foram inseridos
		If Not FugPublicarAssinantesRelatorio(rel, loccdRelatorio, CShort(mskcdUG.Text), "") Then Exit Sub

		' These variables are read by name by the template, so their names must match it.
		rel.ConfiguraVariavel("cdUG", VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0))
		rel.ConfiguraVariavel("dsUG", mskcdUG.Description)
		rel.ConfiguraVariavel("inUG", clsGrupoUnidadeGestora.inGrupoUnidadeGestora)
		rel.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
		rel.ConfiguraVariavel("dsPeriodo", VB6Methods.Format6(mskDtInicial.Text, "DD/MM/YYYY", 0, 0) & " até " & VB6Methods.Format6(mskDtFinal.Text, "DD/MM/YYYY", 0, 0))
		rel.ConfiguraVariavel("nmBancoCPC", glbPrefixoSql & "CPC")

		rel.ConfiguraVariavel("filtroDespesasIngressos", chkDespesaIngresso.Value)
		rel.ConfiguraVariavel("filtroDespesasDispendios", chkDespesaDispendio.Value)
		rel.ConfiguraVariavel("filtroConsiderarEstornos", chkEstorno.Value)

		' The sort column comes from the option buttons, and no order variable is set when neither
		' is selected.
		If optOrdenacaoDescricaoContaContabil.Value Then
			rel.ConfiguraVariavel("order", "dsContaContabil")
		ElseIf optOrdenadaCodigoContaContabil.Value Then
			rel.ConfiguraVariavel("order", "cdContaContabil")
		End If

		rel.ConfiguraVariavel("nrPaginaInicial", 1)

		rel.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

		' Each container is rewound and named before it is registered under its report key.
		snpIngressosExtraOrcamentarios.MoveFirst()

		snpIngressosExtraOrcamentarios.Name = "INGRESSOSEXTRA"
		rel.AdicionaContainer("INGRESSOS", snpIngressosExtraOrcamentarios)

		snpDispendiosExtraOrcamentarios.MoveFirst()
		snpDispendiosExtraOrcamentarios.Name = "DISPENDIOSEXTRA"

		rel.AdicionaContainer("DISPENDIOS", snpDispendiosExtraOrcamentarios)

		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		rel.MostraRelatorio()

		GoTo Libera_Memoria

' Re-raises the trapped error unchanged so the caller's handler shows it. The normal path jumps
' past this line.
Trata_Erro:
		Err.Raise(Err.Number, Err.Source, Err.Description, Nothing, Nothing)

' Reached after showing the report, after a failed log, or when there is no data. It releases both
' containers and the report, then clears the form.
Libera_Memoria:
		snpIngressosExtraOrcamentarios = Nothing
		snpDispendiosExtraOrcamentarios = Nothing
		rel = Nothing

		supLimpaForm(Me)

	End Sub

End Class
