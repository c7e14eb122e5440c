' Sends the form's events to one controller object, which holds the screen's logic; the form only
' relays them. The controller is built lazily on first use of Controlador, which calls
' CriaAssociaControlador to give it the form and its controls. Later events reuse that same
' instance. Arguments are forwarded unchanged, including ByRef key codes and the unload flag, so
' values the controller writes back reach the caller.
Imports SULibrary
Public Class frmInterrupcaoFerias
	Implements ISUFormControlado(Of clrInterrupcaoFerias)

	''' <summary>
	''' Cached controller: Nothing until Controlador is first read, and never reset in this class
	''' afterwards.
	''' </summary>
	Private glfControlador As clrInterrupcaoFerias

	Public ReadOnly Property Controlador As clrInterrupcaoFerias Implements SULibrary.ISUFormControlado(Of clrInterrupcaoFerias).Controlador
		Get
			' Whichever handler fires first creates the controller. The controls must already
			' exist by then, or the controller is handed Nothing references that it keeps.
			If Me.glfControlador Is Nothing Then
				Me.glfControlador = Me.CriaAssociaControlador
			End If
			Return Me.glfControlador
		End Get
	End Property

	Public Function CriaAssociaControlador() As clrInterrupcaoFerias Implements ISUFormControlado(Of clrInterrupcaoFerias).CriaAssociaControlador
		' The form is passed to the constructor, and each control is then assigned to the
		' controller member of the same name. The object initializer runs after the constructor,
		' so the constructor itself cannot yet see these controls.
		Return New clrInterrupcaoFerias(Me) With {
		 .msknrDiasSaldoSemRemuner = Me.msknrDiasSaldoSemRemuner,
		 .mskSaldo = Me.mskSaldo,
		 .mskSqContrato = Me.mskSqContrato,
		 .trgDataFerias = Me.trgDataFerias,
		 .cmdAtoLegal = Me.cmdAtoLegal,
		 .mskdtInterrupcao = Me.mskdtInterrupcao,
		 .sbbButtonBar = Me.sbbButtonBar,
		 .mskdsMotivoInterrupcao = Me.mskdsMotivoInterrupcao,
		 .mskdtInicioConcessao = Me.mskdtInicioConcessao,
		 .txtCdMatricula = Me.txtCdMatricula,
		 .mskdtFimConcessao = Me.mskdtFimConcessao,
		 .mskdtInicioPeriodo = Me.mskdtInicioPeriodo,
		 .msknrPeriodo = Me.msknrPeriodo,
		 .txtNmFuncionario = Me.txtNmFuncionario,
		 .lblStatus = Me.lblStatus,
		 .mskdtFimPeriodo = Me.mskdtFimPeriodo
		 }
	End Function


	Private Sub cmdAtoLegal_Click() Handles cmdAtoLegal.Click
		Controlador.cmdAtoLegal_Click()
	End Sub
	Private Sub mskdsMotivoInterrupcao_Enter() Handles mskdsMotivoInterrupcao.Enter
		Controlador.mskdsMotivoInterrupcao_Enter()
	End Sub
	Private Sub mskdsMotivoInterrupcao_Leave() Handles mskdsMotivoInterrupcao.Leave
		Controlador.mskdsMotivoInterrupcao_Leave()
	End Sub
	Private Sub mskdtInicioConcessao_ButtonClick() Handles mskdtInicioConcessao.ButtonClick
		Controlador.mskdtInicioConcessao_ButtonClick()
	End Sub
	Private Sub MskdtInicioConcessao_Enter() Handles mskdtInicioConcessao.Enter
		Controlador.MskdtInicioConcessao_Enter()
	End Sub
	Private Sub MskdtInicioConcessao_Leave() Handles mskdtInicioConcessao.Leave
		Controlador.MskdtInicioConcessao_Leave()
	End Sub
	Private Sub MskdtInterrupcao_ButtonClick() Handles mskdtInterrupcao.ButtonClick
		Controlador.MskdtInterrupcao_ButtonClick()
	End Sub
	Private Sub mskdtInterrupcao_Enter() Handles mskdtInterrupcao.Enter
		Controlador.mskdtInterrupcao_Enter()
	End Sub
	''' <summary>
	''' KeyAscii is passed by reference, so a key code the controller changes flows back into the
	''' control's KeyPress event.
	''' </summary>
	Private Sub mskdtInterrupcao_KeyPress(ByRef KeyAscii As Short) Handles mskdtInterrupcao.KeyPress
		Controlador.mskdtInterrupcao_KeyPress(KeyAscii)
	End Sub
	Private Sub mskdtInterrupcao_Leave() Handles mskdtInterrupcao.Leave
		Controlador.mskdtInterrupcao_Leave()
	End Sub
	Private Sub msknrDiasSaldoSemRemuner_Enter() Handles msknrDiasSaldoSemRemuner.Enter
		Controlador.msknrDiasSaldoSemRemuner_Enter()
	End Sub
	Private Sub msknrDiasSaldoSemRemuner_Leave() Handles msknrDiasSaldoSemRemuner.Leave
		Controlador.msknrDiasSaldoSemRemuner_Leave()
	End Sub
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Controlador.sbbButtonBar_Grava()
	End Sub
	''' <summary>
	''' Row, Col and Button are passed straight through; any checks on them belong to the
	''' controller.
	''' </summary>
	Private Sub trgDataFerias_ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short) Handles trgDataFerias.ClickExt
		Controlador.trgDataFerias_ClickExt(Row, Col, Button)
	End Sub
	Private Sub trgDataFerias_RowDelete(ByVal Row As Integer) Handles trgDataFerias.RowDelete
		Controlador.trgDataFerias_RowDelete(Row)
	End Sub
	Private Sub trgDataFerias_Enter() Handles trgDataFerias.Enter
		Controlador.trgDataFerias_Enter()
	End Sub
	Private Sub trgDataFerias_RowInsert(ByVal Row As Integer) Handles trgDataFerias.RowInsert
		Controlador.trgDataFerias_RowInsert(Row)
	End Sub
	Private Sub trgDataFerias_KeyPress(ByRef KeyAscii As Short) Handles trgDataFerias.KeyPress
		Controlador.trgDataFerias_KeyPress(KeyAscii)
	End Sub
	Private Sub trgDataFerias_Leave() Handles trgDataFerias.Leave
		Controlador.trgDataFerias_Leave()
	End Sub
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub
	''' <summary>
	''' No Handles clause binds this or Form_Unload, so they run only when attached to an event
	''' elsewhere.
	''' </summary>
	Private Sub Form_Load()
		Controlador.Form_Load()
	End Sub
	''' <summary>
	''' Cancel is passed by reference, so a value the controller sets is seen by the caller of the
	''' unload.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short)
		Controlador.Form_Unload(Cancel)
	End Sub
	''' <summary>
	''' This has the standard sender/EventArgs shape, so it can be attached with AddHandler to any
	''' EventHandler event.
	''' </summary>
	Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs)
		Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub

End Class
