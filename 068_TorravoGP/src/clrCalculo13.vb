' Drives a screen that runs one of three 13° Salário calculations (Adiantamento, Anual, Final) for
' a selection of employees over a date range. Form_Load fills the dates and combo, and Seleciona
' opens the selection form and copies its dates back. On Calcula, CalculoInterrompido first looks
' for a pending run and may resume it; otherwise cmdCalcula_Click validates the dates, builds
' glcSQL and calls InicioCalculo while Critica.txt is open as file 1. State passes through shared
' globals (GlcTipoCalculo, glcSQL, glcDtInicioCalculo, glcSQLCalculo), and locProcessando blocks a
' second run while one is active.
Option Strict Off
Option Explicit On

Imports SUControls
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary

Public Class clrCalculo13
	Inherits SUControlador
	'    clrCalculo13
	'
	'    Composicao de Remuneracao e Beneficios
	Dim dadosSelecaoFuncionario As New Seleciona
	
	Dim qryTipoCalculo As DAOQueryDef
	Dim snpWork As DAORecordset
	
	''' <summary>
	''' Nonzero while cmdCalcula_Click runs InicioCalculo; it is stored in a Short, so True becomes
	''' -1. It blocks both a new calculation and the selection form.
	''' </summary>
	Dim locProcessando As Short
	''' <summary>
	''' Calculation code 5, 6 or 7, set only in CalculoInterrompido and later read by "Consulta da
	''' Ficha" to pick the enum.
	''' </summary>
	Dim LocTipoCalculo As Short
	
	Public WithEvents cboTipoCalculo As ISUComboBox
	Public WithEvents mskDataDe As ISUMask
	Public WithEvents mskDataAte As ISUMask
	Public WithEvents sbbButtonBar As ISUButtonBar
	Public WithEvents cmdCancela As ISUCommandButton
	Friend WithEvents pnlFuncionario As SUSSPanel
	
	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)
	End Sub
	
	''' <summary>
	''' Returns True when the caller must not start a new calculation on this click (run resumed,
	''' resume declined, or another type pending). It returns False when no pending record exists or
	''' when an error occurs.
	''' </summary>
	Public Function CalculoInterrompido() As Short
		
		On Error GoTo Erro_CalculoInterrompido
		
		Dim locResposta As Integer
		
		' Same index-to-code mapping as cmdCalcula_Click (0→5, 1→6, anything else→7), so it can be
		' compared with the pending type further down.
		If cboTipoCalculo.ListIndex = 0 Then
			LocTipoCalculo = 5
		ElseIf cboTipoCalculo.ListIndex = 1 Then 
			LocTipoCalculo = 6
		Else
			LocTipoCalculo = 7
		End If
		
		' A non-empty result is a pending run read as '@'-separated fields: type, habilitação
		' sequence, calculation date, SQL, start date, end date. Each field is cut at the next
		' '@', so an '@' must follow the end date too. If a separator is missing, Mid gets a
		' negative length and the error handler returns False.
		glcSQLCalculo = Verifica_Seguranca_Calculo(dadosSelecaoFuncionario)
		If glcSQLCalculo <> "" Then
			CalculoInterrompido = True
			'Alteração Consulta da Ficha Financeira tem que saber qual é o Tipo de Cálculo
			GlcTipoCalculo = CShort(Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1))
			glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
			glcSqHabilitacao = CShort(Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1))
			glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
			glcDataCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
			glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
			glcSQL = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
			glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
			glcDtInicioCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
			glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
			glcDtFimCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
			' Shows the pending run's period so the critique check afterwards uses the same dates.
			mskDataDe.Text = glcDtInicioCalculo
			mskDataAte.Text = glcDtFimCalculo
			
			sbbButtonBar.Buttons.Item("Calcula").Enabled = False
			sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
			cmdCancela.Enabled = True
			
			CalculoInterrompido = False
			' Resuming is offered only when the pending run has the same type as the combo choice;
			' any other type closes the form.
			If LocTipoCalculo = GlcTipoCalculo Then 
				locResposta = supFMsgBox("O último processo de Cálculo foi Interrompido. Deseja continuá-lo? ", vbQuestion + vbYesNo, 0)
				If locResposta = vbYes Then 
					' Resume path: InicioCalculo gets "I" instead of the "N" used for a new run,
					' and it relies on the globals just restored. Critica.txt is open as file 1
					' around the call, mirroring cmdCalcula_Click.
					CalculoMultiusuarioFecha(False)
					VB6FileMethods.FileOpen6(1, RetornaDiretorioEmpresa() & "\Critica.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
					locTabelaWorkCalculo = "Funcionario"
					
					InicioCalculo("I", Me.Form, GlcOpcaoCalculo, False, dadosSelecaoFuncionario, Nothing, False, False, Nothing, Nothing, 0)
					glcSQLCalculo = ""
					locProcessando = False
					VB6FileMethods.FileClose6(1)
					Call VerificaCriticas("Décimo", 1, mskDataDe.FormattedText, mskDataAte.FormattedText)
					CalculoInterrompido = True
				Else
					'''''    gerado o log abaixo para verificar se realmente o usuário confirma o cancelamento
					Call Atualiza_Seguranca_Calculo("S", dadosSelecaoFuncionario)
					Call AtualizaHabilitacaoCalculo("C", dadosSelecaoFuncionario.inOpcaoFiltragem.Value)
					
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					
					sbbButtonBar.Buttons.Item("Calcula").Enabled = True
					sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
					cmdCancela.Enabled = True
					CalculoInterrompido = True
				End If
			Else
				' A different type is pending. Its description is looked up in the TipoCalculo
				' table for the message, and the form closes.
				supSMsgBox("O cálculo (" & BuscaDescricao("TipoCalculo", CStr(GlcTipoCalculo), "cdTipoCalculo", "dsTipoCalculo", "") & ") está em andamento, para liberar, você deve conclui-lo.", vbCritical)
				CalculoInterrompido = True
				supFechaForm()
			End If
		End If
		
		Exit Function
		
Erro_CalculoInterrompido: 
		CalculoInterrompido = False
		
	End Function
	
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		
		On Error GoTo Erro_sbbButtonBar_OutrosEventos
		
		Select Case parEvento
			
			Case "Seleciona"
				Call cmdSeleciona_Click()
				
			Case "Calcula"
				' The total-calculation flag is set only for filter option "T" combined with Anual
				' (index 1).
				If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And cboTipoCalculo.ListIndex = 1 Then 
					GlcinCalculoTotal = True
				Else
					GlcinCalculoTotal = False
				End If
				
				' Any nonzero result ends the click before any calculation or lock handling.
				If VerificaSegurancaExecucaoCalculo() <> 0 Then Exit Sub
				
				If Not CalculoInterrompido() Then 
					Call cmdCalcula_Click()
				End If
				
				' For filters other than "M", and outside "(Consulta)" forms, the multiuser lock
				' taken in cmdCalcula_Click through CalculoMultiusuarioFecha(False) is reopened
				' here.
				If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then 
					If InStr(Form.Text, "(Consulta)") = 0 Then 
						Call CalculoMultiusuarioAbre()
					End If
				End If
			Case "Consulta da Ficha"
				supFechaForm()
				
				Dim lTipoCalculo As Enums.TipoCalculo
				
				' Converts the numeric code into the enum expected by frmFichaFinanceira.
				Select Case LocTipoCalculo
					Case 5
						lTipoCalculo = Enums.TipoCalculo.Salario13Adiantamento
					Case 6
						lTipoCalculo = Enums.TipoCalculo.Salario13Anual
					Case 7
						lTipoCalculo = Enums.TipoCalculo.Salario13Final
				End Select
				
				GPForms.frmFichaFinanceira.Show(False, True, lTipoCalculo, dadosSelecaoFuncionario)
		End Select
		
		Exit Sub
		
Erro_sbbButtonBar_OutrosEventos: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		
	End Sub
	
	Private Sub cmdCalcula_Click()
		
		On Error GoTo Erro_cmdCalcula_Click
		
		If VB6Methods.IsDate6(mskDataDe.FormattedText) = False Then 
			Call supSMsgBox("Data De  Inválida.", vbExclamation)
			
			Call supVoltaCampo(sbbButtonBar)
			Exit Sub
		End If
		
		' Year-first, zero-padded text sorts the same way as time does, so month 09 correctly
		' compares below month 10 of the same year.
		If VB6Methods.Format6(mskDataDe.FormattedText, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then 
			Call supSMsgBox("Data De não pode ser menor que a Data da Folha.", vbExclamation)
			Call supVoltaCampo(sbbButtonBar)
			Exit Sub
		End If
		
		If VB6Methods.IsDate6(mskDataAte.FormattedText) = False Then 
			Call supSMsgBox("Data Até  Inválida.", vbExclamation)
			Call supVoltaCampo(sbbButtonBar)
			Exit Sub
		End If
		If VB6Methods.Format6(mskDataAte.FormattedText, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then 
			Call supSMsgBox("Data Até não pode ser menor que a Data da Folha.", vbExclamation)
			Call supVoltaCampo(sbbButtonBar)
			Exit Sub
		End If
		' The full date is compared here, so Até may fall in the same month as De but not on an
		' earlier day.
		If VB6Methods.Format6(mskDataAte.FormattedText, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(mskDataDe.FormattedText, "yyyy/mm/dd", 0, 0) Then 
			Call supSMsgBox("Data Até  menor do que a Data De.", vbExclamation)
			Call supVoltaCampo(sbbButtonBar)
			Exit Sub
		End If
		
		glcDtInicioCalculo = mskDataDe.FormattedText
		glcDtFimCalculo = mskDataAte.FormattedText
		
		Dim lTipoCalculo As String
		
		' glbFichaFinanceirainModulo and the label passed to VerificaCriticas follow the same
		' three-way combo mapping.
		If cboTipoCalculo.ListIndex = 0 Then 
			GlcTipoCalculo = 5
			glbFichaFinanceirainModulo = "13Adiantamento"
			lTipoCalculo = "13 Adiantamento"
		ElseIf cboTipoCalculo.ListIndex = 1 Then 
			GlcTipoCalculo = 6
			glbFichaFinanceirainModulo = "13Anual"
			lTipoCalculo = "13 Anual"
		Else
			GlcTipoCalculo = 7
			glbFichaFinanceirainModulo = "13Final"
			lTipoCalculo = "13 Final"
		End If
		
		' The consult button stays disabled until VerificaConsultaFichaFinanceira confirms results
		' after this run.
		sbbButtonBar.Buttons.Item("Consulta da Ficha").Enabled = False
		Call DeletaTabelaConsultaFichaFinanceira()
		
		' The lock is skipped on "(Consulta)" forms. Filter "M" passes True, other filters pass
		' False, and a refusal aborts before anything is written.
		If InStr(Form.Text, "(Consulta)") = 0 Then 
			If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then 
				If Not CalculoMultiusuarioFecha(True) Then 
					Call supSMsgBox("Existe Cálculo Coletivo em andamento ou manutenção Tabelas de Cálculo.", vbExclamation)
					Exit Sub
				End If
			Else 
				If Not CalculoMultiusuarioFecha(False) Then 
					Call supSMsgBox("Existe Cálculo Coletivo em andamento ou manutenção Tabelas de Cálculo.", vbExclamation)
					Exit Sub
				End If
			End If
		End If
		
		If locProcessando <> 0 Then Exit Sub
		
		' Clears any cancel flag left by cmdCancela_Click from an earlier run.
		locCancelaCalculo = False
		
		locProcessando = True
		
		If supAmbienteDesktop() Then CObj(pnlFuncionario).Caption = "Inicializando"
		
		supLogAtualizacao(sbbButtonBar.Menu, "ALT Cálculo-Tipo:" & Trim(cboTipoCalculo.Text) & " ;Datade:" & mskDataDe.FormattedText & " ;DataAté:" & mskDataAte.FormattedText)
		
		' Output mode truncates Critica.txt for this run. File number 1 stays open for the whole
		' of InicioCalculo and is closed before VerificaCriticas.
		VB6FileMethods.FileOpen6(1, RetornaDiretorioEmpresa() & "\Critica.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		
		' New-run values: sequence 1 and the first day of Data De's month, so a Data De of
		' 15/mm/yyyy gives "01/mm/yyyy". An empty glcSQLCalculo means no resumed run.
		glcSqHabilitacao = 1
		glcDataCalculo = "01/" & VB6Methods.Format6(mskDataDe.FormattedText, "mm/yyyy", 0, 0)
		glcSQLCalculo = ""
		
		glcSQL = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
		' Drops the first four characters of the selection SQL before appending. The ")" on the
		' last appended line closes the EXISTS subquery opened here.
		glcSQL = Mid(glcSQL, 5)
		glcSQL = glcSQL & " and exists (Select cdMatricula, sqContrato From Periodo13SParcelas"
		glcSQL = glcSQL & " Where (Periodo13SParcelas.cdMatricula = Funcionario.cdMatricula"
		glcSQL = glcSQL & " and Periodo13SParcelas.sqContrato = Funcionario.sqContrato)"
		If cboTipoCalculo.ListIndex = 0 Then 
			glcSQL = glcSQL & " and Periodo13SParcelas.Tp13Salario = 'A'"
		ElseIf cboTipoCalculo.ListIndex = 1 Then 
			glcSQL = glcSQL & " and Periodo13SParcelas.Tp13Salario = 'D'"
		Else
			glcSQL = glcSQL & " and Periodo13SParcelas.Tp13Salario = 'F'"
		End If
		' Dates go in as mm/dd/yyyy between # signs, the date-literal form for DAO/Access SQL.
		glcSQL = glcSQL & " and Periodo13SParcelas.dtParcela" & " Between #" & VB6Methods.Format6(mskDataDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(mskDataAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
		
		glcSQL = glcSQL & " and Periodo13SParcelas.InParcela='D')"
		
		locTabelaWorkCalculo = "Funcionario"
		
		' GlcOpcaoCalculo was set to 1 in Form_Load.
		InicioCalculo("N", Me.Form, GlcOpcaoCalculo, False, dadosSelecaoFuncionario, Nothing, False, False, Nothing, Nothing, 0)
		glcSQLCalculo = ""
		locProcessando = False
		VB6FileMethods.FileClose6(1)
		
		Call VerificaCriticas(lTipoCalculo, 1, mskDataDe.FormattedText, mskDataAte.FormattedText)
		
		If (VerificaConsultaFichaFinanceira = True) Then 
			sbbButtonBar.Buttons.Item("Consulta da Ficha").Enabled = True
		End If
		
		If supAmbienteDesktop() Then CObj(Me.Form).SetFocus()
		
		Exit Sub
		
Erro_cmdCalcula_Click: 
		supTrataErro(Err, vbNullString)
		
	End Sub
	
	''' <summary>
	''' Only sets locCancelaCalculo after confirmation and yields with DoEvents6; nothing is stopped
	''' directly here.
	''' </summary>
	Public Sub cmdCancela_Click()
		
		On Error GoTo Erro_cmdCancela_Click
		
		If supFMsgBox("Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then 
			locCancelaCalculo = True
			VB6Methods.DoEvents6()
		End If
		
		Exit Sub
		
Erro_cmdCancela_Click: 
		supTrataErro(Err, vbNullString)
		
	End Sub
	
	Private Sub cmdSeleciona_Click()
		
		On Error GoTo Erro_cmdSeleciona_Click
		
		' The selection form cannot open while a calculation is running.
		If locProcessando <> 0 Then Exit Sub
		
		'Seta variaveis com relação a exibição de opções da tela de seleção
		dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
		dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
		dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
		dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
		dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
		
		Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
		
		' Applied after the form closes, so these override whatever the selection form left in
		' them.
		dadosSelecaoFuncionario.inFuncao = 0
		dadosSelecaoFuncionario.inDemitidosMes = True
		
		mskDataDe.Text = dadosSelecaoFuncionario.dtDe
		mskDataAte.Text = dadosSelecaoFuncionario.dtAte
		
		Exit Sub
		
Erro_cmdSeleciona_Click: 
		supTrataErro(Err, vbNullString)
		
	End Sub
	
	Public Sub Form_Load()
		
		On Error GoTo Erro_Form_Load
		
		Call ajustaPropriedadesPadrao(Form)
		
		dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
		' Até is one month after glbDtRef minus one day. For day 1 of a 30-day month that gives
		' day 30, the last day of the month.
		dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
		mskDataDe.Text = dadosSelecaoFuncionario.dtDe
		mskDataAte.Text = dadosSelecaoFuncionario.dtAte
		
		cboTipoCalculo.AddItem("13° Salário Adiantamento", -1)
		cboTipoCalculo.AddItem("13° Salário Anual", -1)
		cboTipoCalculo.AddItem("13° Salário Final", -1)
		' Index 0 (Adiantamento) is the default, which maps to code 5 and parcel type 'A'.
		cboTipoCalculo.ListIndex = 0
		
		GlcOpcaoCalculo = 1
		
		Call SegurancaVerbaCalculoVerifica(Form)
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
Erro_Form_Load: 
		
		supTrataErro(Err, vbNullString)
		
	End Sub
End Class
