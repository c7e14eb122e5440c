' Drives a screen that selects employees and a competence period, then generates verba 1449
' through clsMolestiaGraveGravaVerba1449. Form_Load seeds the shared dadosSelecaoFuncionario with
' defaults and a date range built from glbDtRef. The Seleciona button lets the user change that
' selection, and Executa passes it, together with pnlAviso, to GeraVerba1449. Around the run,
' Executa sets glbBotaoCancela and shows the cancel button; cancelling only sets
' glbRelatorioCancelado, which Limpa resets.
Imports System.Windows.Forms
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Public Class clrBac0031H
	Inherits SULibrary.SUControlador
	''' <summary>
	''' Selection shared across the screen: filled with defaults on load, edited in place by the
	''' selection dialog, and read by GeraVerba1449.
	''' </summary>
	Private dadosSelecaoFuncionario As New Seleciona
	Private locTpCalculo As Short
	Private x As Short
	Private LocTabelaVerbas() As typQualquer
	Private locPeriodo() As typQualquer
	Private LocDtInicio As String = ""
	Private LocDtFim As String = ""

	Private Sub Atualiza()
		Dim CalculaBase As New clsMolestiaGraveGravaVerba1449
		Call subBuscaDtNbcasp()
		If supAmbienteDesktop = True Then
			pnlAviso.Visible = True
		End If
		cmdCancelaProcesso.Visible = True
		' Runs while the warning panel and cancel button are visible, so the user can cancel
		' during generation.
		Call CalculaBase.GeraVerba1449(pnlAviso, dadosSelecaoFuncionario)
	End Sub

	Private Sub Executa()
		' Errors jump to TrataErro. There, a supVerificaErro result of 1 retries the failing
		' statement via Resume, and 2 clears the form and closes file 1. Any other value leaves
		' with only the pointer and panel reset.
		On Error GoTo TrataErro
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		' Set before Atualiza so the cancel button is offered for the whole run; ExitExecutando
		' clears it on normal completion.
		glbBotaoCancela = -1
		Atualiza()
		If supAmbienteDesktop = True Then
			pnlAviso.Visible = False
		End If
		cmdCancelaProcesso.Visible = False
		Call ExitExecutando()
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

TrataErro:
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		If supAmbienteDesktop = True Then
			pnlAviso.Visible = False
		End If
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				Call supLimpaForm(Form)
				FileClose6(1)
		End Select
	End Sub

	Public Sub cmdCancelaProcesso_Click()
		Try
			If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
				' Only records the user's choice in the flag; this handler does not itself stop a
				' running generation.
				glbRelatorioCancelado = True
			Else
				glbRelatorioCancelado = False
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As System.String)
		Try
			' Any event name other than these two is ignored.
			Select Case parEvento
				Case "Seleciona"
					cmdSeleciona_Click()
				Case "Executa"
					Executa()
			End Select
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Sub

	Public Sub sbbButtonBar_Limpa()
		Try
			' Clearing the screen also forgets an earlier cancellation, so the next run starts
			' uncancelled.
			glbRelatorioCancelado = False
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
	Private Sub cmdSeleciona_Click()
		Try
			Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			' The dialog edits the shared selection in place, and its chosen range is then echoed
			' to the mask fields as month/year.
			mskdtCompetenciaDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
			mskdtCompetenciaAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
			dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

    Private Sub Command1_Click()
		Try
			glbRelatorioCancelado = True
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

    Public Sub Form_Load()
		Try
			Call ajustaPropriedadesPadrao(Form)
			If supAmbienteDesktop = True Then
				Form.Top = 1
				Form.Left = 25
			End If


			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
			dadosSelecaoFuncionario.inopcaoQuebra = -1
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
			dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0

			LocDtInicio = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
			' Appends the reference month and year to day 31 and passes that string to
			' AchaDataValida, whose result becomes the range end. For a 30-day month the string
			' handed over is 31/mm/yyyy, which is not itself a real date.
			LocDtFim = AchaDataValida("31/" & Format6(LocDtInicio, "mm/yyyy", 0, 0))
			dadosSelecaoFuncionario.dtDe = LocDtInicio
			dadosSelecaoFuncionario.dtAte = LocDtFim
			mskdtCompetenciaDe.Text = Format6(CDate6(LocDtInicio), "mm/yyyy", 0, 0)
			mskdtCompetenciaAte.Text = Format6(CDate6(LocDtFim), "mm/yyyy", 0, 0)
			supTornaLabelTransparente(Form)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub Form_Paint()
	End Sub

	Public Sub Form_Unload(ByRef Cancel As Short)
		Try
			' Exceptions are swallowed so a cleanup failure never blocks unloading.
			Call InstanciaProgressoDestroi()
		Catch ex As Exception
		End Try
	End Sub
#Region " Controles do Formulário "
	Public WithEvents pnlAviso As SUControls.SUSSPanel
	Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents mskdtCompetenciaDe As SUControls.ISUMask
	Public WithEvents mskdtCompetenciaAte As SUControls.ISUMask
#End Region

	''' <summary>
	''' Leaves the running state Executa entered: the cancel button it offered (glbBotaoCancela = -1)
	''' is no longer offered to the progress window.
	''' </summary>
	Private Sub ExitExecutando()
		glbBotaoCancela = 0
	End Sub

End Class
