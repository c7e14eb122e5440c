' A form whose event handlers do no work themselves: each checkbox click, button-bar event, drive
' change, cancel-button event and load/paint/unload routine forwards to a single clrGeraTCEPE
' instance. That instance is created on first use through the Controlador property. It is handed
' this form and the form's controls, so it reads and changes the same control objects the user
' sees.
#Region "Imports"

Imports System.Windows.Forms
Imports Torravo.GP.PrestacaoContas
Imports Torravo.GP.GPTCEPE.Win.Utils
Imports SULibrary
Imports SUControls
#End Region

Partial Public Class frmGeraTCEPE
	Inherits frmBase
	Implements ISUFormControlado(Of clrGeraTCEPE)

	''' <summary>
	''' Holds the cached clrGeraTCEPE instance. It stays Nothing until Controlador is first read.
	''' </summary>
	Private glfControlador As clrGeraTCEPE

#Region "Construtores/Destruidores"

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub

#End Region

#Region "Propriedades"

	Public ReadOnly Property Controlador As clrGeraTCEPE Implements ISUFormControlado(Of clrGeraTCEPE).Controlador
		Get
			' This is lazy creation. Whichever handler fires first builds the instance, and every
			' later call reuses it.
			If (glfControlador Is Nothing) Then
				glfControlador = CriaAssociaControlador()
			End If

			Return glfControlador
		End Get
	End Property
#End Region

#Region "Implementação ISU"

	Public Function CriaAssociaControlador() As clrGeraTCEPE Implements ISUFormControlado(Of clrGeraTCEPE).CriaAssociaControlador
		' Each control reference is copied into the matching property of the new instance. A
		' control added to the form must also be added here, or the controller cannot reach it.
		Return New clrGeraTCEPE(Me) With {.DirArquivo = DirArquivo, .pnlAviso = pnlAviso, .cmdCancelaProcesso = cmdCancelaProcesso, .sbbButtonBar = sbbButtonBar, .Frame3D12 = Frame3D12, .Frame3D2 = Frame3D2, .chkPensionista = chkPensionista, .chkCargos = chkCargos, .ChkFuncional = ChkFuncional, .chkfolha = chkfolha, .chkPessoal = chkPessoal, .chkDependentes = chkDependentes, .chkLotacao = chkLotacao, .chkClasseNivelFaixa = chkClasseNivelFaixa, .chkVanDes = chkVanDes, .chkCodigoVanDes = chkCodigoVanDes, .mskdtCompetencia = mskdtCompetencia, .DriveArquivo = DriveArquivo, .mskdtCompetenciaAte = mskdtCompetenciaAte, .cmdTesteInterop = cmdTesteInterop}
	End Function

#End Region

#Region "Eventos"

	Private Sub chkCargos_Click() Handles chkCargos.Click
		Controlador.chkCargos_Click()
	End Sub

	Private Sub chkClasseNivelFaixa_Click() Handles chkClasseNivelFaixa.Click
		Controlador.chkClasseNivelFaixa_Click()
	End Sub

	Private Sub chkCodigoVanDes_Click() Handles chkCodigoVanDes.Click
		Controlador.chkCodigoVanDes_Click()
	End Sub

	Private Sub chkVanDes_Click() Handles chkVanDes.Click
		Controlador.chkVanDes_Click()
	End Sub
	Private Sub chkDependentes_Click() Handles chkDependentes.Click
		Controlador.chkDependentes_Click()
	End Sub

	Private Sub chkfolha_Click() Handles chkfolha.Click
		Controlador.chkfolha_Click()
	End Sub

	Private Sub ChkFuncional_Click() Handles ChkFuncional.Click
		Controlador.ChkFuncional_Click()
	End Sub
	Private Sub chkLotacao_Click() Handles chkLotacao.Click
		Controlador.chkLotacao_Click()
	End Sub
	Private Sub chkPensionista_Click() Handles chkPensionista.Click
		Controlador.chkPensionista_Click()
	End Sub
	Private Sub chkPessoal_Click() Handles chkPessoal.Click
		Controlador.chkPessoal_Click()
	End Sub

	Private Sub chkPessoal_Leave() Handles chkPessoal.Leave
		Controlador.chkPessoal_Leave()
	End Sub

	Private Sub DriveArquivo_Change() Handles DriveArquivo.Change
		Controlador.DriveArquivo_Change()
	End Sub

	''' <summary>
	''' The event name string goes through unchanged, so the controller decides which button-bar
	''' action was requested.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
		Controlador.sbbButtonBar_OutrosEventos(parEvento)
	End Sub

	Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
		Controlador.cmdCancelaProcesso_Click()
	End Sub

	''' <summary>
	''' The mouse arguments are ByRef and passed straight through, so any value the controller
	''' assigns flows back to the caller.
	''' </summary>
	Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
		Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
	End Sub

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub

	Private Sub Form_Load()
		Controlador.Form_Load()
	End Sub

	Private Sub Form_Paint()
		Controlador.Form_Paint()
	End Sub

	''' <summary>
	''' Cancel is passed ByRef, so a value set by the controller is what the unload caller sees.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short)
		Controlador.Form_Unload(Cancel)
	End Sub

	Private Sub cmdTesteInterop_Click() Handles cmdTesteInterop.Click
		Controlador.cmdTesteInterop_Click()
	End Sub

#End Region
End Class
